' Drives a modal popup for reissuing FIs. The caller assigns ReprintableFIs, the view binds in
' OnViewReady, and ReprintFIsAndReturn publishes the ReprintFIs event to the work item so its
' subscribers carry out the reprint. Void reason codes are loaded once from the code service and
' cached, and two filtered lists derived from them set codes whose assigned code is "r" to
' inactive and keep only active ones. Validate checks a single FI, shows the first failure on the
' status bar, and otherwise reports whether any FI is selected for reprint, while OnCloseView
' tears down the view and this presenter.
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

Public Class ReissueFIPopupPresenter
    Inherits Presenter(Of IReissueFIPopup)

#Region "Private Members"
    Private _service As IClinicServicesDataModuleService
    Private _codeService As ICodeService
    ''' <summary>
    ''' Must be assigned before Validate runs, because Validate iterates it once the item passes
    ''' validation.
    ''' </summary>
    Private _reprintableFIs As ClientList(Of cFI)
    Private _errorService As IErrorMessageService
    Private _voidReasonCodes As ClientList(Of cCode)
    Private _activeVoidReasonCodes As ClientList(Of cCode)
    Private _activeVoidAllReasonCodes As ClientList(Of cCode)
    Private _myWorkSpace As WindowWorkspace
#End Region

#Region "Public Members"

    Public Sub New(<ServiceDependency()> ByVal service As IClinicServicesDataModuleService)
        _service = service
    End Sub
#End Region

#Region "Private properties"
    Friend Property ReprintableFIs() As ClientList(Of cFI)
        Get
            Return _reprintableFIs
        End Get
        Set(ByVal value As ClientList(Of cFI))
            _reprintableFIs = value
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
    ''' Loaded on first read and then reused for the presenter's lifetime, so later changes in the
    ''' code service are not seen.
    ''' </summary>
    Friend ReadOnly Property VoidReasonCodes() As ClientList(Of cCode)
        Get
            If _voidReasonCodes Is Nothing Then
                _voidReasonCodes = _codeService.GetCodeList(cCodeTypes.VoidReason, True).cCodeList
            End If
            Return _voidReasonCodes
        End Get
    End Property
    ''' <summary>
    ''' Computed once and cached in _activeVoidReasonCodes, so later reads skip the filtering.
    ''' </summary>
    Friend ReadOnly Property ActiveVoidReasonCodes() As ClientList(Of cCode)
        Get
            If _activeVoidReasonCodes Is Nothing Then
                Dim allCodes As ClientList(Of cCode)
                allCodes = New ClientList(Of cCode)
                ' The new list receives the same cCode objects held by VoidReasonCodes, so the
                ' Status change below acts on those objects.
                allCodes.AddRange(VoidReasonCodes)
                For Each code As cCode In allCodes
                    ' Comparison ignores surrounding spaces and case, so an AssignedCd of " R "
                    ' becomes "r" and that code gets Status "I".
                    If code.AssignedCd.Trim.ToLower = "r" Then
                        code.Status = "I"
                    End If
                Next
                Dim activeCodes As ClientList(Of cCode)
                activeCodes = New ClientList(Of cCode)
                Dim conditions As Hashtable = New Hashtable
                conditions.Add("Status", "A")
                ' Only codes still at Status "A" after the marking step are copied into
                ' activeCodes, so every "r" code is excluded.
                allCodes.FindIntheList(conditions, activeCodes)
                _activeVoidReasonCodes = activeCodes
            End If
            Return _activeVoidReasonCodes
        End Get

    End Property
    ''' <summary>
    ''' Follows the same steps as ActiveVoidReasonCodes, except that it loops over the
    ''' VoidReasonCodes list itself and caches the result separately.
    ''' </summary>
    Friend ReadOnly Property ActiveVoidAllReasonCodes() As ClientList(Of cCode)
        Get
            If _activeVoidAllReasonCodes Is Nothing Then
                Dim allCodes As ClientList(Of cCode)
                allCodes = VoidReasonCodes
                For Each code As cCode In allCodes
                    If code.AssignedCd.Trim.ToLower = "r" Then
                        code.Status = "I"
                    End If
                Next
                Dim activeCodes As ClientList(Of cCode)
                activeCodes = New ClientList(Of cCode)
                Dim conditions As Hashtable = New Hashtable
                conditions.Add("Status", "A")
                allCodes.FindIntheList(conditions, activeCodes)
                _activeVoidAllReasonCodes = activeCodes
            End If
            Return _activeVoidAllReasonCodes
        End Get
    End Property
#End Region
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()


        ' The popup is hosted in the "ModalWindows" workspace, and CanClose is turned on so that
        ' window can be closed.
        _myWorkSpace = CType(WorkItem.Workspaces("ModalWindows"), WindowWorkspace)
        _myWorkSpace.CanClose = True

        View.BindData()
    End Sub

#Region "Event Publishers"
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Closes the view, disposes it when it implements IDisposable, and then disposes this
    ''' presenter, so the presenter should not be used after this call.
    ''' </summary>
    Public Sub OnCloseView()
        CloseView()
        If TypeOf View Is IDisposable Then
            DirectCast(View, IDisposable).Dispose()
        End If
        Dispose()
    End Sub
    ''' <summary>
    ''' Ignores its Boolean argument and simply runs OnCloseView.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        OnCloseView()
    End Sub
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
            ' The validator's Message carries a numeric error id, which is looked up in the error
            ' service, and the stored text then has its placeholders filled from Parameters.
            Dim publicResult As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(Convert.ToInt32(validationResult.Message))
            publicResult.PublicErrorDc = String.Format(publicResult.PublicErrorDc, validationResult.Parameters)
            View.SetStatusBarError(publicResult)
            errorCount += CType(1, Byte)
            Exit For
        Next
        ' The selection check runs only when the item passed validation, so a validation error
        ' stays on the status bar.
        If errorCount = 0 Then

            Dim personSelected As Boolean = False
            ' Stops at the first FI with SelectedToReprint set, since a single match decides which
            ' message is shown.
            For Each FIDetail As cFI In _reprintableFIs
                If FIDetail.SelectedToReprint Then
                    personSelected = True
                    Exit For
                End If
            Next
            ' With any FI selected, the status bar shows message 10216 from the error service;
            ' with none selected, the status bar is cleared.
            If personSelected Then
                Dim oError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorService.GetErrorMessage(10216)
                View.SetStatusBarError(oError)
            Else
                View.SetStatusBarError(Nothing)
            End If
        End If

        ' The result depends only on the validation results, so the selection check never changes
        ' the returned value.
        Return (errorCount = Byte.MinValue)
    End Function

#Region "Public Events"
    <EventPublication("ReprintFIs", PublicationScope.WorkItem)> Public Event ReprintFIs As EventHandler(Of EventArgs)

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Raises the event without reading or changing ReprintableFIs; the subscribers decide what to
    ''' reprint.
    ''' </summary>
    Friend Sub ReprintFIsAndReturn()
        RaiseEvent ReprintFIs(Me, New EventArgs)

    End Sub
#End Region

End Class
