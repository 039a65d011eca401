' Backs a popup that shows the details of one FI record. The framework injects services through
' the ServiceDependency properties and the constructor. OnViewReady then fetches the vendor proxy
' from the root work item and has the view bind its data. While binding, the view can call the
' Friend helpers to turn IDs and codes into display text and to fetch vendor details. RootWorkItem
' must be injected before OnViewReady runs, and GetFiVendor needs OnViewReady to have run first,
' because that is where the vendor proxy is set.
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.UserController.Interface.Services
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.WinForms
Imports TALMEBEX.Infrastructure.Interface
Imports Microsoft.Practices.CompositeUI.Commands
Imports TALMEBEX.VendorManagementProxyService

''' <summary>
''' The generic Presenter base supplies View, CloseView and Dispose, which the close path below
''' relies on.
''' </summary>
Public Class FIDetailPopupPresenter
    Inherits Presenter(Of IFIDetailPopup)

#Region "Private Variables"

    Private _fi As cFI
    Private _service As IClinicServicesDataModuleService
    Private _localAgencyService As ILocalAgencyService
    Private _userService As IUserService
    Private _codeService As ICodeService
    Private _systemParmService As TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService
    Private _vendorManagementService As IVendorManagementProxyService
    Private _workitem As WorkItem
    Private _translator As IEntityTranslatorService

#End Region

#Region "Properties"

    Friend Property FI() As cFI
        Get
            Return _fi
        End Get
        Set(ByVal value As cFI)
            _fi = value
        End Set
    End Property

    ''' <summary>
    ''' Reads from the data module service on every access rather than keeping its own copy, so it
    ''' always shows the service's current benefit family.
    ''' </summary>
    Friend ReadOnly Property CurrentBenefitFamily() As cBenefitFamily
        Get
            Return _service.BenefitFamily
        End Get
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property LocalAgencyService() As ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _localAgencyService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property UserService() As IUserService
        Set(ByVal value As IUserService)
            _userService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property RootWorkItem() As WorkItem
        Set(ByVal value As WorkItem)
            _workitem = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property SystemParmService() As TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService
        Set(ByVal value As TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService)
            _systemParmService = value
        End Set
    End Property

    Friend ReadOnly Property EndorserLabel() As String
        Get
            ' Looks up the system parameter on every read and returns its character value as the
            ' label text.
            Return _systemParmService.GetSystemParameter("ClinicServices.HeadofHouseholdLabelToUse").CharacterValue
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The data module service and translator come in through constructor injection, so they are
    ''' set before any property-injected service is used.
    ''' </summary>
    Public Sub New(<ServiceDependency()> ByVal service As IClinicServicesDataModuleService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        _service = service
        _translator = translator
    End Sub

#End Region

#Region "Overrides"

    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        ' The vendor proxy is resolved here rather than injected, so GetFiVendor fails if it is
        ' called before the view is ready. The True argument makes the work item require that the
        ' service exists.
        _vendorManagementService = _workitem.Services.Get(Of IVendorManagementProxyService)(True)
        View.BindData()
    End Sub

#End Region

#Region "Public Subs"

    ''' <summary>
    ''' Closes the view, disposes the view only if it implements IDisposable, and then disposes the
    ''' presenter itself, in that order.
    ''' </summary>
    Public Sub OnCloseView()
        CloseView()
        If TypeOf (View) Is IDisposable Then
            DirectCast(View, IDisposable).Dispose()
        End If
        Dispose()
    End Sub

#End Region

#Region "Private Subs"

    ''' <summary>
    ''' Discards the Boolean event payload and always closes.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        OnCloseView()
    End Sub

#End Region

#Region "Friend Functions"

    Friend Function MyLocalAgencyClinic(ByVal id As Guid) As String
        Return _localAgencyService.GetClinicIDLAIDClinicName(id)
    End Function

    ''' <summary>
    ''' In VB, a Nothing string compares equal to String.Empty, so both Nothing and "" return an
    ''' empty description without calling the code service.
    ''' </summary>
    Friend Function MyCodeDescription(ByVal codeType As Integer, ByVal code As String) As String
        Dim codeDescription As String = String.Empty
        If code <> String.Empty Then
            If code.Length > 0 Then
                codeDescription = _codeService.GetCodeDescription(codeType, code)
            End If
        End If
        Return codeDescription
    End Function

    Friend Function GetUserID(ByVal id As Guid) As String
        ' Returns only the UserID field of the user record that the staff person ID maps to.
        Return _userService.GetUserNameByStaffPersonID(id).UserID
    End Function


    ''' <summary>
    ''' Returns an empty list if there is no dataset, no FIList, a failed translation or no FIs.
    ''' Otherwise it returns the vendor info of the first FI only, so for a dataset holding two FIs
    ''' you get the first FI's vendor list.
    ''' </summary>
    Friend Function GetFiVendor(ByVal fINumber As Integer) As ClientList(Of [Interface].BusinessEntities.cFIVendorInfo)
        Dim fiVendorList As ClientList(Of [Interface].BusinessEntities.cFIVendorInfo) = New ClientList(Of [Interface].BusinessEntities.cFIVendorInfo)
        Dim fiDatasetEntity As TALMEBEX.Services.VendorManagement.BusinessObjects.FIDatasetEntity = _vendorManagementService.GetFI(fINumber)

        If Not fiDatasetEntity Is Nothing Then
            If Not fiDatasetEntity.FIList Is Nothing Then

                ' Converts the proxy's dataset entity into this module's cFIDatasetEntity so
                ' callers never handle proxy types.
                Dim fiDatasetFoodBenefits As [Interface].BusinessEntities.cFIDatasetEntity = _translator.Translate(Of TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities.cFIDatasetEntity)(fiDatasetEntity)
                If Not fiDatasetFoodBenefits Is Nothing Then
                    If fiDatasetFoodBenefits.cFIList.Count > 0 Then
                        fiVendorList = fiDatasetFoodBenefits.cFIList.Item(0).cFIVendorInfoList
                    End If
                End If
            End If
        End If
        Return fiVendorList
    End Function
#End Region

End Class
