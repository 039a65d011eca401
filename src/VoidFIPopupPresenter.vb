' Drives the popup for voiding FIs. Once the view is ready, the presenter marks the ModalWindows
' workspace closable and asks the view to bind. It offers void reason code lists that are loaded
' once from the code service and cached, and it validates a cFI and shows at most one error. It
' raises the WorkItem-scoped VoidFIs event so that subscribers do the voiding. The clinic service
' arrives through the constructor and the code service through property injection; both must be
' set before the reason code properties are read. OnCloseView tears down the view first and the
' presenter last.
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.UI
Imports TALMEBEX.ErrorMessageController.Interface
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation

Public Class VoidFIPopupPresenter
    Inherits Presenter(Of IVoidFIPopup)

#Region "Declarations"

    Private _service As IClinicServicesDataModuleService
    Private _codeService As ICodeService
    ''' <summary>
    ''' Holds whatever list the caller assigns through VoidableFIs; the presenter only stores and
    ''' returns it.
    ''' </summary>
    Dim _voidableFIs As ClientList(Of cFI)
    Private _errorService As IErrorMessageService
#End Region

#Region "Properties"
    Friend Property VoidableFIs() As TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.cFI)
        Set(ByVal value As TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.cFI))
            _voidableFIs = value
        End Set
        Get
            Return _voidableFIs
        End Get
    End Property
    ''' <summary>
    ''' Reads through to the clinic service on every call, so it reflects the family the service
    ''' holds at that moment.
    ''' </summary>
    Public ReadOnly Property CurrentBenefitFamily() As TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.cBenefitFamily
        Get
            Return _service.BenefitFamily
        End Get
    End Property
    ''' <summary>
    ''' Caches for the three reason code properties; Nothing means not yet loaded, and once set they
    ''' are never reloaded during this presenter's life.
    ''' </summary>
    Private _voidReasonCodes As ClientList(Of cCode)
    Private _activeVoidReasonCodes As ClientList(Of cCode)
    Private _activeVoidAllReasonCodes As ClientList(Of cCode)
    ''' <summary>
    ''' Set only in OnViewReady, so it is Nothing before the view is ready.
    ''' </summary>
    Private _myWorkSpace As WindowWorkspace

    Friend ReadOnly Property MyWorkSpace() As WindowWorkspace
        Get
            Return _myWorkSpace
        End Get
    End Property

    ''' <summary>
    ''' Filled by CompositeUI injection; VoidReasonCodes needs it before its first read.
    ''' </summary>
    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

    ''' <summary>
    ''' get list of void reason codes
    ''' </summary>
    Friend ReadOnly Property VoidReasonCodes() As ClientList(Of cCode)
        Get
            ' Loads once from the code service; later reads return the same list object, so
            ' changes made to its items persist.
            If _voidReasonCodes Is Nothing Then
                _voidReasonCodes = _codeService.GetCodeList(CodeType.VoidReason, True).cCodeList
            End If
            Return _voidReasonCodes
        End Get
    End Property

    ''' <summary>
    ''' only get active list of void reason codes for manual void
    ''' </summary>
    Friend ReadOnly Property ActiveVoidReasonCodes() As ClientList(Of cCode)
        Get
            If _activeVoidReasonCodes Is Nothing Then
                Dim voidCodes As ClientList(Of cCode) = VoidReasonCodes

                ' Forces codes whose assigned code is r, ignoring spaces and case, to Status A;
                ' for example, AssignedCd " R " becomes active whatever its stored status. This
                ' edits the items of the shared VoidReasonCodes cache, so ActiveVoidAllReasonCodes
                ' built afterwards also sees them as A.
                For Each voidCode As cCode In voidCodes
                    If voidCode.AssignedCd.Trim.ToLower = "r" Then
                        voidCode.Status = "A"
                    End If
                Next

                ' FindIntheList receives a Status = A condition and this empty list, which is then
                ' kept as the cached result.
                Dim activeCodes As New ClientList(Of cCode)
                Dim conditions As New Hashtable
                conditions.Add("Status", "A")
                voidCodes.FindIntheList(conditions, activeCodes)
                _activeVoidReasonCodes = activeCodes
            End If
            Return _activeVoidReasonCodes
        End Get
    End Property

    ''' <summary>
    ''' Only active list of void reason codes for void all
    ''' </summary>
    Friend ReadOnly Property ActiveVoidAllReasonCodes() As ClientList(Of cCode)
        Get
            ' Same Status = A filter without promoting r codes, unless ActiveVoidReasonCodes has
            ' already promoted them on the shared items.
            If _activeVoidAllReasonCodes Is Nothing Then
                Dim voidCodes As ClientList(Of cCode) = VoidReasonCodes
                Dim activeCodes As New ClientList(Of cCode)
                Dim conditions As New Hashtable
                conditions.Add("Status", "A")
                voidCodes.FindIntheList(conditions, activeCodes)
                _activeVoidAllReasonCodes = activeCodes
            End If
            Return _activeVoidAllReasonCodes
        End Get
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' Published with WorkItem scope, so only subscribers in this presenter's WorkItem receive it.
    ''' </summary>
    <EventPublication("VoidFIs", PublicationScope.WorkItem)> Public Event VoidFIs As EventHandler(Of EventArgs)
#End Region

    Sub New(<ServiceDependency()> ByVal service As IClinicServicesDataModuleService)
        _service = service
    End Sub

#Region "Base Class Overrides"
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        ' The WorkItem must hold a ModalWindows workspace of type WindowWorkspace, else the cast
        ' or the next line fails.
        _myWorkSpace = CType(WorkItem.Workspaces("ModalWindows"), WindowWorkspace)
        _myWorkSpace.CanClose = True
        ' Binding comes after the workspace setup, so MyWorkSpace is already set when BindData
        ' runs.
        View.BindData()
    End Sub
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' The order matters: the base closes the view, the view is disposed if it supports it, and the
    ''' presenter disposes itself last, so it must not be used afterwards.
    ''' </summary>
    Public Sub OnCloseView()
        MyBase.CloseView()
        If TypeOf Me.View Is IDisposable Then
            CType(Me.View, IDisposable).Dispose()
        End If
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Ignores the Boolean argument and always closes.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        OnCloseView()
    End Sub


#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns True when the validator reports no result for item; the item is passed ByRef but is
    ''' not reassigned here.
    ''' </summary>
    Friend Function Validate(ByRef item As cFI) As Boolean
        ' Passing True requires the error service to be registered in the WorkItem.
        Dim errorService As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim errors As New ClientList(Of cErrorMessage)
        Dim validationResults As ValidationResults = Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Of cFI)(item)
        Dim errorCount As Byte = 0
        ' Each result is cast to WICValidationResult, and its Message must be a numeric error id,
        ' else the cast or Convert.ToInt32 throws. The loop exits after the first result, so
        ' errorCount is at most 1; three failing rules still show only the first.
        For Each validationResult As WICValidationResult In validationResults
            Dim errorMessage = errorService.GetErrorMessage(Convert.ToInt32(validationResult.Message))
            ' Fills the placeholders in the stored public text with the result's Parameters.
            errorMessage.PublicErrorDc = String.Format(errorMessage.PublicErrorDc, validationResult.Parameters)
            View.SetStatusBarError(errorMessage)
            errorCount += 1
            Exit For
        Next
        ' Clearing with Nothing removes any error left by an earlier failed check.
        If errorCount = 0 Then
            View.SetStatusBarError(Nothing)
        End If

        Return errorCount = 0
    End Function

    ''' <summary>
    ''' Only announces the request through VoidFIs; subscribers do the voiding, and nothing here
    ''' calls Validate first.
    ''' </summary>
    Friend Sub ReturnAndVoidFIs()
        RaiseEvent VoidFIs(Me, New EventArgs)
    End Sub

#End Region

End Class
