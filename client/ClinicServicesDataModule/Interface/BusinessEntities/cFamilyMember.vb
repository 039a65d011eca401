Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>A person of the benefit family, with the participant records the person has had.</summary>
    Public Class cFamilyMember
        Inherits cWICBusinessObject

        Private ReadOnly _participants As New ClientList(Of cParticipant)

        Public Property ID As Guid

        ''' <summary>The member's number within the family (the person id printed on FIs).</summary>
        Public Property FFMemberID As Integer

        Public Property FirstName As String
        Public Property MiddleName As String
        Public Property LastName As String
        Public Property LastNameSuffix As String
        Public Property BirthDtDate As Date?

        ''' <summary>True for the head of household, who endorses the family's FIs.</summary>
        Public Property HeadOfHouseholdIn As Boolean

        Public ReadOnly Property cParticipantList As ClientList(Of cParticipant)
            Get
                Return _participants
            End Get
        End Property

        ''' <summary>First, middle and last name and suffix, blanks left out.</summary>
        Friend ReadOnly Property FullName As String
            Get
                Dim parts As String() = {FirstName, MiddleName, LastName, LastNameSuffix}
                Return String.Join(" ", parts.Where(Function(p) Not String.IsNullOrWhiteSpace(p)).Select(Function(p) p.Trim()))
            End Get
        End Property

    End Class

End Namespace
