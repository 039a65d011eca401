' Shows a grid in which the user ticks items to mark as mailed and picks a reason for each, then
' hands them back through the presenter. The presenter is injected through the Presenter setter,
' which links it back to this view, and it owns the item list and the reason-code lists. Ticking
' the Mailed column blocks closing. The Close button lets the workspace close again, returns the
' items and closes the form only after every selected item validates. Status-bar errors also
' decide whether Close is enabled.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder

Public Class MailedPopup
    Inherits BaseClass_Simple_Popup
    Implements IMailedPopup

    Private _presenter As MailedPopupPresenter = Nothing
    ''' <summary>
    ''' These indices must match the grid's column order, because the edit handlers compare cell
    ''' column indexes against them.
    ''' </summary>
    Private Enum GridColumn
        Participant = 0
        Mailed = 1
        FINumber = 2
        FDTU = 3
        Reason = 4
    End Enum

    ''' <summary>
    ''' Stores nothing itself and reads and writes the presenter's list, so the presenter must be
    ''' injected before this is used.
    ''' </summary>
    Public Property MailableFIs() As ClientList(Of cFI) Implements IMailedPopup.MailableFIs
        Get
            Return _presenter.MailableFIs
        End Get
        Set(ByVal value As ClientList(Of cFI))
            _presenter.MailableFIs = value
        End Set
    End Property

    ''' <summary>
    ''' ObjectBuilder builds a new presenter for the CreateNew attribute and passes it here, and the
    ''' setter points its View back at this form.
    ''' </summary>
    <CreateNew()> Public WriteOnly Property Presenter() As MailedPopupPresenter
        Set(ByVal value As MailedPopupPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

    ''' <summary>
    ''' TopLevel is cleared so the form can be hosted inside a parent control.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The presenter is told first so it can prepare before the base load logic runs.
        _presenter.OnViewReady()
        MyBase.OnLoad(e)
        ' Hides the host window's control box, so the popup can only be left through btnClose.
        Me.ParentForm.ControlBox = False

        Dim headerStyle As DataGridViewCellStyle = New DataGridViewCellStyle

        headerStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        headerStyle.BackColor = Color.MidnightBlue
        headerStyle.Font = New Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        headerStyle.ForeColor = Color.WhiteSmoke
        headerStyle.WrapMode = DataGridViewTriState.[False]

        grdFIsToMark.ColumnHeadersDefaultCellStyle = headerStyle
    End Sub

    Public Sub BindData() Implements IMailedPopup.BindData

        ' Value and display members are set before DataSource so the combo binds with them
        ' straight away.
        cboMailedReason.ValueMember = "AssignedCd"
        cboMailedReason.DisplayMember = "LongDc"
        cboMailedReason.DataSource = _presenter.MailReasonCodes

        grdFIsToMark.DataSource = MailableFIs
    End Sub

    ''' <summary>
    ''' With no error, the status is cleared and Close enabled. Otherwise Close stays enabled only
    ''' when the icon value exceeds Error (16). Warning (48) or Information (64) keeps it enabled,
    ''' while Error, None or a missing type disables it.
    ''' </summary>
    Private Sub IMailedPopup_SetStatusBarError(ByVal errorMessage As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage) Implements IMailedPopup.SetStatusBarError
        If (errorMessage Is Nothing) Then
            lblBaseStatus.Text = String.Empty
            btnClose.Enabled = True
        Else
            lblBaseStatus.Text = errorMessage.PublicErrorCd.ToString + " " + errorMessage.PublicErrorDc
            If (Not errorMessage.MessageBoxType Is Nothing AndAlso errorMessage.MessageBoxType.Value > MessageBoxIcon.Error) Then
                btnClose.Enabled = True
            Else
                btnClose.Enabled = False
            End If
        End If
    End Sub

    Private Sub grdFIsToMark_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFIsToMark.CellContentClick

        ' Any Mailed checkbox click locks both the button and the workspace until btnClose
        ' validates.
        If (e.ColumnIndex = chkMailed.Index) Then

            btnClose.Enabled = False
            _presenter.MyWorkSpace.CanClose = False

        End If

    End Sub

    ''' <summary>
    ''' A checked Mailed cell unlocks the Reason cell, and an unchecked one clears and locks it. The
    ''' row's validity is then recomputed whatever column was edited.
    ''' </summary>
    Private Sub grdFIsToMark_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFIsToMark.CellEndEdit
        Dim fi As cFI = CType(grdFIsToMark.Rows(grdFIsToMark.CurrentRow.Index).DataBoundItem, cFI)

        If (grdFIsToMark.CurrentCell.ColumnIndex = GridColumn.Mailed) Then
            If (grdFIsToMark.CurrentCell.Value = True) Then
                grdFIsToMark(GridColumn.Reason, grdFIsToMark.CurrentRow.Index).ReadOnly = False
            Else
                grdFIsToMark(GridColumn.Reason, grdFIsToMark.CurrentRow.Index).Value = Nothing
                grdFIsToMark(GridColumn.Reason, grdFIsToMark.CurrentRow.Index).ReadOnly = True
            End If
        End If
        grdFIsToMark.RowValid = _presenter.Validate(fi)
    End Sub

    Private Sub grdFIsToMark_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdFIsToMark.EditingControlShowing
        If (grdFIsToMark.CurrentCell.ColumnIndex = GridColumn.Reason) Then
            Dim myCombo As ComboBox = CType(grdFIsToMark.EditingControl, ComboBox)
            ' The current choice is captured before rebinding. It is kept only if it is still
            ' active (status "A"), otherwise the first active code is selected.
            Dim code As cCode = CType(myCombo.SelectedItem, cCode)
            myCombo.DisplayMember = "LongDc"
            myCombo.ValueMember = "AssignedCd"

            Dim codeList As ClientList(Of cCode) = _presenter.ActiveMailReasonCodes

            If (Not codeList Is Nothing) Then
                myCombo.DataSource = codeList
            End If

            If (code IsNot Nothing AndAlso code.Status = "A") Then
                myCombo.SelectedItem = code
            Else
                myCombo.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Dim allValid As Boolean = True

        ' Only selected items are checked, and the loop stops at the first failure. For example,
        ' if the second of three selected items fails, nothing is returned and the form stays
        ' open. With no selected items, the form closes directly.
        For Each fi As cFI In _presenter.MailableFIs
            If (fi.SelectedToMail = True) Then
                allValid = _presenter.Validate(fi)
                If (allValid = False) Then
                    Exit For
                End If
            End If
        Next

        If (allValid = True) Then
            _presenter.MyWorkSpace.CanClose = True
            btnClose.Enabled = False

            _presenter.ReturnAndMailFIs()
            Me.Close()
        End If
    End Sub


End Class
