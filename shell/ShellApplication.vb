Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.UI

''' <summary>
''' Joins the program: data, root WorkItem, services, sign-in, family, main window and module.
''' Main and the tests start the program through <see cref="Start"/>.
''' </summary>
Public NotInheritable Class ShellApplication

    ''' <summary>
    ''' Only shared members are used, so the private constructor stops instances from being made.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Opens the data, registers the services in a new root WorkItem, signs the staff user in,
    ''' loads the family, creates the main window with its workspaces and loads the module.
    ''' Returns the main window, not yet shown.
    ''' </summary>
    Public Shared Function Start(ByVal settings As ShellSettings) As MainForm
        ' The data is opened before any service is created or called. Both paths go through
        ' FullPath, so relative names resolve against the program's folder.
        Global.TALMEBEX.Services.DataServer.Open(ShellSettings.FullPath(settings.DataFile), ShellSettings.FullPath(settings.WorkingCopy))

        Dim root As New WorkItem()
        ' Every service is registered before the first Get below, so each lookup finds its
        ' service.
        RegisterServices(root)

        ' The registered login service is cast to the concrete LoginService for SignIn and for the
        ' name lookups used in the title. The cast fails if another ILoginService is registered.
        Dim login As Global.TALMEBEX.LoginController.Services.LoginService =
            DirectCast(root.Services.Get(Of Global.TALMEBEX.LoginController.Interface.Services.ILoginService)(True), Global.TALMEBEX.LoginController.Services.LoginService)
        login.SignIn(settings.StaffUser)

        Dim appSettings As CacheManager = CacheFactory.GetCacheManager("AppSettings")
        ' Emptying the cache first means a second Start in the same process, as tests may run,
        ' stores fresh settings instead of meeting the old "Data" entry.
        If appSettings.Contains("Data") Then appSettings.Flush()
        appSettings.Add("Data", New cApplicationSettings With {.MICRPrinter = settings.MICRPrinter})

        ' The family is loaded before the window and the module exist, so the module's views find
        ' it already loaded.
        root.Services.Get(Of Global.TALMEBEX.ClinicServicesDataModule.Interface.Services.IClinicServicesDataModuleService)(True).LoadBenefitFamily(settings.FFFamilyID)

        Dim mainForm As New MainForm(root)
        ' For example, family 42 gives "Food Benefits - name (StaffUser) - Family 42". The name
        ' comes from looking up the signed-in staff id in GetUserNames.
        mainForm.Text = String.Format("Food Benefits - {0} ({1}) - Family {2}", login.GetUserNames()(login.GetStfpID()), settings.StaffUser, settings.FFFamilyID)
        ' The module asks for workspaces by these names. "MainWorkspace" is the panel host, and
        ' "ModalWindows" is a WindowWorkspace owned by the main window.
        root.Workspaces.Add(mainForm.Workspace, "MainWorkspace")
        root.Workspaces.Add(New WindowWorkspace(mainForm), "ModalWindows")
        ' Adding the form to the WorkItem's items lets the event broker wire its publication and
        ' subscription attributes. Without it, neither the menu topics nor the subscribed handlers
        ' would connect.
        root.Items.Add(mainForm)

        ' The module initializer is created in the root WorkItem and loaded last, once services,
        ' the family, the window and the workspaces are all in place.
        root.Items.AddNew(Of Global.TALMEBEX.FoodBenefitsFI.ModuleInitializer)().Load()

        Return mainForm
    End Function

    ''' <summary>
    ''' Registers every service the module asks for, each after the services it depends on.
    ''' </summary>
    Private Shared Sub RegisterServices(ByVal root As WorkItem)
        ' AddNew builds each service at once and injects its dependencies. A service placed before
        ' one it depends on would fail to build, so the order matters; the clinic services data
        ' service comes last.
        With root.Services
            .AddNew(Of Global.TALMEBEX.Infrastructure.Library.EntityTranslators.EntityTranslatorService, Global.TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService)()
            .AddNew(Of Global.TALMEBEX.SystemAdminProxyService.SystemAdminProxyService, Global.TALMEBEX.SystemAdminProxyService.ISystemAdminProxyService)()
            .AddNew(Of Global.TALMEBEX.SystemAdminCSProxyService.SystemAdminClinicService, Global.TALMEBEX.SystemAdminCSProxyService.ISystemAdminClinicService)()
            .AddNew(Of Global.TALMEBEX.VendorManagementProxyService.VendorManagementProxyService, Global.TALMEBEX.VendorManagementProxyService.IVendorManagementProxyService)()
            .AddNew(Of Global.TALMEBEX.CacheConfigController.Services.CacheConfigService, Global.TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService)()
            .AddNew(Of Global.TALMEBEX.CodeController.Services.CodeService, Global.TALMEBEX.CodeController.Interface.Services.ICodeService)()
            .AddNew(Of Global.TALMEBEX.ErrorMessageController.Services.ErrorMessageService, Global.TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)()
            .AddNew(Of Global.TALMEBEX.SystemParameterController.Services.SystemParameterService, Global.TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService)()
            .AddNew(Of Global.TALMEBEX.LoginController.Services.LoginService, Global.TALMEBEX.LoginController.Interface.Services.ILoginService)()
            .AddNew(Of Global.TALMEBEX.UserController.Services.UserService, Global.TALMEBEX.UserController.Interface.Services.IUserService)()
            .AddNew(Of Global.TALMEBEX.LAClinicCountiesController.Services.LocalAgencyService, Global.TALMEBEX.LAClinicCountiesController.Interface.Services.ILocalAgencyService)()
            .AddNew(Of Global.TALMEBEX.FoodRuleController.Services.FoodRuleService, Global.TALMEBEX.FoodRuleController.Interface.Services.IFoodRuleService)()
            .AddNew(Of Global.TALMEBEX.FoodBenefits.Services.FoodBenefitService, Global.TALMEBEX.FoodBenefits.Interface.Services.IFoodBenefitService)()
            .AddNew(Of Global.TALMEBEX.ForwardFacingIDController.Services.ForwardFacingIDService, Global.TALMEBEX.ForwardFacingIDController.Interface.Services.IForwardFacingIDService)()
            .AddNew(Of Global.TALMEBEX.SignatureCaptureController.Services.SignatureCaptureService, Global.TALMEBEX.SignatureCaptureController.Interface.Services.ISignatureCaptureService)()
            .AddNew(Of Global.TALMEBEX.PrintCheckController.Services.PrintCheckService, Global.TALMEBEX.PrintCheckController.Interface.Services.IPrintCheckService)()
            .AddNew(Of Global.TALMEBEX.ClinicServicesDataModule.Services.ClinicServicesDataModuleService, Global.TALMEBEX.ClinicServicesDataModule.Interface.Services.IClinicServicesDataModuleService)()
        End With
    End Sub

End Class
