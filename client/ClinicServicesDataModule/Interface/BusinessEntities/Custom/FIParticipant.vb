Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities.Custom

    ''' <summary>A participant folder of the FI tree.</summary>
    Public Class FIParticipant

        Private ReadOnly _participant As cParticipant
        ''' <summary>
        ''' ID, Name, BirthDt and TheParticipant all read from this one record on each call; the
        ''' folder keeps no copies of its values.
        ''' </summary>
        Private ReadOnly _packages As New ClientList(Of FIFoodPkg)
        Private ReadOnly _issuances As New ClientList(Of FIIssuance)

        ''' <summary>
        ''' Nothing here fills the package or issuance lists; the code building the tree adds to
        ''' them after construction.
        ''' </summary>
        Public Sub New(ByVal participant As cParticipant)
            _participant = participant
        End Sub

        Public ReadOnly Property ID As Guid
            Get
                Return _participant.ID
            End Get
        End Property

        ''' <summary>The folder text: the participant's full name.</summary>
        Public ReadOnly Property Name As String
            Get
                Return _participant.FullNameFirstNameFirst
            End Get
        End Property

        Public ReadOnly Property BirthDt As Date?
            Get
                ' Nothing when the record has no birth date.
                Return _participant.BirthDtDate
            End Get
        End Property

        Public ReadOnly Property TheParticipant As cParticipant
            Get
                Return _participant
            End Get
        End Property

        ''' <summary>The participant's packages in one issuance period (tree by issuance).</summary>
        Public ReadOnly Property Packages As ClientList(Of FIFoodPkg)
            Get
                Return _packages
            End Get
        End Property

        ''' <summary>The participant's issuance periods (tree by participant).</summary>
        Public ReadOnly Property Issuances As ClientList(Of FIIssuance)
            Get
                Return _issuances
            End Get
        End Property

    End Class

End Namespace
