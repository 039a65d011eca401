' Drives a modal popup in which the user chooses which FIs to mark as mailed in. The caller
' assigns MailableFIs before the view is shown. OnViewReady copies each item's MailedIn flag into
' SelectedToMail, so the view edits a working flag. ReturnAndMailFIs copies those choices back and
' publishes the MailFIs event to the work item. Validate checks one item with Enterprise Library
' validation and shows the first failure on the view's status bar, while reason codes come from
' the code service.
Option Strict On
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.UI
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.Services
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.ObjectBuilder

Public Class MailedPopupPresenter
    Inherits Presenter(Of IMailedPopup)

#Region "Private Members"
    Private _service As IClinicServicesDataModuleService
    Private _codeService As ICodeService
    ''' <summary>
    ''' Must be assigned through MailableFIs before OnViewReady or ReturnAndMailFIs runs, because
    ''' both iterate it without a null check.
    ''' </summary>
    Private _mailableFIs As ClientList(Of cFI)
    Private _errorService As IErrorMessageService
    Private _myWorkSpace As WindowWorkspace
#End Region

#Region "Public Members"

    Public Sub New(<ServiceDependency()> ByVal service As IClinicServicesDataModuleService)
        _service = service
    End Sub
#End Region

#Region "Private properties"
    Friend Property MailableFIs() As ClientList(Of cFI)
        Get
            Return _mailableFIs
        End Get
        Set(ByVal value As ClientList(Of cFI))
            _mailableFIs = value
        End Set
    End Property
    Public ReadOnly Property CurrentBenefitFamily() As cBenefitFamily
        Get
            Return _service.BenefitFamily
        End Get
    End Property

    Friend ReadOnly Property MyWorkSpace() As WindowWorkspace
        Get
            Return _myWorkSpace
        End Get
    End Property

    <ServiceDependency()>
    Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

    ''' <summary>
    ''' Asks the code service again on every read; nothing is cached here.
    ''' </summary>
    Friend ReadOnly Property MailReasonCodes() As ClientList(Of cCode)
        Get
            Return _codeService.GetCodeList(cCodeTypes.MailReasons, True).cCodeList
        End Get
    End Property
    Friend ReadOnly Property ActiveMailReasonCodes() As ClientList(Of cCode)
        Get
            Dim allCodes As ClientList(Of cCode)
            allCodes = MailReasonCodes
            Dim activeCodes As ClientList(Of cCode)
            activeCodes = New ClientList(Of cCode)
            ' FindIntheList copies the codes whose Status equals "A" into activeCodes, so a code
            ' with Status "I" is left out of the result.
            Dim conditions As Hashtable = New Hashtable
            conditions.Add("Status", "A")
            allCodes.FindIntheList(conditions, activeCodes)
            Return activeCodes
        End Get

    End Property
#End Region
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()


        ' The popup is hosted in the "ModalWindows" workspace, and CanClose is turned on so that
        ' window can be closed.
        _myWorkSpace = CType(WorkItem.Workspaces("ModalWindows"), WindowWorkspace)
        _myWorkSpace.CanClose = True

        ' Seeds the working flag from the stored one, so an FI already mailed in shows as selected
        ' and unsaved edits never touch MailedIn.
        For Each FIDetail As cFI In mailableFIs
            FIDetail.SelectedToMail = FIDetail.MailedIn
        Next
        View.BindData()
    End Sub

#Region "Event Publishers"
#End Region

#Region "Event Handlers"

#End Region

    Friend Function Validate(ByRef item As cFI) As Boolean
        'Validating the object using the entlib validation
        Dim errorService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim errorLog As New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)

        Dim results As ValidationResults = Validation.Validate(item)
        Dim errorCount As Byte = Byte.MinValue
        ' The loop exits after the first result, so at most one message is shown and errorCount
        ' ends as either 0 or 1.
        For Each validationResult As WICValidationResult In results
            ' The validator's Message carries a numeric error id, which is converted and looked up
            ' in the error service to get the displayed text.
            Dim publicResult As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(Convert.ToInt32(validationResult.Message))
            ' Fills placeholders such as {0} in the stored text with the values the validator
            ' supplied.
            publicResult.PublicErrorDc = String.Format(publicResult.PublicErrorDc, validationResult.Parameters)
            View.SetStatusBarError(publicResult)
            errorCount += CType(1, Byte)
            Exit For
        Next
        ' With no failures, passing Nothing clears any earlier status bar error.
        If errorCount = Byte.MinValue Then
            View.SetStatusBarError(Nothing)
        End If

        Return (errorCount = Byte.MinValue)
    End Function

#Region "Public Events"
    <EventPublication("MailFIs", PublicationScope.WorkItem)> Public Event MailFIs As EventHandler(Of EventArgs)

#End Region

#Region "Public Methods"
    Friend Sub ReturnAndMailFIs()
        ' Commits the user's choices only now, so closing the popup without this call leaves
        ' MailedIn unchanged.
        For Each FIDetail As cFI In mailableFIs
            FIDetail.MailedIn = FIDetail.SelectedToMail
        Next
        ' Published with WorkItem scope, so only subscribers in the same work item receive it.
        RaiseEvent MailFIs(Me, New EventArgs)

    End Sub
#End Region

End Class
