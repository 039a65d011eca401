Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.FoodBenefits.Interface.Services
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodBenefits
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace FoodBenefits.Services

    ''' <summary>
    ''' The benefit rules. A thin layer over the system parameters (read once and kept), the food
    ''' rules and the loaded family.
    ''' </summary>
    Public Class FoodBenefitService
        Implements IFoodBenefitService

        ''' <summary>
        ''' These are the return values of IssueReissueProration: no rule applied, a new-issuance or
        ''' reissue proration applied, or other-state VOC benefits cover the period.
        ''' </summary>
        Private Const NoProration As Byte = 0
        Private Const Prorated As Byte = 1
        Private Const OutOfStateVOC As Byte = 2

        ''' <summary>
        ''' These are the values written to prorationSize, in thirds of a package.
        ''' </summary>
        Private Const NoPackage As Byte = 0
        Private Const OneThird As Byte = 1
        Private Const TwoThirds As Byte = 2
        Private Const FullPackage As Byte = 3

        Private ReadOnly _systemParameters As ISystemParameterService
        Private ReadOnly _foodRules As IFoodRuleService
        Private _workItem As WorkItem

        ''' <summary>
        ''' Each of these is Nothing until first read. After that the value is kept for the life of
        ''' the service, so a parameter changed later is not seen.
        ''' </summary>
        Private _fiProrateAllowed As String
        Private _reissueProration As String
        Private _maxPrecertMonths As Integer?
        Private _prorateOverride As String

        ''' <summary>
        ''' CompositeUI supplies both services when it builds this object.
        ''' </summary>
        Public Sub New(<ServiceDependency()> ByVal systemParameters As ISystemParameterService,
                       <ServiceDependency()> ByVal foodRules As IFoodRuleService)
            _systemParameters = systemParameters
            _foodRules = foodRules
        End Sub

        ''' <summary>The work item the service is registered in; the loaded family is taken from its data module service.</summary>
        <ServiceDependency()>
        Public WriteOnly Property WorkItem As WorkItem
            Set(ByVal value As WorkItem)
                ' CompositeUI injects the work item. UpdateAppointmentStatus needs it set before
                ' it is called.
                _workItem = value
            End Set
        End Property

        ''' <summary>
        ''' The fallback is used when the parameter is absent or has no character value. Any other
        ''' value is returned as stored, untrimmed.
        ''' </summary>
        Private Function Text(ByVal name As String, ByVal whenMissing As String) As String
            Dim parameter As cSystemParameter = _systemParameters.GetSystemParameter(name)
            If parameter Is Nothing OrElse parameter.CharacterValue Is Nothing Then Return whenMissing
            Return parameter.CharacterValue
        End Function

        Public ReadOnly Property FIProrateAllowed() As String Implements IFoodBenefitService.FIProrateAllowed
            Get
                ' Text never returns Nothing here because its fallback is "No", so the parameter
                ' is read at most once.
                If _fiProrateAllowed Is Nothing Then _fiProrateAllowed = Text("FI.ProrateAllowed", "No")
                Return _fiProrateAllowed
            End Get
        End Property

        Public ReadOnly Property ReissueProration() As String Implements IFoodBenefitService.ReissueProration
            Get
                If _reissueProration Is Nothing Then _reissueProration = Text("FI.ReissueProration", "ORIGINAL")
                Return _reissueProration
            End Get
        End Property

        Public ReadOnly Property MaxPrecertMonthstoReceive() As Integer Implements IFoodBenefitService.MaxPrecertMonthstoReceive
            Get
                If Not _maxPrecertMonths.HasValue Then
                    Dim parameter As cSystemParameter = _systemParameters.GetSystemParameter("FI.MaxPrecertMonthsToReceive")
                    ' The value falls back to 1 period when the parameter or its integer value is
                    ' missing.
                    _maxPrecertMonths = If(parameter IsNot Nothing AndAlso parameter.IntegerValue.HasValue, parameter.IntegerValue.Value, 1)
                End If
                Return _maxPrecertMonths.Value
            End Get
        End Property

        ''' <summary>"FI.ProrateOverride": may users override a new-issuance proration.</summary>
        Private ReadOnly Property OverrideAllowed() As Boolean
            Get
                If _prorateOverride Is Nothing Then _prorateOverride = Text("FI.ProrateOverride", "No")
                ' The value is trimmed and compared without regard to case, so " YES " allows
                ' overrides. Any other value, including the "No" fallback, does not.
                Return _prorateOverride.Trim().Equals("yes", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public Function DetermineBenefitIssuance(ByVal part As cParticipant, ByVal firstUseDt As Date, ByVal lastUseDt As Date, ByVal alerts As ClientList(Of Alert), ByVal issuanceDetail As Object) As Boolean Implements IFoodBenefitService.DetermineBenefitIssuance
            ' The no-food-benefits flag wins before any certification is looked up.
            If part.NoFoodBenefits Then Return False
            ' Only the period's first and last days are checked, with time of day dropped.
            Return part.CertificationAsOf(firstUseDt.Date) IsNot Nothing OrElse part.CertificationAsOf(lastUseDt.Date) IsNot Nothing
        End Function

        Public Function GetParticipantProfile(ByVal part As cParticipant, ByVal rx As cParticipantRX, ByVal familyMonth As Date, ByVal lastUseDt As Date) As cPProfileReadOnly Implements IFoodBenefitService.GetParticipantProfile
            ' Each of these cases returns Nothing: no prescription, a prescription marked for no
            ' food, or no profile id.
            If rx Is Nothing OrElse rx.NoFoodBenefits OrElse Not rx.PPro_ID.HasValue Then Return Nothing
            Dim profile As cPProfileReadOnly = _foodRules.GetParticipantProfile(rx.PPro_ID.Value)
            ' Without a birth date the profile is returned with no age check.
            If profile Is Nothing OrElse Not part.BirthDtDate.HasValue Then Return profile
            ' Age is measured at the family month.
            Dim age As Integer = part.CalculateAgeInMonths(part.BirthDtDate, familyMonth)
            ' Both bounds are inclusive. With MinAgeMoNr 12 and MaxAgeMoNr 23, an age of 24 months
            ' gives Nothing and an age of 23 keeps the profile.
            If profile.MinAgeMoNr.HasValue AndAlso age < profile.MinAgeMoNr.Value Then Return Nothing
            If profile.MaxAgeMoNr.HasValue AndAlso age > profile.MaxAgeMoNr.Value Then Return Nothing
            Return profile
        End Function

        Public Function IssueReissueProration(ByVal part As cParticipant, ByVal firstUseDt As Date, ByVal lastUseDt As Date,
                                              ByRef issuanceVisible As Boolean, ByRef reissuanceVisible As Boolean,
                                              ByRef issuanceEnabled As Boolean, ByRef reissuanceEnabled As Boolean,
                                              ByRef prorationSize As Byte, ByVal reissueOverrideAllowed As Boolean,
                                              ByVal isPackageReissue As Boolean, ByVal prorationAllowed As Boolean,
                                              ByVal reissueAtOriginal As Boolean) As Byte Implements IFoodBenefitService.IssueReissueProration
            ' Full package is the default. It is what callers get on a NoProration return and on a
            ' VOC return when prorationAllowed is False.
            prorationSize = FullPackage
            ' The one-month period that ends on the last use date.
            Dim periodStart As Date = lastUseDt.Date.AddMonths(-1).AddDays(1)

            ' Out-of-state VOC: benefits already received from the other state up to their end date.
            If part.IsVOCApplicationType AndAlso part.LatestApplicationRec IsNot Nothing AndAlso
               part.LatestApplicationRec.VOCBenefitEndDtDate.HasValue Then
                ' This VOC check runs before the reissue and new-certification rules. When it
                ' returns, those rules are skipped and the four view flags stay as they were.
                Dim vocEnd As Date = part.LatestApplicationRec.VOCBenefitEndDtDate.Value.Date
                ' VOC benefits that end before the first use day do not cover the period, so
                ' control falls through to the later rules.
                If vocEnd >= firstUseDt.Date Then
                    If vocEnd >= lastUseDt.Date Then
                        ' VOC benefits that last through the last use day leave nothing to issue.
                        prorationSize = NoPackage
                    ElseIf prorationAllowed Then
                        ' The share is counted from the day after the VOC benefits end.
                        prorationSize = SizeForShare(vocEnd.AddDays(1), lastUseDt, periodStart)
                    End If
                    Return OutOfStateVOC
                End If
            End If

            ' The package changed within a period that already has saved FIs.
            If isPackageReissue Then
                ' The flags are only ever set to True, so the caller must reset them between
                ' periods.
                reissuanceVisible = True
                If reissueOverrideAllowed Then reissuanceEnabled = True
                If reissueAtOriginal Then
                    ' This gives the size of the FIs already saved for the period, or NoPackage
                    ' when none qualify.
                    prorationSize = IssuedSize(part, periodStart, lastUseDt)
                Else
                    ' The share is counted from today or the first use day, whichever is later.
                    ' With a first use of Mar 1, last use of Mar 14 and today Mar 10, the share is
                    ' 5/28, so one third.
                    prorationSize = SizeForShare(If(Date.Today > firstUseDt.Date, Date.Today, firstUseDt.Date), lastUseDt, periodStart)
                End If
                Return Prorated
            End If

            ' A new certification (not continuing an earlier one) that starts inside the period.
            Dim certStart As Date? = part.CurrentCertificationStartDate
            If certStart.HasValue Then
                Dim start As Date = certStart.Value.Date
                ' The new certification must start after the period's first day and on or before
                ' its last use day. No certification may cover the previous day, and no FIs may
                ' already be saved for the period.
                If start > periodStart AndAlso start <= lastUseDt.Date AndAlso
                   part.CertificationAsOf(start.AddDays(-1)) Is Nothing AndAlso
                   IssuedSize(part, periodStart, lastUseDt) = NoPackage Then
                    ' The share is counted from the later of the first use day and the
                    ' certification start.
                    Dim size As Byte = SizeForShare(If(firstUseDt.Date > start, firstUseDt.Date, start), lastUseDt, periodStart)
                    ' A share worth a full package needs no proration and leaves the flags
                    ' untouched.
                    If size = FullPackage Then Return NoProration
                    issuanceVisible = True
                    If OverrideAllowed Then issuanceEnabled = True
                    ' When the user overrides, a full package is issued, but the return is still
                    ' Prorated and the issuance flags stay raised.
                    prorationSize = If(prorationAllowed, size, FullPackage)
                    Return Prorated
                End If
            End If

            Return NoProration
        End Function

        ''' <summary>
        ''' The package for the part of the period from fromDay to lastUseDt: more than two thirds
        ''' of the period gives a full package, more than one third two thirds, else one third.
        ''' </summary>
        Private Shared Function SizeForShare(ByVal fromDay As Date, ByVal lastUseDt As Date, ByVal periodStart As Date) As Byte
            ' Both ends are inclusive. With a last use of Mar 14 (non-leap year) the period starts
            ' Feb 15 and has 28 days. From Mar 1 the share is 14/28 = 0.5, which gives two thirds.
            Dim periodDays As Double = (lastUseDt.Date - periodStart).TotalDays + 1
            Dim share As Double = ((lastUseDt.Date - fromDay.Date).TotalDays + 1) / periodDays
            ' The comparisons are strict, so a share of exactly two thirds gives TwoThirds and
            ' exactly one third gives OneThird.
            If share > 2.0 / 3.0 Then Return FullPackage
            If share > 1.0 / 3.0 Then Return TwoThirds
            Return OneThird
        End Function

        ''' <summary>The package size of the saved, not voided FIs of the period (from ProrationCd); 0 when there are none.</summary>
        Private Shared Function IssuedSize(ByVal part As cParticipant, ByVal periodStart As Date, ByVal lastUseDt As Date) As Byte
            For Each fi As cFI In part.cFIList
                ' Unsaved FIs, voided FIs and FIs without a first use date do not count.
                If fi.isNew OrElse Not String.IsNullOrWhiteSpace(fi.VoidReasonCd) OrElse Not fi.FirstUseDtDate.HasValue Then Continue For
                ' The FI's first use day must fall within the period, both ends inclusive.
                If fi.FirstUseDtDate.Value.Date < periodStart OrElse fi.FirstUseDtDate.Value.Date > lastUseDt.Date Then Continue For
                ' The first qualifying FI in list order decides the result. A blank or Nothing
                ' code, or any code other than "1" or "2", counts as a full package.
                Select Case If(fi.ProrationCd, String.Empty).Trim()
                    Case "1"
                        Return OneThird
                    Case "2"
                        Return TwoThirds
                    Case Else
                        Return FullPackage
                End Select
            Next
            Return NoPackage
        End Function

        Public Sub UpdateAppointmentStatus() Implements IFoodBenefitService.UpdateAppointmentStatus
            ' The True argument makes CompositeUI raise an error when the data module service is
            ' not registered, instead of returning Nothing.
            Dim family As cBenefitFamily = _workItem.Services.Get(Of IClinicServicesDataModuleService)(True).BenefitFamily
            If family Is Nothing Then Return
            ' Only the family id and today's date are sent, and the server marks the appointments.
            FoodBenefitServer.CompleteAppointments(family.ID, Date.Today)
        End Sub

    End Class

End Namespace
