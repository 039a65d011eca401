Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.Infrastructure.Interface.WICExtensions

''' <summary>
''' View to display FI information and support entry for new issuances
''' </summary>
<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Public Class FoodBenefitsFIView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Form
    Implements IFoodBenefitsFIView

#Region "Variables"
    ''' <summary>Three spaces (used when Participant Level selected from Expand to Field drop-Down Box)</summary>
    Const THREE_SPACES As String = "   "

    ''' <summary>One of the levels of information that populates the tree view</summary>
    Private Enum FILevelToSee As Integer
        ''' <summary>
        ''' These values are the Category numbers used by the tree groups and CategoricalNodes, and
        ''' they form the codes in the expand combo.
        ''' </summary>
        ISSUANCE = 1
        PARTICIPANT = 2
        PACKAGE = 3
        FI = 4
        FOOD_ITEMS = 5
    End Enum

    ''' <summary>The presenter that works with this view</summary>
    Private _presenter As FoodBenefitsFIViewPresenter = Nothing

    ''' <summary>FI to view in popup</summary>
    Private _fiToPopup As cFI

    ''' <summary>Participant to view in popup</summary>
    Private _partToPopup As cParticipant

    ''' <summary>Flag indicating whether treeview nodes checked or selected should be ignored by the methods </summary>
    ''' <remarks>Set to True to cause treeview events to be canceled, set to False to cause treeview events to be processed normally</remarks>
    Private _autoSelectedTreeNodes As Boolean = False

    ''' <summary>
    ''' In the prorated/override situation, indicates the most recent selection for proration/override 
    ''' on the screen.  This is true when Override was selected - the food benefit levels in the treeview
    ''' were left at their current prorated levels instead of being set to the override values - and has not
    ''' yet been changed.
    ''' </summary>
    ''' <remarks></remarks>
    Private _currentViewProrated As Boolean

    ''' <summary>True when Print FI functions are allowed, false when disabled by security or a lack of printers</summary>
    Private _printAccessible As Boolean

    ''' <summary>True when enabled (by Security and the existence of reprintables), false when disabled by security or a lack of reprintables</summary>
    Private _reprintAccessible As Boolean

    ''' <summary>True when enabled (by Security and the existence of voidables), false when disabled by security or a lack of voidables</summary>
    Private _voidAccessible As Boolean

    ''' <summary>True when enabled (by Security and the existence of nonvoided, nonnew FIs), false when disabled by security or a lack of nonvoided, nonnew FIs</summary>
    Private _mailedAccessible As Boolean

    ''' <summary>True when add is allowed for Food Package Security</summary>
    Private _changePkgAccessible As Boolean

    ''' <summary>Flag indicating whether the form is in the OnLoad event</summary>
    Private _loading As Boolean = False

#End Region

#Region "New"

    ''' <summary>
    ''' Initialize the components
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TopLevel = False

    End Sub

#End Region

#Region "Presenter"

    ''' <summary>
    ''' Create the object builder and initialize the presenter
    ''' </summary>
    ''' <remarks></remarks>
    <Microsoft.Practices.ObjectBuilder.CreateNew()> _
    Public WriteOnly Property Presenter() As FoodBenefitsFIViewPresenter
        Set(ByVal value As FoodBenefitsFIViewPresenter)
            ' ObjectBuilder sets this through CreateNew. The presenter gets a reference back to
            ' this view.
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' Returns True if issuance currently being viewed is prorated, False otherwise.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Friend ReadOnly Property Prorated() As Boolean Implements IFoodBenefitsFIView.Prorated
        Get
            'Returns True if prorated, False otherwise.
            Prorated = False
            ' The result is True only when proration is allowed and either no override is in force
            ' or the last choice left the tree at prorated levels. For example, with allowed
            ' "YES", override "YES" and _currentViewProrated False, it returns False.
            If _presenter.FIProrateAllowed.IsEqual("YES") Then
                If Not _presenter.FIProrateOverride.IsEqual("YES") OrElse _currentViewProrated Then
                    Prorated = True
                End If
            End If
        End Get
    End Property
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Returns True if the override button is checked, False otherwise.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property SelectedOverride() As Boolean Implements IFoodBenefitsFIView.SelectedOverride
        Get
            Return rdoOverrideProration.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns True if the original button is checked, False otherwise.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property SelectedOriginal() As Boolean Implements IFoodBenefitsFIView.SelectedOriginal
        Get
            Return rdbOriginal.Checked
        End Get
    End Property

#End Region

#Region "OnLoad, OnShown: The Old Fashioned Way!"

    ''' <summary>
    ''' Set up the screen for the first time
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' While _loading is True the CheckedChanged handlers skip LoadFIView. So the radio
        ' defaults set in FormatInitialView do not reload the tree before OnViewReady has run.
        _loading = True

        InitializeTreeview()

        FormatInitialView()

        _presenter.OnViewReady()

        ' The base OnLoad raises the Load event, so Load handlers run only after the presenter has
        ' prepared the view.
        MyBase.OnLoad(e)

        _loading = False

    End Sub

    ''' <summary>
    ''' If the screen is being recycled, finish updating the screen after each show.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)

        ' This name is the key passed to SetSecurity.
        ViewName = "FD Food Benefits"

        'Set the security for the view
        Dim _unitSecurityList As IUnitAccess = _presenter.SetSecurity(ViewName)

        ' With no security entry, the user gets no add, edit or delete rights.
        If Not _unitSecurityList Is Nothing Then
            _canAdd = _unitSecurityList.CanAdd
            _canEdit = _unitSecurityList.CanEdit
            _canDelete = _unitSecurityList.CanDelete
        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False
        End If

        ' All four FI actions start from edit rights alone. SetupStandardView then narrows each
        ' one by what the tree actually contains.
        _printAccessible = _canEdit
        _reprintAccessible = _canEdit
        _voidAccessible = _canEdit
        _mailedAccessible = _canEdit

        'Check whether the user may add food packages
        Dim _pkgAccessItem As IUnitAccess = _presenter.SetSecurity("FD Food Package")
        ' Adding food packages is governed by the "FD Food Package" security entry, not this
        ' view's.
        _changePkgAccessible = _pkgAccessItem IsNot Nothing AndAlso _pkgAccessItem.CanAdd


        SetupStandardView()

        'Finally, set focus on the treeview
        treFI.Focus()

        ' Clears the flag left True by SelectNewFI inside SetupStandardView.
        _autoSelectedTreeNodes = False

    End Sub

#End Region

#Region "UI Initialization"

    ''' <summary>
    ''' Bind the code lists to the combo boxes on the view
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BindData() Implements IFoodBenefitsFIView.BindData
        Dim _NewButtonMode As System.Nullable(Of Boolean)
        Dim _IsOverrideAvailable As System.Nullable(Of Boolean)

        chkMailed.Selected = _NewButtonMode
        rdoOverrideProration.Selected = _IsOverrideAvailable

        cboReason.DataBindings.Clear()
        cboReason.ValueMember = "AssignedCd"
        cboReason.DisplayMember = "LongDc"
        cboReason.MyList = _presenter.MailReasonCodes
        cboReason.MyActiveList = _presenter.ActiveMailReasonCodes

        cboExpandToSee.DataBindings.Clear()
        cboExpandToSee.ValueMember = "AssignedCd"
        cboExpandToSee.DisplayMember = "LongDc"
        cboExpandToSee.MyList = _presenter.FILevelToSeeCodes
        cboExpandToSee.MyActiveList = _presenter.ActiveFILevelToSeeCodes

        cboOverrideReason.DataBindings.Clear()
        cboOverrideReason.ValueMember = "AssignedCd"
        cboOverrideReason.DisplayMember = "LongDc"
        cboOverrideReason.MyList = _presenter.ProrationOverrideReasonCodes
        cboOverrideReason.MyActiveList = _presenter.ActiveProrationOverrideReasonCodes

        cboOriginalReason.DataBindings.Clear()
        cboOriginalReason.ValueMember = "AssignedCd"
        cboOriginalReason.DisplayMember = "LongDc"
        ' The original reason list uses the same proration override reason codes as the override
        ' list.
        cboOriginalReason.MyList = _presenter.ProrationOverrideReasonCodes
        cboOriginalReason.MyActiveList = _presenter.ActiveProrationOverrideReasonCodes

    End Sub


#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Set focus to the text box located directly below the ok button
    ''' </summary>
    ''' <remarks>In .net, the first focusable control on the form get focus. We always want the left-
    ''' most control on the toolstrip to receive focus and we can do that by making sure something else
    ''' has focus when ever we allow the toolstrip to get focus. The text box that sits below the ok 
    ''' button is not viewable on the screen due to its position. </remarks>
    Public Sub SetFocus() Implements IFoodBenefitsFIView.SetFocus
        txtFocus.Focus()
    End Sub

#End Region

#Region "IFoodBenefitsFIView Methods"
    Private Sub SetupStandardView() Implements IFoodBenefitsFIView.SetupStandardView
        'Enable or disable the printing options
        llblReprint.Enabled = _reprintAccessible AndAlso TestReprintableFIsEnabled()
        llblVoid.Enabled = _voidAccessible AndAlso TestVoidableFIsEnabled()
        llblUpdateMailed.Enabled = _mailedAccessible AndAlso TestMailStatusFIsEnabled()

        SelectNewFI()

        'Disable the New Issuance option group box if the user cannot edit
        If grpNewIssuance.Visible AndAlso Not _canEdit Then
            grpNewIssuance.Enabled = False
        End If

        'Expand treeview
        If treFI.TopNode IsNot Nothing Then
            ' Scrolls so the first root node is in view.
            treFI.Nodes(0).EnsureVisible()
            treFI.Refresh()
        End If

        'Disable printing functionality if user cannot print or reprint or void
        Dim _unitSecurityList As IUnitAccess = _presenter.SetSecurity("FD Issue Benefits")
        ' Print, reprint and void are turned off when the user can edit but lacks execute rights
        ' on "FD Issue Benefits", or has no entry for it. Mail status is not affected. Without
        ' edit rights they are already off.
        If _canEdit AndAlso (_unitSecurityList Is Nothing OrElse Not _unitSecurityList.CanExecute) Then
            btnPrint.Enabled = False
            llblReprint.Enabled = False
            llblVoid.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Disable any FIs already issued and then selects the new FIs that are printable 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectNewFI() Implements IFoodBenefitsFIView.SelectNewFI

        ' The flag stays True when this returns. OnShown clears it after SetupStandardView, and
        ' any other caller must clear it too or every later tree click is ignored.
        _autoSelectedTreeNodes = True

        ' Order matters: every FI node is first cleared, then only the new printable ones are
        ' re-enabled and checked. Print is enabled only when at least one new FI exists.
        MarkFIsDisabled()

        btnPrint.Enabled = _printAccessible AndAlso MarkNewFIsEnabled()
        ' Mailed is available only when printing is, because it applies only to FIs about to be
        ' printed.
        chkMailed.Enabled = btnPrint.Enabled

        'default mailed status based on condvla defaulting requirement
        If chkMailed.Enabled AndAlso _presenter.PrecertFICreated AndAlso _presenter.FirstTime Then
            chkMailed.Checked() = True
        End If


    End Sub

    ''' <summary>
    ''' The Nothing check makes a second call do nothing.
    ''' </summary>
    Private Sub PrepareToClose() Implements IFoodBenefitsFIView.PrepareToClose
        If extBase IsNot Nothing Then

            'Clean up the extenders control
            extBase.CleanUp()

            'and dispose of the extenders object
            extBase.Dispose()

            'set the reference to the extenders object to Nothing.
            extBase = Nothing
        End If

    End Sub

#End Region

#Region "Control Level Events"

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        If _presenter.CheckForPrinter() Then
            PrintNewFIs()
        End If


    End Sub

    Private Sub chkMailed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMailed.CheckedChanged
        ' The mailed reason is marked required only while Mailed is checked.
        extBase.SetRequired(lblMailedReason, chkMailed.Checked)

        DoValidation()
    End Sub

    Private Sub cboReason_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReason.SelectionChangeCommitted
        'Perform validation
        DoValidation()
    End Sub

    ''' <summary>
    ''' Unchecking Issuance also raises this event, so this one handler reloads the tree for both
    ''' the Issuance and Participant views.
    ''' </summary>
    Private Sub rdoIssuance_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIssuance.CheckedChanged
        _autoSelectedTreeNodes = True

        If Not _loading Then _presenter.LoadFIView(False)

        _autoSelectedTreeNodes = False

        treFI.Refresh()
    End Sub

    ''' <summary>
    ''' Choosing Prorate unchecks Override, so this handler runs for both choices.
    ''' </summary>
    Private Sub rdoOverrideProration_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoOverrideProration.CheckedChanged
        If Not _loading Then
            _autoSelectedTreeNodes = True

            extBase.SetRequired(lblOverrideReason, rdoOverrideProration.Checked)
            cboOverrideReason.Enabled = rdoOverrideProration.Checked
            ' Index 0 is treated as no reason by validation, so each change of choice requires a
            ' reason to be picked again.
            cboOverrideReason.SelectedIndex = 0

            _presenter.LoadFIView(False)

            'Perform validation
            DoValidation()

            _autoSelectedTreeNodes = False
            treFI.Refresh()
        End If
    End Sub

    Private Sub rdbOriginal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbOriginal.CheckedChanged
        If Not _loading Then
            extBase.SetRequired(lblOriginalReason, rdbOriginal.Checked)
            cboOriginalReason.Enabled = rdbOriginal.Checked
            ' Resetting to index 0 forces a fresh reason whenever Original or Current is chosen.
            cboOriginalReason.SelectedIndex = 0
            _presenter.LoadFIView(False)

            'Perform validation
            DoValidation()
        End If

    End Sub

    Private Sub cboOverrideReason_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOverrideReason.SelectionChangeCommitted
        If Not _loading Then
            ' The flag is cleared only after a committed override reason passes full validation.
            ' From then on, Prorated follows the override setting alone.
            If DoValidation() AndAlso _currentViewProrated Then
                _currentViewProrated = False
            End If
        End If
    End Sub

    Private Sub cboOriginalReason_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOriginalReason.SelectionChangeCommitted
        'Perform validation
        DoValidation()
    End Sub

    Private Sub llblReprint_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblReprint.LinkClicked
        If _presenter.CheckForPrinter() Then
            _autoSelectedTreeNodes = True
            ' Tree events are ignored while the reprint popup runs. That happens only when a
            ' printer is found and at least one FI is reprintable.
            Dim _reprintables As ClientList(Of cFI) = GetReprintableFIs()
            If _reprintables IsNot Nothing AndAlso _reprintables.Count > 0 Then
                _presenter.ReprintableFIs = _reprintables

                _presenter.CallReprintFIPopup()
            End If
            _autoSelectedTreeNodes = False
        End If
    End Sub

    Private Sub llblVoid_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblVoid.LinkClicked
        _autoSelectedTreeNodes = True

        Dim _voidables As ClientList(Of cFI) = GetVoidableFIs()
        ' The popup opens only when at least one FI is voidable.
        If _voidables IsNot Nothing AndAlso _voidables.Count > 0 Then
            _presenter.VoidableFIs = _voidables

            _presenter.CallVoidFIPopup()
        End If

        _autoSelectedTreeNodes = False

    End Sub

    Private Sub llblUpdateMailed_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblUpdateMailed.LinkClicked
        _autoSelectedTreeNodes = True

        Dim _mailables As ClientList(Of cFI) = GetMailableFIs()
        ' Every FI that is not new counts as mailable.
        If _mailables IsNot Nothing AndAlso _mailables.Count > 0 Then
            _presenter.MailableFIs = _mailables

            _presenter.CallMailedPopup()
        End If

        _autoSelectedTreeNodes = False

    End Sub

#Region "Treeview Events"

    Private Sub treFI_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treFI.AfterCheck

        ' Only the FI groups are built with CheckBox = True, so the node value here is a cFI.
        Dim _fi As cFI = CType(CType(e.Node, Infrastructure.Control.WICFoodBenefitTreeview.TreeNode).Value, cFI)

        ' FIsToPrint is kept in step with the FI checkboxes here. Printing reads the list, not the
        ' tree.
        If e.Node.Checked Then
            _presenter.FIsToPrint.Add(_fi)
        ElseIf _presenter.FIsToPrint.Count > 0 Then
            _presenter.FIsToPrint.Remove(_fi)
        End If

        'Perform validation
        DoValidation()
        treFI.Refresh()

    End Sub

    Private Sub treFI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles treFI.Click
        treFI.Refresh()

        If Not _autoSelectedTreeNodes Then
            ' Only a user click, never an automated one, sends the expand combo back to its first
            ' entry.
            cboExpandToSee.SelectedIndex = 0
        End If
    End Sub

    Private Sub treFI_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treFI.MouseUp
        treFI.Refresh()
    End Sub

    Private Sub treFI_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treFI.BeforeSelect
        If Not _autoSelectedTreeNodes Then

            Dim currentNode As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode
            currentNode = CType(e.Node, Infrastructure.Control.WICFoodBenefitTreeview.TreeNode)

            If currentNode IsNot Nothing Then
                Select Case currentNode.Category
                    Case FILevelToSee.FI
                        If CType(currentNode.Value, cFI).isNew() Then
                            'New Fi selected - do nothing
                        Else

                            _presenter.CurrentFI = CType(currentNode.Value, cFI)

                            ' The flag is saved and restored rather than cleared, so tree events
                            ' raised while the popup is open are ignored and the prior state comes
                            ' back afterwards.
                            Dim tempCallingCancel As Boolean = _autoSelectedTreeNodes
                            _autoSelectedTreeNodes = True
                            _presenter.CallFIPopup()
                            _autoSelectedTreeNodes = tempCallingCancel
                        End If
                        ' Cancelling keeps an FI node from ever becoming the selected node. A
                        ' click on an old FI opens its popup, and a click on a new FI does nothing
                        ' at all.
                        e.Cancel = True
                    Case FILevelToSee.PARTICIPANT
                        _presenter.CurrentParticipant = CType(currentNode.Value, FIParticipant).TheParticipant

                        Dim tempCallingCancel As Boolean = _autoSelectedTreeNodes
                        _autoSelectedTreeNodes = True
                        _presenter.CallParticipantPopup()
                        _autoSelectedTreeNodes = tempCallingCancel
                        ' Participant nodes are also never selected. Issuance, package and food
                        ' item nodes fall through and select normally.
                        e.Cancel = True
                End Select
            End If
        End If
    End Sub

#End Region

    Private Sub cboExpandToSee_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExpandToSee.SelectedValueChanged
        ' Index 0 does nothing. Otherwise the matching level is expanded, and the selection is
        ' then dropped so no node stays selected.
        If cboExpandToSee.SelectedIndex > 0 Then
            If treFI.Nodes.Count > 0 Then
                _autoSelectedTreeNodes = True
                treFI.SelectNode(cboExpandToSee.SelectedValue.ToString)
                treFI.SelectedNode = Nothing
                _autoSelectedTreeNodes = False
            End If
        End If

        treFI.Refresh()
    End Sub

#End Region

#Region "Control Level UserDefined Functions"

    Private Sub PrintNewFIs()
        'Validate whether or not any benefits have been selected
        If OverrideBoxCheckedOK() AndAlso BenefitsSelectedOK() AndAlso MailBoxCheckedOK() Then
            'Disable the print button
            btnPrint.Enabled = False
            ' Finally unlocks the mouse even when adding or reloading throws. The print button
            ' stays disabled here either way.
            Try
                'Force a lock on the mouse/application
                _presenter.CallLockMouse()

                'Necessary operations for printing listed in use case
                _presenter.AddFIsToPrint()

                'Reload the screen with new FIs
                _presenter.LoadFIView(False)
            Finally
                'UnLock the mouse/application
                _presenter.CallUnLockMouse()
            End Try
        End If
    End Sub

    Private Function BenefitsSelectedOK() As Boolean
        Dim strError As List(Of String)

        'Default to True, this method
        BenefitsSelectedOK = True

        'Make sure some benefits have been selected for printing
        If _presenter.FIsToPrint.Count <= 0 Then
            ' "family" fills in the message text of error 10223.
            strError = New List(Of String)
            strError.Add("family")
            _presenter.ShowErrorMessagebox(10223, strError)
            BenefitsSelectedOK = False
        End If
    End Function
    ''' <summary>
    ''' Evaluate the mailbox selections to ensure that they are correct for the new Fi
    ''' </summary>
    ''' <returns>True if check is successful</returns>
    ''' <remarks></remarks>
    Private Function MailBoxCheckedOK() As Boolean
        Dim _error As List(Of String)
        MailBoxCheckedOK = True

        If chkMailed.Checked Then
            ' Index 0 counts as no reason selected.
            If cboReason.SelectedIndex <= 0 Then
                'Must select a reason if mailed is selected
                _error = New List(Of String)
                _error.Add("Mailed Reason Code")
                _presenter.ShowErrorMessagebox(9001, _error)
                MailBoxCheckedOK = False
            Else
                ' The mailed reason code is copied onto every FI queued for printing.
                Dim _reasonCd As String = cboReason.SelectedValue.ToString

                For Each fi As cFI In _presenter.FIsToPrint
                    fi.MailedIn = True
                    fi.CheckMailedRsnCd = _reasonCd
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Evaluate the proration selections to ensure that they are correct for the new Fi
    ''' </summary>
    ''' <returns>True if check is successful</returns>
    ''' <remarks></remarks>
    Private Function OverrideBoxCheckedOK() As Boolean
        Dim _error As List(Of String)
        OverrideBoxCheckedOK = True

        If rdoOverrideProration.Checked AndAlso grpNewIssuance.Visible AndAlso grpNewIssuance.Enabled Then
            ' Index 0 counts as no reason selected.
            If cboOverrideReason.SelectedIndex <= 0 Then
                'Must select a reason if override is selected
                _error = New List(Of String)
                _error.Add("Proration Override Reason")
                _presenter.ShowErrorMessagebox(9001, _error)
                OverrideBoxCheckedOK = False
            Else
                ' The override reason code is copied onto every FI queued for printing.
                Dim _reasonCd As String = cboOverrideReason.SelectedValue.ToString

                For Each fi As cFI In _presenter.FIsToPrint
                    fi.ProrationOverrideCd = _reasonCd
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Validate the screen and evaluate error messages
    ''' </summary>
    ''' <returns>True when all records pass validation</returns>
    ''' <remarks></remarks>
    Private Function DoValidation() As Boolean
        Dim _valid As Boolean = True
        Dim _overrideValid As Boolean = True
        Dim _originalValid As Boolean = True
        Dim _mailValid As Boolean = True
        Dim _selectValid As Boolean = False

        If rdoOverrideProration.Checked AndAlso grpNewIssuance.Visible AndAlso grpNewIssuance.Enabled AndAlso cboOverrideReason.SelectedIndex <= 0 Then
            _overrideValid = False
            _valid = False
        End If

        ' The original reason is required only while the reissuance group is both visible and
        ' enabled.
        If rdbOriginal.Checked AndAlso grpReissuance.Visible AndAlso grpReissuance.Enabled AndAlso cboOriginalReason.SelectedIndex <= 0 Then
            _originalValid = False
            _valid = False
        End If

        'Make sure the mailed reason is selected if mailed is selected
        If chkMailed.Checked AndAlso cboReason.SelectedIndex <= 0 Then
            'Must select a reason if mailed is selected
            _mailValid = False
            _valid = False
        End If

        'Make sure one of the treeview checkboxes are selected
        For Each _node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)
            If _node.Checked Then
                _selectValid = _node.Checked
                Exit For
            End If
        Next
        'Set validation
        If Not _selectValid Then _valid = False

        ' Screen errors are refreshed on every call, whether or not the result is valid.
        _presenter.ShowScreenErrors(_overrideValid, _originalValid, _mailValid, _selectValid)

        Return _valid

    End Function

    ''' <summary>
    ''' Define the groups and relations displayed in the FI treeview
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeTreeview()
        ' Two hierarchies are built: issuance, participant, package, FI, food items; and
        ' participant, issuance, package, FI, food items. BindFITreeview picks one by setting
        ' MappingName to a root group Name.
        Dim groupCollection As New Infrastructure.Control.TreeViewGroupCollection
        Dim newGroup As Infrastructure.Control.TreeViewGroup
        Dim theRelation As Infrastructure.Control.Relation

        newGroup = New Infrastructure.Control.TreeViewGroup
        newGroup.Name = "FIIssuance"
        newGroup.Category = FILevelToSee.ISSUANCE
        newGroup.CheckBox = False
        newGroup.Font = Font
        newGroup.foreColor = ForeColor
        newGroup.DisplayMember = "IssuancePeriod"
        newGroup.ValueMember = "IssuanceMonth"

        Dim subGroup As New Infrastructure.Control.TreeViewGroup
        subGroup.Name = "FIParticipant"
        subGroup.Category = FILevelToSee.PARTICIPANT
        subGroup.CheckBox = False
        subGroup.Font = Font
        subGroup.foreColor = Color.Blue
        subGroup.DisplayMember = "Name"
        subGroup.ValueMember = "ID"
        newGroup.Groups.Add(subGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "Participants"
        theRelation.Category = subGroup.Category


        newGroup.Relations.Add(theRelation)

        Dim subsubGroup As New Infrastructure.Control.TreeViewGroup
        subsubGroup.Name = "FIFoodPkg"
        subsubGroup.Category = FILevelToSee.PACKAGE
        subsubGroup.CheckBox = False
        subsubGroup.Font = Font
        subsubGroup.foreColor = Color.Blue
        subsubGroup.DisplayMember = "PackageName"
        subsubGroup.ValueMember = "PackageID"
        subGroup.Groups.Add(subsubGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "Packages"
        theRelation.Category = subsubGroup.Category

        subGroup.Relations.Add(theRelation)

        Dim lastGroup As New Infrastructure.Control.TreeViewGroup
        lastGroup.Name = "cFI"
        lastGroup.Category = FILevelToSee.FI
        lastGroup.CheckBox = True
        lastGroup.Font = Font
        lastGroup.foreColor = Color.Blue
        lastGroup.DisplayMember = "TreeViewDescription"
        lastGroup.ValueMember = "ID"
        subsubGroup.Groups.Add(lastGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "PackageFIs"
        theRelation.Category = lastGroup.Category

        subsubGroup.Relations.Add(theRelation)

        Dim detailGroup As New Infrastructure.Control.TreeViewGroup
        detailGroup.Name = "FIFoodQty"
        detailGroup.Category = FILevelToSee.FOOD_ITEMS
        detailGroup.CheckBox = False
        detailGroup.Font = Font
        detailGroup.foreColor = ForeColor
        detailGroup.DisplayMember = "Description"
        detailGroup.ValueMember = "ContainerID"
        lastGroup.Groups.Add(detailGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "FoodItems"
        theRelation.Category = detailGroup.Category

        lastGroup.Relations.Add(theRelation)

        ' The issuance-first root is added before the participant-first root.
        groupCollection.Add(newGroup)

        Dim participantGroup As New Infrastructure.Control.TreeViewGroup
        participantGroup.Name = "FIParticipant"
        participantGroup.Category = FILevelToSee.PARTICIPANT
        participantGroup.CheckBox = False
        participantGroup.Font = Font
        participantGroup.foreColor = Color.Blue
        participantGroup.DisplayMember = "Name"
        participantGroup.ValueMember = "ID"

        Dim issuanceGroup As New Infrastructure.Control.TreeViewGroup
        issuanceGroup.Name = "FIIssuance"
        issuanceGroup.Category = FILevelToSee.ISSUANCE
        issuanceGroup.CheckBox = False
        issuanceGroup.Font = Font
        issuanceGroup.foreColor = ForeColor
        issuanceGroup.DisplayMember = "IssuancePeriod"
        issuanceGroup.ValueMember = "IssuanceMonth"
        participantGroup.Groups.Add(issuanceGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "Issuances"
        theRelation.Category = issuanceGroup.Category
        participantGroup.Relations.Add(theRelation)

        newGroup = New Infrastructure.Control.TreeViewGroup
        newGroup.Name = "FIFoodPkg"
        newGroup.Category = FILevelToSee.PACKAGE
        newGroup.CheckBox = False
        newGroup.Font = Font
        newGroup.foreColor = Color.Blue
        newGroup.DisplayMember = "PackageName"
        newGroup.ValueMember = "PackageID"
        issuanceGroup.Groups.Add(newGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "Packages"
        theRelation.Category = newGroup.Category

        issuanceGroup.Relations.Add(theRelation)

        subGroup = New Infrastructure.Control.TreeViewGroup
        subGroup.Name = "cFi"
        subGroup.Category = FILevelToSee.FI
        subGroup.CheckBox = True
        subGroup.Font = Font
        subGroup.foreColor = Color.Blue
        subGroup.DisplayMember = "TreeViewDescription"
        subGroup.ValueMember = "ID"
        newGroup.Groups.Add(subGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "PackageFIs"
        theRelation.Category = subGroup.Category

        newGroup.Relations.Add(theRelation)

        detailGroup = New Infrastructure.Control.TreeViewGroup
        detailGroup.Name = "FIFoodQty"
        detailGroup.Category = FILevelToSee.FOOD_ITEMS
        detailGroup.CheckBox = False
        detailGroup.Font = Font
        detailGroup.foreColor = ForeColor
        detailGroup.DisplayMember = "Description"
        detailGroup.ValueMember = "ContainerID"
        subGroup.Groups.Add(detailGroup)

        theRelation = New Infrastructure.Control.Relation
        theRelation.Name = "FoodItems"
        theRelation.Category = detailGroup.Category

        subGroup.Relations.Add(theRelation)

        groupCollection.Add(participantGroup)

        treFI.Groups = groupCollection


    End Sub


    ''' <summary>
    ''' The tree is cleared and rebound with events ignored, so rebuilding nodes does not open
    ''' popups or reset the expand combo.
    ''' </summary>
    Private Sub BindFITreeview() Implements IFoodBenefitsFIView.BindFITreeview
        'Make sure all addition treeview node selections are ignored
        _autoSelectedTreeNodes = True
        treFI.DataBindings.Clear()

        'If the nodes are already loaded, clear them
        If treFI.Nodes IsNot Nothing AndAlso treFI.Nodes.Count > 0 Then
            treFI.Nodes.Clear()
        End If

        ' Any state other than Participant checked binds the issuance view.
        If Not rdoParticipant.Checked Then
            Dim FIIssuances As ClientList(Of FIIssuance) = _presenter.GetFisFormattedForIssuance()
            treFI.MappingName = "FIIssuance"
            treFI.DataSource = FIIssuances
            ' Combo values are the level code followed by three spaces, for example "1   " for
            ' ISSUANCE. Both views start at the issuance level.
            cboExpandToSee.SelectedValue = CType(CInt(FILevelToSee.ISSUANCE), String) & THREE_SPACES
        Else
            Dim FIParticipants As ClientList(Of FIParticipant) = _presenter.GetFisFormattedForParticipant()
            treFI.MappingName = "FIParticipant"
            treFI.DataSource = FIParticipants
            cboExpandToSee.SelectedValue = CType(CInt(FILevelToSee.ISSUANCE), String) & THREE_SPACES
        End If

        treFI.Refresh()

        'Remove blocking code for Treeview event
        _autoSelectedTreeNodes = False
    End Sub

    Private Function MarkNewFIsEnabled() As Boolean
        Dim _unfinalized As Boolean = False

        ResetNodes()

        Dim fi As cFI
        Dim allNew As Boolean = True

        For Each node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)

            ' A new FI is enabled and checked only when its food rule amount is not exceeded. A
            ' new FI that exceeds it still sets _unfinalized, so Print can be enabled with nothing
            ' checked. BenefitsSelectedOK then rejects the print.
            fi = CType(node.Value, cFI)
            'Set enabled state of the "New" Finalized fi
            node.Enabled = fi.isNew AndAlso Not fi.FoodRuleAmtExceeded

            'Set checked state of the "New" Finalized fi
            node.Checked() = fi.isNew AndAlso Not fi.FoodRuleAmtExceeded

            If fi.isNew() Then
                'Change Boolean to True
                _unfinalized = True

                'If a node that is enabled is also checked
                ShowAutoChecked(node)
            Else
                allNew = False
            End If

        Next

        'All of the FIs are new. set default level to see.
        If allNew Then
            cboExpandToSee.SelectedValue = CType(CInt(FILevelToSee.FI), String) & THREE_SPACES
        End If

        Return _unfinalized

    End Function

    Private Function GetReprintableFIs() As ClientList(Of cFI)
        Dim _fi As cFI
        Dim _reprintables As New ClientList(Of cFI)

        For Each _node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)
            _fi = CType(_node.Value, cFI)
            If _fi.Reprintable Then _reprintables.Add(_fi)
        Next

        Return _reprintables
    End Function

    ''' <summary>
    ''' Stops at the first reprintable FI. An empty tree gives False.
    ''' </summary>
    Private Function TestReprintableFIsEnabled() As Boolean
        TestReprintableFIsEnabled = False

        For Each _node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)
            If CType(_node.Value, cFI).Reprintable() Then
                TestReprintableFIsEnabled = True
                Exit For
            End If
        Next

    End Function

    Private Function GetVoidableFIs() As ClientList(Of cFI)
        Dim _fi As cFI
        Dim _voidables As New ClientList(Of cFI)

        For Each _node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)
            _fi = CType(_node.Value, cFI)
            If _fi.Voidable Then _voidables.Add(_fi)
        Next

        Return _voidables
    End Function


    ''' <summary>
    ''' Stops at the first voidable FI. An empty tree gives False.
    ''' </summary>
    Private Function TestVoidableFIsEnabled() As Boolean
        TestVoidableFIsEnabled = False

        For Each _node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)
            If CType(_node.Value, cFI).Voidable() Then
                TestVoidableFIsEnabled = True
                Exit For
            End If
        Next

    End Function

    Private Function GetMailableFIs() As ClientList(Of cFI)
        Dim _fi As cFI
        Dim _mailables As New ClientList(Of cFI)

        For Each _node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)
            _fi = CType(_node.Value, cFI)
            If Not _fi.isNew Then _mailables.Add(_fi)
        Next

        Return _mailables
    End Function

    ''' <summary>
    ''' True as soon as any FI is not new. An empty tree gives False.
    ''' </summary>
    Private Function TestMailStatusFIsEnabled() As Boolean
        TestMailStatusFIsEnabled = False

        For Each _node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In treFI.CategoricalNodes(FILevelToSee.FI)
            If Not CType(_node.Value, cFI).isNew() Then
                TestMailStatusFIsEnabled = True
                Exit For
            End If
        Next
    End Function

    Private Sub MarkFIsDisabled()
        Dim fiNodes As Collection = treFI.CategoricalNodes(FILevelToSee.FI)

        '   set enabled to false for all FIs.  This is to reset the screen to updateable by default.
        For Each node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode In fiNodes
            ' Each property is assigned only when its value has to change.
            If node.Enabled Then
                node.Enabled = False
            End If
            If node.Checked Then
                node.Checked = False
            End If
        Next
    End Sub

    Private Sub ResetNodes()
        If rdoIssuance.Checked Then
            cboExpandToSee.SelectedValue = CType(CInt(FILevelToSee.ISSUANCE), String) & THREE_SPACES
        Else
            cboExpandToSee.SelectedValue = CType(CInt(FILevelToSee.ISSUANCE), String) & THREE_SPACES
        End If

        If treFI.Nodes.Count > 0 Then
            _autoSelectedTreeNodes = True
            ' Tree events are held off while the tree expands to the chosen level.
            treFI.SelectNode(cboExpandToSee.SelectedValue)
            _autoSelectedTreeNodes = False
        End If
    End Sub

    Private Sub ShowAutoChecked(ByRef node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode)
        ' Assumes every FI node sits three levels below a root: issuance, participant and package
        ' in either order. A shallower node would make a Parent Nothing and throw.
        node.Parent.Parent.Parent.Expand()
        node.Parent.Parent.Expand()
        node.Parent.Expand()

        cboExpandToSee.SelectedIndex = 0
    End Sub

    Private Sub FormatInitialView()
        ' Issuance is the default view. _loading stops this from reloading the tree.
        rdoIssuance.Checked = True
        ' When proration is not allowed, Override is checked inside a hidden group, so
        ' SelectedOverride reads True.
        grpNewIssuance.Visible = _presenter.FIProrateAllowed.IsEqual("YES")
        If grpNewIssuance.Visible Then
            rdoProrate.Checked = True
        Else
            rdoOverrideProration.Checked = True
        End If

        ' Reissuance is shown only when proration is allowed and the reissue setting is "CURRENT".
        ' Otherwise Original is checked while hidden.
        grpReissuance.Visible = (_presenter.FIProrateAllowed.IsEqual("YES") AndAlso _presenter.ReissueProration.IsEqual("CURRENT"))
        If grpReissuance.Visible Then
            rdbCurrent.Checked = True
        Else
            rdbOriginal.Checked = True
        End If

    End Sub

    Private Sub FormatProrationButtons() Implements IFoodBenefitsFIView.FormatProrationButtons
        ' The presenter's settings replace the visibility chosen in FormatInitialView.
        grpNewIssuance.Visible = _presenter.IssuanceVisible
        grpNewIssuance.Enabled = _presenter.IssuanceEnabled
        grpReissuance.Visible = _presenter.ReissuanceVisible
        grpReissuance.Enabled = _presenter.ReissuanceEnabled
    End Sub


#End Region

End Class
