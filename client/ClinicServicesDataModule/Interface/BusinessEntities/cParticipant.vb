Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' A family member's participation in the program: category, certifications, food packages,
    ''' returned formula and the FIs issued.
    ''' </summary>
    Public Class cParticipant
        Inherits cWICBusinessObject

        Private _familyMember As cFamilyMember
        Private ReadOnly _fis As New ClientList(Of cFI)
        Private ReadOnly _packages As New ClientList(Of cParticipantRX)
        Private ReadOnly _returnedFormula As New ClientList(Of cReturnedFormula)
        Private ReadOnly _certifications As New List(Of cCertification)
        Private ReadOnly _terminations As New List(Of cCertificationTermination)

        Public Sub New()
            IncludePending = True
        End Sub

#Region "Keys and lists"

        Public Property ID As Guid

        ''' <summary>The family member the participant record belongs to.</summary>
        Public Property FamilyMember As cFamilyMember
            Get
                Return _familyMember
            End Get
            Friend Set(ByVal value As cFamilyMember)
                _familyMember = value
            End Set
        End Property

        Public ReadOnly Property cFIList As ClientList(Of cFI)
            Get
                Return _fis
            End Get
        End Property

        ''' <summary>The participant's food packages.</summary>
        Public ReadOnly Property cParticipantRXList As ClientList(Of cParticipantRX)
            Get
                Return _packages
            End Get
        End Property

        Public ReadOnly Property cReturnedFormulaList As ClientList(Of cReturnedFormula)
            Get
                Return _returnedFormula
            End Get
        End Property

        Friend ReadOnly Property Certifications As List(Of cCertification)
            Get
                Return _certifications
            End Get
        End Property

        Friend ReadOnly Property CertificationTerminations As List(Of cCertificationTermination)
            Get
                Return _terminations
            End Get
        End Property

#End Region

#Region "Names and age"

        Public ReadOnly Property FirstName As String
            Get
                Return _familyMember.FirstName
            End Get
        End Property

        Public ReadOnly Property LastName As String
            Get
                Return _familyMember.LastName
            End Get
        End Property

        Public ReadOnly Property LastNameSuffix As String
            Get
                Return _familyMember.LastNameSuffix
            End Get
        End Property

        ''' <summary>First, middle and last name and suffix.</summary>
        Public ReadOnly Property FullNameFirstNameFirst As String
            Get
                Return _familyMember.FullName
            End Get
        End Property

        ''' <summary>The heading of the participant's alerts: full name and member number.</summary>
        Public ReadOnly Property FoodAlertParticipantLabel As String
            Get
                Return FullNameFirstNameFirst & " (" & _familyMember.FFMemberID.ToString() & ")"
            End Get
        End Property

        Public ReadOnly Property BirthDtDate As Date?
            Get
                Return _familyMember.BirthDtDate
            End Get
        End Property

        ''' <summary>Age today in whole months.</summary>
        Public ReadOnly Property AgeInMonths As Integer
            Get
                Return CalculateAgeInMonths(BirthDtDate, Date.Today)
            End Get
        End Property

        ''' <summary>
        ''' Whole months from birth to asOf: a month counts once its day of month is reached
        ''' (born 10 May: 0 on 9 June, 1 on 10 June). 0 without a birth date.
        ''' </summary>
        Public Function CalculateAgeInMonths(ByVal birth As Date?, ByVal asOf As Date) As Integer
            If Not birth.HasValue Then Return 0
            Dim months As Integer = (asOf.Year - birth.Value.Year) * 12 + asOf.Month - birth.Value.Month
            If asOf.Day < birth.Value.Day AndAlso asOf.Day < Date.DaysInMonth(asOf.Year, asOf.Month) Then
                months -= 1
            End If
            Return Math.Max(months, 0)
        End Function

#End Region

#Region "Category, application and interviews"

        Public Property CurrentParticipantType As cParticipantType

        Public Property LatestApplicationRec As cApplication

        ''' <summary>The latest infant interview, or Nothing.</summary>
        Public Property CurrentInterviewInfant As cInterview

        ''' <summary>The latest child interview, or Nothing.</summary>
        Public Property CurrentInterviewChild As cInterview

        Public ReadOnly Property IsInfant As Boolean
            Get
                Return TypeIs("I")
            End Get
        End Property

        Public ReadOnly Property IsChild As Boolean
            Get
                Return TypeIs("C")
            End Get
        End Property

        Public ReadOnly Property IsPreCertifiedApplicationType As Boolean
            Get
                Return ApplicationTypeIs("P")
            End Get
        End Property

        ''' <summary>True when the participant transferred in with a verification of certification.</summary>
        Public ReadOnly Property IsVOCApplicationType As Boolean
            Get
                Return ApplicationTypeIs("V")
            End Get
        End Property

        ''' <summary>Issuance cycle: "3", "B", "M", "N" or blank (see the issuance rules).</summary>
        Public Property FIIssuanceCd As String

        ''' <summary>True when the participant gets no food (e.g. by choice).</summary>
        Public Property NoFoodBenefits As Boolean

        ''' <summary>True when formula or other foods may be prescribed to the infant.</summary>
        Public Property isAllowedRxIn As Boolean

        Public Property IsExclusivelyBreastfeedingInfantOrChild As Boolean

        ''' <summary>Whether pending records count when the participant's profile is looked up.</summary>
        Public Property IncludePending As Boolean

        Public Property DeceasedDtDate As Date?

        Private Function TypeIs(ByVal code As String) As Boolean
            Return CurrentParticipantType IsNot Nothing AndAlso CurrentParticipantType.ParticipantTypeCD IsNot Nothing _
                AndAlso CurrentParticipantType.ParticipantTypeCD.Trim() = code
        End Function

        Private Function ApplicationTypeIs(ByVal code As String) As Boolean
            Return LatestApplicationRec IsNot Nothing AndAlso LatestApplicationRec.ApplicationTypeCd IsNot Nothing _
                AndAlso LatestApplicationRec.ApplicationTypeCd.Trim() = code
        End Function

#End Region

#Region "Certification"

        ''' <summary>The certification that covers the day (the latest starting one), or Nothing.</summary>
        Public Function CertificationAsOf(ByVal day As Date) As cCertification
            Return _certifications.Where(Function(c) c.CertificationStartDt.Date <= day.Date AndAlso c.CertificationEndDt.Date >= day.Date) _
                .OrderByDescending(Function(c) c.CertificationStartDt).FirstOrDefault()
        End Function

        ''' <summary>The start of the certification covering today, or Nothing.</summary>
        Public ReadOnly Property CurrentCertificationStartDate As Date?
            Get
                Dim current As cCertification = CertificationAsOf(Date.Today)
                If current Is Nothing Then Return Nothing
                Return current.CertificationStartDt.Date
            End Get
        End Property

        ''' <summary>The termination with the latest effective date, or Nothing.</summary>
        Public ReadOnly Property LatestCertificationTermination As cCertificationTermination
            Get
                Return _terminations.OrderByDescending(Function(t) t.EffectiveDt).FirstOrDefault()
            End Get
        End Property

        ''' <summary>The end date of the latest certification as MM/dd/yyyy; "" without one.</summary>
        Public ReadOnly Property LatestCertificationEndDateString As String
            Get
                Dim latest As cCertification = _certifications.OrderByDescending(Function(c) c.CertificationEndDt).FirstOrDefault()
                If latest Is Nothing Then Return String.Empty
                Return latest.CertificationEndDt.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
            End Get
        End Property

        ''' <summary>
        ''' True when a certification covers today and the participant was not terminated since
        ''' (or was reinstated).
        ''' </summary>
        Friend ReadOnly Property IsCurrent As Boolean
            Get
                If CertificationAsOf(Date.Today) Is Nothing Then Return False
                Dim termination As cCertificationTermination = LatestCertificationTermination
                Return termination Is Nothing OrElse termination.ReinstateDt.HasValue OrElse termination.EffectiveDt.Date > Date.Today
            End Get
        End Property

        Friend ReadOnly Property IsDeceased As Boolean
            Get
                Return DeceasedDtDate.HasValue
            End Get
        End Property

        ''' <summary>True for a child of 5 years or more.</summary>
        Friend ReadOnly Property IsOverAge As Boolean
            Get
                Return IsChild AndAlso AgeInMonths >= 60
            End Get
        End Property

#End Region

        ''' <summary>
        ''' True when an FI of the participant has its first day to use within first..last (dates only).
        ''' </summary>
        ''' <param name="excludeVoided">True leaves voided FIs out.</param>
        ''' <param name="includeNew">True also counts FIs not saved yet.</param>
        Public Function HasReceivedBenefits(ByVal firstUseDt As Date, ByVal lastUseDt As Date, ByVal excludeVoided As Boolean, ByVal includeNew As Boolean) As Boolean
            For Each fi As cFI In _fis
                If fi.isNew AndAlso Not includeNew Then Continue For
                If excludeVoided AndAlso fi.IsVoided Then Continue For
                If fi.FirstUseDtDate.HasValue AndAlso fi.FirstUseDtDate.Value.Date >= firstUseDt.Date AndAlso fi.FirstUseDtDate.Value.Date <= lastUseDt.Date Then
                    Return True
                End If
            Next
            Return False
        End Function

    End Class

End Namespace
