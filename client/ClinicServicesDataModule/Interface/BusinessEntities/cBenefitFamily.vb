Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' The benefit family loaded in the client: its members and their participant records, its
    ''' clinic and proxy, and the signatures captured for it.
    ''' </summary>
    Public Class cBenefitFamily
        Inherits cWICBusinessObject

        ''' <summary>Age in months from which a member may sign for the family.</summary>
        Private Const SigneeAgeInMonths As Integer = 18 * 12

        Private ReadOnly _members As New ClientList(Of cFamilyMember)
        Private ReadOnly _signatures As New ClientList(Of cSignatureImage)
        Private _allParticipants As ClientList(Of cParticipant)

        Public Property ID As Guid

        ''' <summary>The family's number (case number).</summary>
        Public Property FFFamilyID As Integer

        ''' <summary>Local agency and clinic numbers run together, e.g. "01001".</summary>
        Public Property LAClinicIdCompact As String

        ''' <summary>The language of the family's printed texts, e.g. "ENGL".</summary>
        Public Property OutputLanguageCd As String

        ''' <summary>Set when the family is under investigation.</summary>
        Public Property InvestigatorCd As String

        ''' <summary>The day of month the family's benefits start; 0 when not set.</summary>
        Public Property FamilyFloatingDayToUse As Short

        Public Property CurrentFamilyClinic As cFamilyClinic

        ''' <summary>The family's proxy, or Nothing.</summary>
        Public Property Proxy As cProxy

        Public ReadOnly Property cFamilyMemberList As ClientList(Of cFamilyMember)
            Get
                Return _members
            End Get
        End Property

        Public ReadOnly Property cSignatureImageList As ClientList(Of cSignatureImage)
            Get
                Return _signatures
            End Get
        End Property

        ''' <summary>Every participant record of every member, past ones too (one list, kept).</summary>
        Public ReadOnly Property AllParticipants As ClientList(Of cParticipant)
            Get
                If _allParticipants Is Nothing Then
                    _allParticipants = New ClientList(Of cParticipant)(_members.SelectMany(Function(m) m.cParticipantList))
                End If
                Return _allParticipants
            End Get
        End Property

        ''' <summary>The participants certified today, neither deceased nor over age.</summary>
        Public ReadOnly Property CurrentParticipants As ClientList(Of cParticipant)
            Get
                Return New ClientList(Of cParticipant)(AllParticipants.Where(Function(p) p.IsCurrent AndAlso Not p.IsDeceased AndAlso Not p.IsOverAge))
            End Get
        End Property

        ''' <summary>The participants certified today, deceased and over-age ones included.</summary>
        Public ReadOnly Property CurrentParticipantsIncludingDeceasedAndOveraged As ClientList(Of cParticipant)
            Get
                Return New ClientList(Of cParticipant)(AllParticipants.Where(Function(p) p.IsCurrent))
            End Get
        End Property

        ''' <summary>The head of household's full name ("" without one).</summary>
        Public ReadOnly Property EndorserFirstMiddleAndLastName As String
            Get
                Dim head As cFamilyMember = HeadOfHousehold
                If head Is Nothing Then Return String.Empty
                Return head.FullName
            End Get
        End Property

        ''' <summary>
        ''' The people who may sign for the family's FIs: id to full name of each member aged 18 or
        ''' more (head of household first), then the proxy.
        ''' </summary>
        Public Function GetSignees() As Dictionary(Of Guid, String)
            Dim signees As New Dictionary(Of Guid, String)
            Dim adults = _members.Where(Function(m) m.HeadOfHouseholdIn OrElse AgeInMonths(m) >= SigneeAgeInMonths) _
                                 .OrderByDescending(Function(m) m.HeadOfHouseholdIn)
            For Each member As cFamilyMember In adults
                signees(member.ID) = member.FullName
            Next
            If Proxy IsNot Nothing Then
                signees(Proxy.ID) = (Proxy.FirstName & " " & Proxy.LastName).Trim()
            End If
            Return signees
        End Function

        ''' <summary>The signer's role: hohLabel for the head of household, "Proxy" for the proxy, else "".</summary>
        Public Function GetSigneeType(ByVal memberID As Guid, ByVal hohLabel As String) As String
            Dim head As cFamilyMember = HeadOfHousehold
            If head IsNot Nothing AndAlso head.ID = memberID Then Return hohLabel
            If Proxy IsNot Nothing AndAlso Proxy.ID = memberID Then Return "Proxy"
            Return String.Empty
        End Function

        Private ReadOnly Property HeadOfHousehold As cFamilyMember
            Get
                Return _members.FirstOrDefault(Function(m) m.HeadOfHouseholdIn)
            End Get
        End Property

        Private Shared Function AgeInMonths(ByVal member As cFamilyMember) As Integer
            If Not member.BirthDtDate.HasValue Then Return 0
            Dim birth As Date = member.BirthDtDate.Value
            Dim months As Integer = (Date.Today.Year - birth.Year) * 12 + Date.Today.Month - birth.Month
            If Date.Today.Day < birth.Day Then months -= 1
            Return months
        End Function

    End Class

End Namespace
