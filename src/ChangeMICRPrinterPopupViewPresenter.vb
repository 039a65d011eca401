' The presenter reads and writes application settings kept in the "AppSettings" cache under the
' key "Data". OnViewReady loads them into _appSettings and then asks the view to bind. The view
' reads them back through Data. SaveMICRPrinter changes only the MICRPrinter field and writes the
' whole object back under the same key, so the other settings are kept.
Imports TALMEBEX.Infrastructure.Interface
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ApplicationBlocks.Caching

Public Class ChangeMICRPrinterPopupViewPresenter
    Inherits Presenter(Of IChangeMICRPrinterPopupView)
    Private _workitem As WorkItem
    Private _appSettings As cApplicationSettings

    <ServiceDependency()> _
     Public WriteOnly Property RootWorkitem() As WorkItem
        Set(ByVal value As WorkItem)
            _workitem = value
        End Set
    End Property

    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        ' The settings are loaded before BindData runs, because BindData reads them through Data.
        _appSettings = GetAppSettings()
        MyBase.View.BindData()
    End Sub

    Public Sub OnCloseView()
        MyBase.CloseView()
    End Sub

    Public ReadOnly Property Data() As cApplicationSettings
        Get
            Return _appSettings
        End Get
    End Property

    ''' <summary>
    ''' Saves into the settings OnViewReady read, or into new settings when none were cached.
    ''' </summary>
    Public Sub SaveMICRPrinter(ByVal newPrinter As String)
        ' If nothing was cached, a fresh settings object is created, so only MICRPrinter gets a
        ' value.
        If _appSettings Is Nothing Then _appSettings = New cApplicationSettings()
        _appSettings.MICRPrinter = newPrinter

        'Set the  Application Settings values
        Dim appCache As CacheManager
        appCache = CacheFactory.GetCacheManager("AppSettings")

        If (appCache.Contains("Data")) Then
            ' The cache is flushed when "Data" already exists, before the updated settings are
            ' added back under that key.
            appCache.Flush()
        End If
        appCache.Add("Data", _appSettings)
    End Sub

    Public Function GetAppSettings() As cApplicationSettings
        Dim appCache As CacheManager
        appCache = CacheFactory.GetCacheManager("AppSettings")

        ' GetData returns Object, and the result is converted to cApplicationSettings on return.
        Return appCache.GetData("Data")
    End Function
End Class
