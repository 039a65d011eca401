' Supplies the food benefits issuance view with its data: the participant and instrument being
' worked on, code lists, system parameter settings and cached food rule lists. Services arrive
' through the write-only ServiceDependency setters, which the CompositeUI object builder fills
' when it builds the presenter, so any getter that uses a service relies on that injection having
' happened first. Some getters keep their first result in a field and return it on later reads,
' while others query their service on every read. Code list getters keep only entries whose Status
' is "A" by passing a one-entry Hashtable filter to FindIntheList. Two WorkItem-scoped events let
' the view open the void and mail popups for a list of instruments.
Imports System.Text
Imports TALMEBEX.Infrastructure.Library.Core
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Interface.BaseControls
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.WinForms
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.ForwardFacingIDController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.SignatureCaptureController.Interface.Services
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.FoodBenefits.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefits.Interface.services
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities
Imports TALMEBEX.SystemAdminProxyService

Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "Fields"

    'Services
    Private _service As IClinicServicesDataModuleService
    Private _codeService As ICodeService
    Private _systemParmService As ISystemParameterService
    Private _foodRulesService As IFoodRuleService
    Private _printCheckService As TALMEBEX.PrintCheckController.Interface.Services.IPrintCheckService
    Private _ffIDService As IForwardFacingIDService
    Private _errorService As IErrorMessageService
    Private _signatureService As TALMEBEX.SignatureCaptureController.Interface.Services.ISignatureCaptureService
    Private _systemAdminClinicService As ISystemAdminClinicService
    Private _systemAdminService As ISystemAdminProxyService
    Private _cacheConfigService As ICacheConfigService


    'members for storing cached code list
    Private _activeProrationOverrideReasonCodes As ClientList(Of cCode)
    Private _activeMailReasonCodes As ClientList(Of cCode)

    'Inject Login Controller Service
    Private _loginService As TALMEBEX.LoginController.Interface.Services.ILoginService

    Private _workitem As WorkItem
    Private _translator As IEntityTranslatorService
    Private _strFIErrorMsg As StringBuilder

    'members to handle printing functionality

    'list of avaialable voidable FIs

    'list of available mailable FIs

    'list of available reprintable FIs

    'Lists that will be reused over the life of the application
    Private _productContainers As ClientList(Of cProdContainerReadOnly)
    Private _foodCategories As ClientList(Of cFoodCategoryReadOnly)

    'Participant and FI
    Private _currentParticipant As cParticipant
    Private _currentFI As cFI

    Private _signatureCaptureDatasetEntity As cSignatureCaptureDataSetEntity

    Private _firstTime As Boolean
    Private _reIssueOriginal As Boolean
    Private _issueOverride As Boolean
    Private _1stIssuancelastUseDate As DateTime
    Private _latestPrevIssuanceFDTU As DateTime
    Private _latestPrevIssuanceCreateDt As DateTime
    ''' <summary>
    ''' Nullable, so "no limit value known" stays distinct from a limit of zero.
    ''' </summary>
    Private _incomeMaxMonths As Integer?

    Private _foodBenefitsService As IFoodBenefitService

    ''' <summary>
    ''' Display and enable state for issuance and reissuance, exposed read-only through
    ''' IssuanceVisible, ReissuanceVisible, IssuanceEnabled and ReissuanceEnabled.
    ''' </summary>
    Private _issuanceVisible As Boolean
    Private _reissuanceVisible As Boolean
    Private _issuanceEnabled As Boolean
    Private _reissuanceEnabled As Boolean
    Private _hasFamilyGottenExtraMonth As Boolean

    Friend ReadOnly Property AnyReissue() As Boolean
        Get
            Return Me._anyReissue
        End Get
    End Property
    ''' <summary>
    ''' Checks the caller's execute permission for the named function; any level other than
    ''' UnAuthorized counts as allowed.
    ''' </summary>
    Friend ReadOnly Property ReIssueProrationAllowed() As Boolean
        Get
            Return (Me.GetExecutePermissionLevel("FD ReIssuance Current Proration Override") <> TALMEBEX.Infrastructure.Interface.Level.UnAuthorized)
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Write-only injection points: CompositeUI sets each one when it builds the presenter, and the
    ''' getters below read the stored fields directly.
    ''' </summary>
    <ServiceDependency()> _
 Public WriteOnly Property LoginService() As TALMEBEX.LoginController.Interface.Services.ILoginService
        Set(ByVal value As TALMEBEX.LoginController.Interface.Services.ILoginService)
            _loginService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As TALMEBEX.CodeController.Interface.Services.ICodeService
        Set(ByVal value As TALMEBEX.CodeController.Interface.Services.ICodeService)
            _codeService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property SystemParmService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _systemParmService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property FoodBenefitsService() As IFoodBenefitService
        Set(ByVal value As IFoodBenefitService)
            _foodBenefitsService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property FoodRuleService() As IFoodRuleService
        Set(ByVal value As TALMEBEX.FoodRuleController.Interface.Services.IFoodRuleService)
            _foodRulesService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property PrintCheckService() As TALMEBEX.PrintCheckController.Interface.Services.IPrintCheckService
        Set(ByVal value As TALMEBEX.PrintCheckController.Interface.Services.IPrintCheckService)
            _printCheckService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property ForwardFacingIDService() As IForwardFacingIDService
        Set(ByVal value As IForwardFacingIDService)
            _ffIDService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CaptureService() As ISignatureCaptureService
        Set(ByVal value As ISignatureCaptureService)
            _signatureService = value
        End Set
    End Property


    <ServiceDependency()> _
    Public WriteOnly Property SACSService() As ISystemAdminClinicService
        Set(ByVal value As ISystemAdminClinicService)
            _systemAdminClinicService = value
        End Set
    End Property


    <ServiceDependency()> _
    Public WriteOnly Property CacheConfigService() As ICacheConfigService
        Set(ByVal value As ICacheConfigService)
            _cacheConfigService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property MyWorkItem() As WorkItem
        Set(ByVal value As WorkItem)
            _workitem = value
        End Set
    End Property


#End Region

#Region "public methods"


    ''' <summary>
    ''' Asks the login service on every read, so the value follows whoever is signed in at that
    ''' moment.
    ''' </summary>
    Public ReadOnly Property CurrentStfpID() As Guid
        Get
            Return Me._loginService.GetStfpID
        End Get
    End Property

    ''' <summary>
    ''' Get the benefit family object
    ''' </summary>
    Public ReadOnly Property CurrentBenefitFamily() As cBenefitFamily
        Get
            Return Me._service.BenefitFamily
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Reads through BenefitFamily without a null check, so a benefit family has to be loaded
    ''' before this is read.
    ''' </summary>
    Public ReadOnly Property IsProxyDefined() As Boolean
        Get
            Return (Me._service.BenefitFamily.Proxy IsNot Nothing)
        End Get
    End Property

    ''' <summary>
    ''' FI Items configured in the system
    ''' </summary>
    Public ReadOnly Property AllFoodItems() As ClientList(Of cFIFoodItem)
        Get
            Return _service.FIFoodItems
        End Get
    End Property


    ''' <summary>
    ''' Fetched with arguments (False, False) on the first read only; later reads return the same
    ''' list even if the food rules change.
    ''' </summary>
    Friend ReadOnly Property ProductContainers() As ClientList(Of cProdContainerReadOnly)
        Get
            If _productContainers Is Nothing Then
                _productContainers = _foodRulesService.GetContainers(False, False)
            End If

            Return _productContainers
        End Get
    End Property

    ''' <summary>
    ''' Fetched once with (True, False), a different first argument from the container lookup, and
    ''' then reused.
    ''' </summary>
    Friend ReadOnly Property FoodCategories() As ClientList(Of cFoodCategoryReadOnly)
        Get
            If _foodCategories Is Nothing Then
                _foodCategories = _foodRulesService.GetFoodCategories(True, False)
            End If

            Return _foodCategories
        End Get
    End Property

    ''' <summary>
    ''' Read-only to the view; the instruments to print are supplied by presenter code, not set from
    ''' outside.
    ''' </summary>
    Friend ReadOnly Property FIsToPrint() As ClientList(Of cFI)
        Get
            Return _fisToPrint
        End Get
    End Property

    ''' <summary>
    ''' Unlike FIsToPrint, the voidable, mailable and reprintable lists can be replaced by the
    ''' caller.
    ''' </summary>
    Friend Property VoidableFIs() As ClientList(Of cFI)
        Get
            Return _voidableFIs
        End Get
        Set(ByVal value As ClientList(Of cFI))
            _voidableFIs = value
        End Set
    End Property

    Friend Property MailableFIs() As ClientList(Of cFI)
        Get
            Return _mailableFIs
        End Get
        Set(ByVal value As ClientList(Of cFI))
            _mailableFIs = value
        End Set
    End Property

    Friend Property ReprintableFIs() As ClientList(Of cFI)
        Get
            Return _reprintableFIs
        End Get
        Set(ByVal value As ClientList(Of cFI))
            _reprintableFIs = value
        End Set
    End Property

    Friend Property CurrentParticipant() As cParticipant
        Get
            Return _currentParticipant
        End Get
        Set(ByVal value As cParticipant)
            _currentParticipant = value
        End Set
    End Property

    Friend Property CurrentFI() As cFI
        Get
            Return _currentFI
        End Get
        Set(ByVal value As cFI)
            _currentFI = value
        End Set
    End Property

    Friend ReadOnly Property PrecertFICreated() As Boolean
        Get
            Return _precertFICreated
        End Get
    End Property

    Friend ReadOnly Property FirstTime() As Boolean
        Get
            Return _firstTime
        End Get
    End Property

#Region "FI printing"

#Region "Voiding and Reprint when printer is offline"

#End Region

#End Region

#Region "Codes"
    ''' <summary>
    ''' Queries the code service on every read; ActiveMailReasonCodes is the cached, filtered form
    ''' of this list.
    ''' </summary>
    Friend ReadOnly Property MailReasonCodes() As ClientList(Of cCode)
        Get
            Return _codeService.GetCodeList(cCode.TableReferenceType.FI_MAIL_TO_STFP, True).cCodeList
        End Get
    End Property

    Friend ReadOnly Property ActiveMailReasonCodes() As ClientList(Of cCode)
        Get
            ' Built once; later reads skip the service call and the filtering.
            If _activeMailReasonCodes Is Nothing Then

                Dim sourceList As ClientList(Of cCode) = Me.MailReasonCodes
                Dim newCodeClientList As ClientList(Of cCode) = New ClientList(Of cCode)
                Dim params As Hashtable = New Hashtable
                params.Add("Status", "A")
                ' Collects the entries whose Status equals "A" into newCodeClientList, which
                ' becomes the cached result.
                sourceList.FindIntheList(params, newCodeClientList)

                _activeMailReasonCodes = newCodeClientList

            End If

            Return _activeMailReasonCodes
        End Get
    End Property
    Friend ReadOnly Property FILevelToSeeCodes() As ClientList(Of cCode)
        Get
            Return _codeService.GetCodeList(cCode.TableReferenceType.FI_LEVEL_2_SEE_LEVEL, True).cCodeList
        End Get
    End Property
    ''' <summary>
    ''' Rebuilt on every read, unlike the mail and proration override lists, so each read calls the
    ''' code service and filters again.
    ''' </summary>
    Friend ReadOnly Property ActiveFILevelToSeeCodes() As ClientList(Of cCode)
        Get
            Dim sourceList As ClientList(Of cCode) = Me.FILevelToSeeCodes
            Dim newCodeClientList As ClientList(Of cCode) = New ClientList(Of cCode)
            Dim params As Hashtable = New Hashtable
            params.Add("Status", "A")
            sourceList.FindIntheList(params, newCodeClientList)
            Return newCodeClientList
        End Get
    End Property
    Friend ReadOnly Property ProrationOverrideReasonCodes() As ClientList(Of cCode)
        Get
            Return _codeService.GetCodeList(cCode.TableReferenceType.PRORATION_OVERRIDE_REASON, True).cCodeList
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern as ActiveMailReasonCodes: the first read filters the full list to Status
    ''' "A" and stores it in _activeProrationOverrideReasonCodes.
    ''' </summary>
    Friend ReadOnly Property ActiveProrationOverrideReasonCodes() As ClientList(Of cCode)
        Get
            If _activeProrationOverrideReasonCodes Is Nothing Then
                Dim sourceList As ClientList(Of cCode) = Me.ProrationOverrideReasonCodes
                Dim newCodeClientList As ClientList(Of cCode) = New ClientList(Of cCode)
                Dim params As Hashtable = New Hashtable
                params.Add("Status", "A")
                sourceList.FindIntheList(params, newCodeClientList)
                _activeProrationOverrideReasonCodes = newCodeClientList
            End If
            Return _activeProrationOverrideReasonCodes
        End Get
    End Property

    ''' <summary> 
    ''' the ReIssueOriginal property
    ''' </summary> 
    Friend Property ReIssueOriginal() As Boolean
        Get
            Return Me._reIssueOriginal
        End Get
        Set(ByVal Value As Boolean)
            Me._reIssueOriginal = Value
        End Set
    End Property 'ReIssueOriginal

    ''' <summary> 
    ''' the IssueOverride property
    ''' </summary> 
    Friend Property IssueOverride() As Boolean
        Get
            Return Me._issueOverride
        End Get
        Set(ByVal Value As Boolean)
            Me._issueOverride = Value
        End Set
    End Property 'IssueOverride





#End Region

#Region "Presenter Resets"

#End Region

#Region "Load Functions"

    Friend ReadOnly Property IssuanceEnabled() As Boolean
        Get
            Return Me._issuanceEnabled
        End Get
    End Property
    Friend ReadOnly Property ReissuanceEnabled() As Boolean
        Get
            Return Me._reissuanceEnabled
        End Get
    End Property

    ''' <summary>
    ''' Builds a new filtered list on every read; it passes False as the second GetCodeList argument
    ''' where the other code lists pass True.
    ''' </summary>
    Public ReadOnly Property ActiveNoSignatureReasonList() As ClientList(Of cCode)
        Get
            Dim resultcListCodes As New ClientList(Of cCode)

            Dim FI_NO_Sig_CodesActive As New ClientList(Of cCode)

            Dim collFI_NO_Sig_CodeList As ClientList(Of cCode)
            collFI_NO_Sig_CodeList = _codeService.GetCodeList(cCode.TableReferenceType.FI_WITHOUT_SIGNATURE, False).cCodeList

            Dim params As New Hashtable
            params.Add("Status", "A")
            collFI_NO_Sig_CodeList.FindIntheList(params, FI_NO_Sig_CodesActive)

            Return FI_NO_Sig_CodesActive
        End Get
    End Property

    ''' <summary>
    ''' Reads CharacterValue straight from the returned parameter, so the FI.FoodIssuanceCycle
    ''' parameter must exist.
    ''' </summary>
    Friend ReadOnly Property FoodIssuanceCycle() As String
        Get
            Return _systemParmService.GetSystemParameter("FI.FoodIssuanceCycle").CharacterValue
        End Get
    End Property

    ''' <summary>
    ''' Gets the number of lines to put on a FI.
    ''' </summary>
    Friend ReadOnly Property LinestoPrintonFIMaxNumber() As Int32
        Get
            ' IntegerValue is nullable and .Value is read without a HasValue check, so an empty
            ' parameter raises InvalidOperationException instead of yielding a default.
            Return _systemParmService.GetSystemParameter("FI.LinestoPrintonFIMaxNumber").IntegerValue.Value
        End Get
    End Property

    ''' <summary>
    ''' Falls back to 0 when the parameter is missing or has no integer; a parameter holding 30
    ''' returns 30, a missing one returns 0.
    ''' </summary>
    Friend ReadOnly Property NumberofDaysBeforeArchivingFI() As Int32
        Get
            Dim result As Int32 = 0
            Dim sysParmNumDays As cSystemParameter = Me._systemParmService.GetSystemParameter("ClinicServices.NumberofDaysBeforeArchivingFIData")
            If sysParmNumDays IsNot Nothing Then
                If sysParmNumDays.IntegerValue.HasValue Then
                    result = sysParmNumDays.IntegerValue.Value
                End If
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Falls back to 0 when the parameter is missing or has no decimal value; the same rule holds
    ''' for the partially breastfed amount below.
    ''' </summary>
    Friend ReadOnly Property InfantExtraOuncesFormulaNoBF() As Decimal
        Get
            Dim result As Decimal
            result = 0
            Dim sysParm As cSystemParameter = Me._systemParmService.GetSystemParameter("Food.InfantExtraOuncesFormulaNoBF")
            If sysParm IsNot Nothing Then
                If sysParm.DecimalValue.HasValue Then
                    result = sysParm.DecimalValue.Value
                End If
            End If
            Return result
        End Get
    End Property

    Friend ReadOnly Property InfantExtraOuncesFormulaPartBF() As Decimal
        Get
            Dim result As Decimal
            result = 0
            Dim sysParm As cSystemParameter = Me._systemParmService.GetSystemParameter("Food.InfantExtraOuncesFormulaPartBF")
            If sysParm IsNot Nothing Then
                If sysParm.DecimalValue.HasValue Then
                    result = sysParm.DecimalValue.Value
                End If
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Each read asks the food benefits service and also copies the answer into _fiProrateAllowed
    ''' for other presenter code to use.
    ''' </summary>
    Friend ReadOnly Property FIProrateAllowed() As String
        Get
            'the foodbeneftis is a thin layer above the system param service. It won't hit the database everytime
            'S23-Story791
            Dim theResult As String = Me._foodBenefitsService.FIProrateAllowed
            Me._fiProrateAllowed = theResult
            Return theResult
        End Get
    End Property

    Friend ReadOnly Property ReissueProration() As String
        Get
            'the foodbeneftis is a thin layer above the system param service. It won't hit the database everytime
            Return Me._foodBenefitsService.ReissueProration
        End Get
    End Property

    ''' <summary>
    ''' Worked once and then cached: any value other than "yes", after trimming and ignoring case,
    ''' becomes "No", while a match keeps the parameter's own text, so " YES " is stored as " YES "
    ''' and "y" becomes "No". Because the cached value is never empty after the first read, later
    ''' changes to the parameter are not picked up.
    ''' </summary>
    Friend ReadOnly Property FIProrateOverride() As String
        Get
            If String.IsNullOrEmpty(_fiProrateOverride) Then
                Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("FI.ProrateOverride")
                If sysParm Is Nothing OrElse sysParm.CharacterValue.Trim.ToLower <> "yes" Then
                    _fiProrateOverride = "No"
                Else
                    _fiProrateOverride = sysParm.CharacterValue
                End If
            End If

            Return _fiProrateOverride
        End Get
    End Property

    ''' <summary>
    ''' Same rule and caching as FIProrateOverride, applied to FI.ProrateTransfers.
    ''' </summary>
    Friend ReadOnly Property FIProrateTransfers() As String
        Get
            If String.IsNullOrEmpty(_fiProrateTransfers) Then
                Dim sysParm As cSystemParameter = _systemParmService.GetSystemParameter("FI.ProrateTransfers")
                If sysParm Is Nothing OrElse sysParm.CharacterValue.Trim.ToLower <> "yes" Then
                    _fiProrateTransfers = "No"
                Else
                    _fiProrateTransfers = sysParm.CharacterValue
                End If
            End If

            Return _fiProrateTransfers
        End Get
    End Property

    ''' <summary>
    ''' Reads the parameter text on every read with no fallback, so the parameter must exist; the
    ''' three provisional-certification getters below work the same way.
    ''' </summary>
    Public ReadOnly Property HeadOfHouseHoldLabel() As String
        Get
            Return Me._systemParmService.GetSystemParameter("ClinicServices.HeadofHouseholdLabelToUse").CharacterValue
        End Get
    End Property

    Friend ReadOnly Property ProvCertNoProofID() As String
        Get
            Return Me._systemParmService.GetSystemParameter("ClinicServices.Certify.Provisional.ProofOfID").CharacterValue
        End Get
    End Property

    Friend ReadOnly Property ProvCertNoProofAddr() As String
        Get
            Return Me._systemParmService.GetSystemParameter("ClinicServices.Certify.Provisional.ProofOfAddress").CharacterValue
        End Get
    End Property

    Friend ReadOnly Property ProvCertNoProofIncome() As String
        Get
            Return Me._systemParmService.GetSystemParameter("ClinicServices.Certify.Provisional.ProofOfIncome").CharacterValue
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when the parameter is missing or holds only whitespace; otherwise it
    ''' returns the stored text untrimmed.
    ''' </summary>
    Friend ReadOnly Property ProvCertNoProofAdjElig() As String
        Get
            Dim theResult As String = String.Empty

            Dim sysParm As cSystemParameter = Me._systemParmService.GetSystemParameter("ClinicServices.Certify.Provisional.ProofOfAdjunctEligibility")
            If (sysParm IsNot Nothing) AndAlso (Not String.IsNullOrWhiteSpace(sysParm.CharacterValue.Trim)) Then
                theResult = sysParm.CharacterValue
            End If

            Return theResult
        End Get
    End Property

    Friend ReadOnly Property IssuanceVisible() As Boolean
        Get
            Return Me._issuanceVisible
        End Get
    End Property

    Friend ReadOnly Property ReissuanceVisible() As Boolean
        Get
            Return Me._reissuanceVisible
        End Get
    End Property

#End Region

#Region "EventPublication"
    ''' <summary>
    ''' WorkItem scope limits delivery to subscribers of the "VoidFIPopup" and "MailedPopup" topics
    ''' inside the same WorkItem; each event carries the list of instruments the popup should show.
    ''' </summary>
    <EventPublication("VoidFIPopup", PublicationScope.WorkItem)> _
  Public Event LoadVoidFIPopup As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cFI)))
    <EventPublication("MailedPopup", PublicationScope.WorkItem)> _
   Public Event LoadMailedPopup As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cFI)))

#End Region


End Class
