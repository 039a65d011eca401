Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services

Namespace CSViewModule

    ''' <summary>
    ''' Base of the clinic services presenters. It answers the shell's save, refresh, area change
    ''' and close topics through overridable members, saves the loaded family, checks the signed-in
    ''' user's rights, and reaches the shell's status bar, alert panel and message area through
    ''' Global event topics (see <see cref="ClinicServiceTopics"/>).
    ''' </summary>
    Public MustInherit Class ClinicServicePresenter(Of TView)
        Inherits Presenter(Of TView)

        Private _lockCount As Integer = 0
        Private _closed As Boolean = False

#Region " Events "

        <EventPublication(ClinicServiceTopics.SaveMessageAlert, PublicationScope.Global)>
        Public Event SaveMessageAlert As EventHandler(Of EventArgs(Of String))

        <EventPublication(ClinicServiceTopics.DisplayStatus, PublicationScope.Global)>
        Public Event StatusTextChanged As EventHandler(Of EventArgs(Of String))

        <EventPublication(ClinicServiceTopics.SystemMessages, PublicationScope.Global)>
        Public Event SystemMessagesSent As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

        <EventPublication(ClinicServiceTopics.AddFoodBenefitsAlerts, PublicationScope.Global)>
        Public Event FoodBenefitsAlertsAdded As EventHandler(Of System.EventArgs)

        <EventPublication(ClinicServiceTopics.ClearFoodBenefitsAlerts, PublicationScope.Global)>
        Public Event FoodBenefitsAlertsCleared As EventHandler(Of System.EventArgs)

        <EventPublication(ClinicServiceTopics.ShowFoodBenefitsAlerts, PublicationScope.Global)>
        Public Event FoodBenefitsAlertsShown As EventHandler(Of EventArgs(Of ClientList(Of Alert)))

        <EventPublication(ClinicServiceTopics.HideFoodBenefitsAlerts, PublicationScope.Global)>
        Public Event FoodBenefitsAlertsHidden As EventHandler(Of System.EventArgs)

#End Region

#Region " Shell topics "

        ''' <summary>
        ''' The shell's area change: the presenter gives up its view.
        ''' </summary>
        <EventSubscription(ClinicServiceTopics.ChangingCSUIArea, Thread:=ThreadOption.UserInterface)>
        Public Sub ChangingCSUIAreaRequested(ByVal sender As Object, ByVal e As EventArgs(Of String, Boolean))
            OnChangingCSUIArea(sender, e)
        End Sub

        ''' <summary>
        ''' The shell's Save menu.
        ''' </summary>
        <EventSubscription(ClinicServiceTopics.Save, Thread:=ThreadOption.UserInterface)>
        Public Sub SaveRequested(ByVal sender As Object, ByVal e As System.EventArgs)
            Save()
        End Sub

        ''' <summary>
        ''' The shell's Refresh Family menu: the family is loaded again from the server, then the
        ''' presenter shows it (<see cref="OnRefreshFamily"/>).
        ''' </summary>
        <EventSubscription(ClinicServiceTopics.RefreshFamily, Thread:=ThreadOption.UserInterface)>
        Public Sub RefreshFamilyRequested(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim service As IClinicServicesDataModuleService = DataModuleService
            If service.BenefitFamily IsNot Nothing Then
                service.LoadBenefitFamily(service.BenefitFamily.FFFamilyID)
            End If
            OnRefreshFamily()
        End Sub

        ''' <summary>
        ''' The shell's Close View menu.
        ''' </summary>
        <EventSubscription(ClinicServiceTopics.CloseYourCSView, Thread:=ThreadOption.UserInterface)>
        Public Sub CloseCSViewRequested(ByVal sender As Object, ByVal e As System.EventArgs)
            OnCloseView()
        End Sub

#End Region

#Region " Overridables "

        ''' <summary>
        ''' The user leaves this area for the area e.Data1; when e.Data2 is True the view closes.
        ''' </summary>
        Public Overridable Sub OnChangingCSUIArea(ByVal sender As Object, ByVal e As EventArgs(Of String, Boolean))
            If e.Data2 Then OnCloseView()
        End Sub

        ''' <summary>
        ''' Closes the view: <see cref="PrepareToClose"/>, then the view closes and the presenter
        ''' leaves its WorkItem, so it hears no more topics.
        ''' </summary>
        Public Overridable Sub OnCloseView()
            If _closed Then Return
            _closed = True
            PrepareToClose()
            CloseView()
            Dispose()
        End Sub

        ''' <summary>
        ''' Saves the loaded family; True when it was saved.
        ''' </summary>
        Protected Overridable Function Save() As Boolean
            Return SaveBenefitFamily()
        End Function

        ''' <summary>
        ''' Shows the family just reloaded from the server. By default the view is readied again.
        ''' </summary>
        Protected Overridable Sub OnRefreshFamily()
            OnViewReady()
        End Sub

        ''' <summary>
        ''' Called before the view closes; derived presenters release what the view holds.
        ''' </summary>
        Protected Overridable Sub PrepareToClose()
        End Sub

#End Region

#Region " Family "

        ''' <summary>
        ''' Saves the data module's family to the server. On failure the server's message is
        ''' published on "ClinicServicesSaveMessageAlert" before this returns False.
        ''' </summary>
        Protected Function SaveBenefitFamily() As Boolean
            Dim errorMessage As String = String.Empty
            Dim saved As Boolean
            Try
                saved = DataModuleService.SaveBenefitFamily(errorMessage)
            Catch ex As Exception
                saved = False
                errorMessage = ex.Message
            End Try
            If Not saved Then
                RaiseEvent SaveMessageAlert(Me, New EventArgs(Of String)(errorMessage))
            End If
            Return saved
        End Function

        Private ReadOnly Property DataModuleService() As IClinicServicesDataModuleService
            Get
                Return WorkItem.Services.Get(Of IClinicServicesDataModuleService)(True)
            End Get
        End Property

#End Region

#Region " Shell display "

        Protected Sub DisplayStatus(ByVal text As String)
            RaiseEvent StatusTextChanged(Me, New EventArgs(Of String)(text))
        End Sub

        ''' <summary>
        ''' Shows the messages on the screen; an empty list clears them.
        ''' </summary>
        Protected Sub SendSystemMessages(ByVal messages As ClientList(Of cErrorMessage))
            RaiseEvent SystemMessagesSent(Me, New EventArgs(Of ClientList(Of cErrorMessage))(messages))
        End Sub

        Protected Sub AddFoodBenefitsAlerts()
            RaiseEvent FoodBenefitsAlertsAdded(Me, System.EventArgs.Empty)
        End Sub

        Protected Sub ClearFoodBenefitsAlerts()
            RaiseEvent FoodBenefitsAlertsCleared(Me, System.EventArgs.Empty)
        End Sub

        Protected Sub ShowFoodBenefitsAlerts(ByVal alerts As ClientList(Of Alert))
            RaiseEvent FoodBenefitsAlertsShown(Me, New EventArgs(Of ClientList(Of Alert))(alerts))
        End Sub

        Protected Sub HideFoodBenefitAlerts()
            RaiseEvent FoodBenefitsAlertsHidden(Me, System.EventArgs.Empty)
        End Sub

#End Region

#Region " Mouse lock "

        ''' <summary>
        ''' Shows the wait cursor. Calls nest: the cursor returns after as many UnLockMouse calls.
        ''' </summary>
        Protected Sub LockMouse()
            _lockCount += 1
            If _lockCount = 1 Then ShowWaitCursor(True)
        End Sub

        Protected Sub UnLockMouse()
            If _lockCount = 0 Then Return
            _lockCount -= 1
            If _lockCount = 0 Then ShowWaitCursor(False)
        End Sub

        ''' <summary>
        ''' Gives the normal cursor back for a while (e.g. for the signature pad) without ending the lock.
        ''' </summary>
        Protected Sub TempUnLockMouse()
            ShowWaitCursor(False)
        End Sub

        ''' <summary>
        ''' Ends <see cref="TempUnLockMouse"/>: the wait cursor returns if the mouse is still locked.
        ''' </summary>
        Protected Sub TempReLockMouse()
            If _lockCount > 0 Then ShowWaitCursor(True)
        End Sub

        Private Shared Sub ShowWaitCursor(ByVal wait As Boolean)
            Application.UseWaitCursor = wait
            Cursor.Current = If(wait, Cursors.WaitCursor, Cursors.Default)
        End Sub

#End Region

#Region " Security "

        ''' <summary>
        ''' The signed-in user's rights on the unit; Nothing when the user has no entry for it.
        ''' </summary>
        Protected Function GetAccess(ByVal unitName As String) As IUnitAccess
            Return WorkItem.Services.Get(Of ILoginService)(True).GetUnitAccess(unitName)
        End Function

        ''' <summary>
        ''' Authorized when the user may edit in the unit.
        ''' </summary>
        Protected Function GetUpdatePermissionLevel(ByVal unitName As String) As Level
            Dim access As IUnitAccess = GetAccess(unitName)
            Return If(access IsNot Nothing AndAlso access.CanEdit, Level.Authorized, Level.UnAuthorized)
        End Function

        ''' <summary>
        ''' Authorized when the user may execute the unit.
        ''' </summary>
        Protected Function GetExecutePermissionLevel(ByVal unitName As String) As Level
            Dim access As IUnitAccess = GetAccess(unitName)
            Return If(access IsNot Nothing AndAlso access.CanExecute, Level.Authorized, Level.UnAuthorized)
        End Function

#End Region

    End Class

End Namespace
