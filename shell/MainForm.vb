Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities

''' <summary>
''' The main window: a menu that publishes the navigation and family topics, the content panel of
''' the "MainWorkspace", the food benefit alert panel, the screen messages and a status bar.
''' </summary>
Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Used only by ShowOverAgeAndDeceased, which fetches the clinic services data service from
    ''' this WorkItem each time it runs.
    ''' </summary>
    Private ReadOnly _rootWorkItem As WorkItem
    ''' <summary>
    ''' Built over _pnlContent in the constructor, so every view it shows is docked into the content
    ''' panel. ShellApplication registers it under the name "MainWorkspace".
    ''' </summary>
    Private ReadOnly _workspace As MainWorkspace

    Private ReadOnly _menu As New MenuStrip
    ''' <summary>
    ''' Kept as a field, unlike the other menu items, because ShowOverAgeAndDeceased sets its check
    ''' mark from the service's flag after each toggle.
    ''' </summary>
    Private ReadOnly _mnuOverAgeAndDeceased As New ToolStripMenuItem("Show &Over-Age and Deceased")
    Private ReadOnly _pnlContent As New Panel
    ''' <summary>
    ''' Set up in BuildWindow but added to the window only when OnAddFoodBenefitsAlerts first runs.
    ''' </summary>
    Private ReadOnly _pnlAlerts As New Panel
    Private ReadOnly _txtAlerts As New TextBox
    Private ReadOnly _lstMessages As New ListBox
    Private ReadOnly _stsMain As New StatusStrip
    Private ReadOnly _lblStatus As New ToolStripStatusLabel("Ready")

#Region " Published topics "

    ''' <summary>
    ''' Global scope lets subscribers in any WorkItem receive these topics. Each topic string must
    ''' match the subscriber's exactly, or no one is called.
    ''' </summary>
    <EventPublication("nodeClinicServicesFoodsPaperOnlyFoodBenefits", PublicationScope.Global)>
    Public Event FoodBenefitsSelected As EventHandler(Of System.EventArgs)

    <EventPublication("nodeClinicServicesFoodsPaperOnlyFIHistory", PublicationScope.Global)>
    Public Event FIHistorySelected As EventHandler(Of System.EventArgs)

    <EventPublication("ShowChangeMICRPrinter", PublicationScope.Global)>
    Public Event ChangeMICRPrinterSelected As EventHandler(Of System.EventArgs)

    ''' <summary>
    ''' Carries the name of the area being opened plus True. The open methods raise it before the
    ''' topic that opens the view.
    ''' </summary>
    <EventPublication(ClinicServiceTopics.ChangingCSUIArea, PublicationScope.Global)>
    Public Event ChangingCSUIArea As EventHandler(Of EventArgs(Of String, Boolean))

    <EventPublication(ClinicServiceTopics.Save, PublicationScope.Global)>
    Public Event SaveSelected As EventHandler(Of System.EventArgs)

    <EventPublication(ClinicServiceTopics.RefreshFamily, PublicationScope.Global)>
    Public Event RefreshFamilySelected As EventHandler(Of System.EventArgs)

    <EventPublication(ClinicServiceTopics.ShowOverAgeAndDeceased, PublicationScope.Global)>
    Public Event OverAgeAndDeceasedSelected As EventHandler(Of System.EventArgs)

    <EventPublication(ClinicServiceTopics.CloseYourView, PublicationScope.Global)>
    Public Event CloseYourView As EventHandler(Of EventArgs(Of Boolean))

    <EventPublication(ClinicServiceTopics.CloseYourCSView, PublicationScope.Global)>
    Public Event CloseYourCSView As EventHandler(Of System.EventArgs)

    ''' <summary>The program closes (payload EventArgs(Of Boolean)).</summary>
    <EventPublication("Close", PublicationScope.Global)>
    Public Event Closing As EventHandler(Of EventArgs(Of Boolean))

#End Region

    ''' <summary>
    ''' The field initializers have already created the controls, so the workspace can take
    ''' _pnlContent before BuildWindow docks and names it.
    ''' </summary>
    Public Sub New(ByVal rootWorkItem As WorkItem)
        _rootWorkItem = rootWorkItem
        _workspace = New MainWorkspace(_pnlContent)
        BuildWindow()
    End Sub

    ''' <summary>The workspace registered as "MainWorkspace".</summary>
    Public ReadOnly Property Workspace() As MainWorkspace
        Get
            Return _workspace
        End Get
    End Property

#Region " Menu actions "

    ''' <summary>Leaves the current area and opens the Food Benefits view.</summary>
    Public Sub OpenFoodBenefits()
        ' Messages are cleared first because they belong to the view being left. ChangingCSUIArea
        ' goes out before FoodBenefitsSelected, so subscribers hear of the area change before they
        ' are asked to open the view.
        ClearMessages()
        RaiseEvent ChangingCSUIArea(Me, New EventArgs(Of String, Boolean)("Food Benefits", True))
        RaiseEvent FoodBenefitsSelected(Me, System.EventArgs.Empty)
    End Sub

    ''' <summary>Leaves the current area and opens the FI History view.</summary>
    Public Sub OpenFIHistory()
        ClearMessages()
        RaiseEvent ChangingCSUIArea(Me, New EventArgs(Of String, Boolean)("FI History", True))
        RaiseEvent FIHistorySelected(Me, System.EventArgs.Empty)
    End Sub

    Public Sub ChangeMICRPrinter()
        RaiseEvent ChangeMICRPrinterSelected(Me, System.EventArgs.Empty)
    End Sub

    Public Sub SaveFamily()
        RaiseEvent SaveSelected(Me, System.EventArgs.Empty)
    End Sub

    Public Sub RefreshFamily()
        RaiseEvent RefreshFamilySelected(Me, System.EventArgs.Empty)
    End Sub

    ''' <summary>Switches the over-age and deceased participants on or off, then tells the views.</summary>
    Public Sub ShowOverAgeAndDeceased()
        ' With True, a missing service raises an exception rather than returning Nothing. When the
        ' action runs from the menu, RunMenu shows that exception in a box.
        Dim service As IClinicServicesDataModuleService = _rootWorkItem.Services.Get(Of IClinicServicesDataModuleService)(True)
        ' The flag lives in the shared service, not in the form, so views read the same value. For
        ' example, False becomes True, the item is checked, and then the topic tells the views.
        service.ShowingOverAgeAndDeceased = Not service.ShowingOverAgeAndDeceased
        _mnuOverAgeAndDeceased.Checked = service.ShowingOverAgeAndDeceased
        RaiseEvent OverAgeAndDeceasedSelected(Me, System.EventArgs.Empty)
    End Sub

    ''' <summary>Tells the view's presenter to close, then takes the view out of the window.</summary>
    Public Sub CloseView()
        ' Presenters are told to close, first with True and then through the CS topic, before the
        ' workspace removes and disposes the view. When no view is active, only the topics go out
        ' and the messages are cleared.
        RaiseEvent CloseYourView(Me, New EventArgs(Of Boolean)(True))
        RaiseEvent CloseYourCSView(Me, System.EventArgs.Empty)
        If _workspace.ActiveView IsNot Nothing Then _workspace.Close(_workspace.ActiveView)
        ClearMessages()
    End Sub

    ''' <summary>The screen messages belong to the view that leaves.</summary>
    Private Sub ClearMessages()
        _lstMessages.Items.Clear()
        _lstMessages.Visible = False
    End Sub

#End Region

#Region " Subscribed topics "

    ''' <summary>
    ''' UserInterface moves the call onto the window's thread, so a publisher on another thread may
    ''' publish. Refresh repaints the status bar at once instead of waiting for the next paint.
    ''' </summary>
    <EventSubscription(ClinicServiceTopics.DisplayStatus, Thread:=ThreadOption.UserInterface)>
    Public Sub OnDisplayStatus(ByVal sender As Object, ByVal e As EventArgs(Of String))
        _lblStatus.Text = e.Data
        _stsMain.Refresh()
    End Sub

    ''' <summary>Shows the screen messages; an empty list clears them.</summary>
    <EventSubscription(ClinicServiceTopics.SystemMessages, Thread:=ThreadOption.UserInterface)>
    Public Sub OnSystemMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        ' Clearing first makes each publication replace the list instead of adding to it. A
        ' Nothing or empty list leaves the box empty and hidden.
        _lstMessages.Items.Clear()
        If e.Data IsNot Nothing Then
            For Each message As cErrorMessage In e.Data
                ' Each message becomes one line: the code, a space, then the description.
                _lstMessages.Items.Add(message.PublicErrorCd.ToString() & " " & message.PublicErrorDc)
            Next
        End If
        ' For example, two messages give two lines and a visible box; a later empty list hides the
        ' box again.
        _lstMessages.Visible = _lstMessages.Items.Count > 0
    End Sub

    ''' <summary>A failed save is shown in a box: the screen messages are replaced by the next validation.</summary>
    <EventSubscription(ClinicServiceTopics.SaveMessageAlert, Thread:=ThreadOption.UserInterface)>
    Public Sub OnSaveMessageAlert(ByVal sender As Object, ByVal e As EventArgs(Of String))
        ' The box belongs to this window and blocks until OK is pressed. The screen messages are
        ' left untouched.
        MessageBox.Show(Me, e.Data, "Save Family", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    <EventSubscription(ClinicServiceTopics.AddFoodBenefitsAlerts, Thread:=ThreadOption.UserInterface)>
    Public Sub OnAddFoodBenefitsAlerts(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Contains test makes repeated calls harmless. The panel is added hidden and is shown
        ' only by the show and bring-to-front topics.
        If Not Controls.Contains(_pnlAlerts) Then
            _pnlAlerts.Visible = False
            Controls.Add(_pnlAlerts)
            ' Docked after the menu, status bar and messages, before the content panel.
            Controls.SetChildIndex(_pnlAlerts, 1)
        End If
    End Sub

    <EventSubscription(ClinicServiceTopics.ClearFoodBenefitsAlerts, Thread:=ThreadOption.UserInterface)>
    Public Sub OnClearFoodBenefitsAlerts(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The text is cleared along with hiding the panel, so OnBringToFrontFoodBenefitsAlerts
        ' finds it empty and does not show stale alerts.
        _txtAlerts.Clear()
        _pnlAlerts.Visible = False
    End Sub

    ''' <summary>Lists the alerts (each title over its text) and shows the panel.</summary>
    <EventSubscription(ClinicServiceTopics.ShowFoodBenefitsAlerts, Thread:=ThreadOption.UserInterface)>
    Public Sub OnShowFoodBenefitsAlerts(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of Alert)))
        ' This makes sure the panel is in the window even if the add topic was never published.
        OnAddFoodBenefitsAlerts(sender, e)
        Dim lines As New System.Text.StringBuilder
        If e.Data IsNot Nothing Then
            For Each item As Alert In e.Data
                ' Each alert gives three lines: its title, its text and a blank line. Two alerts
                ' give six lines.
                lines.AppendLine(item.Title).AppendLine(item.Alert).AppendLine()
            Next
        End If
        ' A Nothing or empty list still shows the panel, with an empty box.
        _txtAlerts.Text = lines.ToString()
        _pnlAlerts.Visible = True
    End Sub

    <EventSubscription(ClinicServiceTopics.HideFoodBenefitsAlerts, Thread:=ThreadOption.UserInterface)>
    Public Sub OnHideFoodBenefitsAlerts(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hiding keeps the text, unlike clearing, so a later bring-to-front can show the same
        ' alerts again.
        _pnlAlerts.Visible = False
    End Sub

    <EventSubscription(ClinicServiceTopics.BringToFrontFoodBenefitsAlerts, Thread:=ThreadOption.UserInterface)>
    Public Sub OnBringToFrontFoodBenefitsAlerts(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With no alert text, the panel is left as it is.
        If _txtAlerts.TextLength = 0 Then Return
        _pnlAlerts.Visible = True
        ' Putting the caret at the start and scrolling to it brings the first alert into view.
        _txtAlerts.Select(0, 0)
        _txtAlerts.ScrollToCaret()
    End Sub

#End Region

#Region " Window "

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' The Closing topic goes out before the base class raises FormClosing, so global
        ' subscribers hear of it before FormClosing handlers run.
        RaiseEvent Closing(Me, New EventArgs(Of Boolean)(True))
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub BuildWindow()
        Text = "Food Benefits"
        ' Room for the whole Food Benefits view (about 933 px wide under Mono) beside the 330 px alerts panel.
        ClientSize = New Size(1270, 640)
        StartPosition = FormStartPosition.CenterScreen

        Dim mnuFamily As New ToolStripMenuItem("&Family")
        ' Ctrl+S saves and F5 refreshes, through the same RunMenu path as a click.
        mnuFamily.DropDownItems.Add(NewMenuItem("&Save", AddressOf SaveFamily, Keys.Control Or Keys.S))
        mnuFamily.DropDownItems.Add(NewMenuItem("&Refresh Family", AddressOf RefreshFamily, Keys.F5))
        ' Wired by hand because this item is a field and not built by NewMenuItem. It still goes
        ' through RunMenu, so an error shows in a box.
        AddHandler _mnuOverAgeAndDeceased.Click, Sub() RunMenu(AddressOf ShowOverAgeAndDeceased)
        mnuFamily.DropDownItems.Add(_mnuOverAgeAndDeceased)

        Dim mnuFoods As New ToolStripMenuItem("F&oods")
        mnuFoods.DropDownItems.Add(NewMenuItem("Food &Benefits", AddressOf OpenFoodBenefits, Keys.None))
        mnuFoods.DropDownItems.Add(NewMenuItem("FI &History", AddressOf OpenFIHistory, Keys.None))
        mnuFoods.DropDownItems.Add(NewMenuItem("&Close View", AddressOf CloseView, Keys.None))

        Dim mnuTools As New ToolStripMenuItem("&Tools")
        mnuTools.DropDownItems.Add(NewMenuItem("Change &MICR Printer", AddressOf ChangeMICRPrinter, Keys.None))

        _menu.Name = "menuMain"
        _menu.Items.AddRange(New ToolStripItem() {mnuFamily, mnuFoods, mnuTools})

        _pnlContent.Name = "pnlContent"
        _pnlContent.Dock = DockStyle.Fill

        ' The label's bold font is derived from the form's font. Because the label is added to the
        ' panel after the text box, it docks first and takes the top 22 pixels, and the text box
        ' fills the rest.
        Dim lblAlerts As New Label With {.Text = "Food Benefit Alerts", .Dock = DockStyle.Top, .Height = 22,
                                        .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font(Font, FontStyle.Bold)}
        _txtAlerts.Name = "txtAlerts"
        _txtAlerts.Dock = DockStyle.Fill
        _txtAlerts.Multiline = True
        _txtAlerts.ReadOnly = True
        _txtAlerts.WordWrap = True
        _txtAlerts.ScrollBars = ScrollBars.Vertical
        _txtAlerts.BackColor = SystemColors.Window
        _pnlAlerts.Name = "pnlAlerts"
        ' Docked right at 330 pixels wide, so the content panel fills whatever is left to its
        ' left.
        _pnlAlerts.Dock = DockStyle.Right
        _pnlAlerts.Width = 330
        _pnlAlerts.Controls.Add(_txtAlerts)
        _pnlAlerts.Controls.Add(lblAlerts)

        _lstMessages.Name = "lstMessages"
        _lstMessages.Dock = DockStyle.Bottom
        _lstMessages.Height = 60
        _lstMessages.ForeColor = Color.DarkRed
        ' Starts hidden; OnSystemMessages shows it only when it has at least one line.
        _lstMessages.Visible = False

        _stsMain.Name = "stsMain"
        _lblStatus.Name = "lblStatus"
        _stsMain.Items.Add(_lblStatus)

        ' Docking runs from the last control added to the first, so the content panel fills what is left.
        Controls.Add(_pnlContent)
        Controls.Add(_lstMessages)
        Controls.Add(_stsMain)
        Controls.Add(_menu)
        ' Makes this strip the form's main menu.
        MainMenuStrip = _menu
    End Sub

    Private Function NewMenuItem(ByVal text As String, ByVal action As Action, ByVal shortcut As Keys) As ToolStripMenuItem
        Dim item As New ToolStripMenuItem(text)
        ' Keys.None stands for no shortcut, so ShortcutKeys is set only when a real key is given.
        If shortcut <> Keys.None Then item.ShortcutKeys = shortcut
        ' The lambda captures this item's action, so each click runs its own action through
        ' RunMenu.
        AddHandler item.Click, Sub() RunMenu(action)
        Return item
    End Function

    ''' <summary>
    ''' Runs a menu action; an error is shown in a message box and the program goes on.
    ''' </summary>
    Private Sub RunMenu(ByVal action As Action)
        Try
            action()
        Catch ex As Exception
            ' GetBaseException gives the innermost exception, so the box shows the underlying
            ' message rather than a wrapper's. The window title is used as the caption.
            MessageBox.Show(Me, ex.GetBaseException().Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
