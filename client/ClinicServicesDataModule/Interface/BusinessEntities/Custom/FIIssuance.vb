Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities.Custom

    ''' <summary>An issuance period folder of the FI tree.</summary>
    Public Class FIIssuance

        Private ReadOnly _participants As New ClientList(Of FIParticipant)
        Private ReadOnly _packages As New ClientList(Of FIFoodPkg)

        ''' <param name="periodText">The folder text, e.g. "12/10/2026 - 01/09/2027".</param>
        ''' <param name="periodKey">The number that identifies and orders the period.</param>
        Public Sub New(ByVal periodText As String, ByVal periodKey As Long)
            IssuancePeriod = periodText
            IssuanceMonth = periodKey
        End Sub

        ''' <summary>The period key (tree value and sort key).</summary>
        Public ReadOnly Property IssuanceMonth As Long

        ''' <summary>The folder text.</summary>
        Public ReadOnly Property IssuancePeriod As String

        ''' <summary>The participants of the period (tree by issuance).</summary>
        Public ReadOnly Property Participants As ClientList(Of FIParticipant)
            Get
                Return _participants
            End Get
        End Property

        ''' <summary>The packages of the period (tree by participant).</summary>
        Public ReadOnly Property Packages As ClientList(Of FIFoodPkg)
            Get
                Return _packages
            End Get
        End Property

    End Class

End Namespace
