' Popup view where the user picks which FIs to reprint, gives each one a void reason, and then
' passes the list back through the presenter. The object builder injects the presenter through the
' Presenter setter, which links the presenter back to this view. The grid, the print and cancel
' handlers and the presenter all work on one shared ReprintableFIs list. Each grid edit stamps or
' clears VoidDt and calls Validate, while SetStatusBarError decides whether Print is enabled.
' Ticking a reprint box blocks closing until Print or Cancel sets CanClose back to True.
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities

Public Class ReissueFIPopup
    Inherits BaseClass_Simple_Popup
    Implements IReissueFIPopup

#Region "Private properties"

    ''' <summary>
    ''' Stays Nothing until the Presenter setter runs, and every member below dereferences it, so
    ''' injection must happen before load or binding.
    ''' </summary>
    Private _presenter As ReissueFIPopupPresenter = Nothing
#End Region

#Region "Form X-Over Values"
    Public Property ReprintableFIs() As ClientList(Of cFI) Implements IReissueFIPopup.ReprintableFIs
        Get
            ' The list lives on the presenter, so the grid rows and the presenter's reprint step
            ' see the same cFI objects.
            Return _presenter.ReprintableFIs
        End Get
        Set(ByVal value As ClientList(Of cFI))
            _presenter.ReprintableFIs = value
        End Set
    End Property

#End Region


#Region "Ctors And Loaders"

    ''' <summary>
    ''' CreateNew makes ObjectBuilder build a fresh presenter and pass it in here, and setting View
    ''' lets that presenter call back into this form.
    ''' </summary>
    <CreateNew()> Public WriteOnly Property Presenter() As ReissueFIPopupPresenter
        Set(ByVal value As ReissueFIPopupPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' The form is not top level so it can be hosted inside another form, which OnLoad reaches
        ' through ParentForm.
        Me.TopLevel = False
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The presenter is told the view is ready before the base class load logic runs.
        _presenter.OnViewReady()
        MyBase.OnLoad(e)
        ' Needs a hosting form, otherwise ParentForm is Nothing; hiding the host's control box
        ' leaves Print and Cancel as the only ways out.
        Me.ParentForm.ControlBox = False

        Dim dgvs As New DataGridViewCellStyle
        dgvs.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvs.BackColor = Color.MidnightBlue
        dgvs.Font = New Font("Tahoma", 8, FontStyle.Bold)
        dgvs.ForeColor = Color.WhiteSmoke
        dgvs.WrapMode = DataGridViewTriState.[False]
        grdFIsToReissue.ColumnHeadersDefaultCellStyle = dgvs

        ' Print starts disabled, and only SetStatusBarError turns it on.
        btnPrint.Enabled = False
    End Sub

#End Region

#Region "Methods"

    Public Sub BindData() Implements IReissueFIPopup.BindData
        'handle void reason
        cboVoidCodes.DataBindings.Clear()
        cboVoidCodes.ValueMember = "AssignedCd"
        cboVoidCodes.DisplayMember = "LongDc"
        cboVoidCodes.MyList = _presenter.VoidReasonCodes
        cboVoidCodes.MyActiveList = _presenter.ActiveVoidAllReasonCodes
        ' Index 0 is the neutral entry, and cboVoidCodes_SelectionChangeCommitted ignores it.
        cboVoidCodes.SelectedIndex = 0

        cboVoidCode.ValueMember = "AssignedCd"
        cboVoidCode.DisplayMember = "LongDc"
        cboVoidCode.DataSource = _presenter.VoidReasonCodes

        grdFIsToReissue.DataSource = Me.ReprintableFIs

    End Sub

    ''' <summary>
    ''' Sets the status bar error of the baseclass.
    ''' </summary>
    Private Overloads Sub SetStatusBarError(ByVal errorMessage As cErrorMessage) Implements IReissueFIPopup.SetStatusBarError
        'updates the status bar with error messages
        If errorMessage Is Nothing Then
            ' No error clears the status text and allows printing.
            Me.lblBaseStatus.Text = String.Empty
            btnPrint.Enabled = True
        Else
            Me.lblBaseStatus.Text = errorMessage.PublicErrorCd.ToString & " " & errorMessage.PublicErrorDc
            If errorMessage.MessageBoxType.HasValue() Then 'sometimes, no pop-up
                ' Compares MessageBoxIcon values: Warning (48) is greater than Error (16), so
                ' Print stays enabled, while Error or None (0) disables it.
                If errorMessage.MessageBoxType.Value > MessageBoxIcon.Error Then
                    btnPrint.Enabled = True
                Else
                    btnPrint.Enabled = False
                End If
            Else
                ' An error with no message box type counts as blocking.
                btnPrint.Enabled = False
            End If
        End If
    End Sub


#End Region

#Region "Control Hooks"
    ''' <summary>
    ''' These values must match the order of the grid's columns, because CellEndEdit indexes cells
    ''' with them.
    ''' </summary>
    Private Enum GridColumn
        Participant = 0
        Reprint = 1
        FINumber = 2
        FDTU = 3
        Reason = 4
    End Enum
    ''' <summary>
    ''' Holds the reason last applied to all selected rows from cboVoidCodes; empty means none is in
    ''' effect.
    ''' </summary>
    Dim _holdVoidAllReason As String = String.Empty

    Private Sub grdFIsToReissue_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFIsToReissue.CellContentClick

        If e.ColumnIndex = chkReissue.Index Then
            ' Clearing the status enables Print, so the next line disables it again until
            ' validation reports a result.
            SetStatusBarError(Nothing)
            btnPrint.Enabled = False
            _presenter.MyWorkSpace.CanClose = False
        End If

    End Sub

    Private Sub grdFIsToReissue_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFIsToReissue.CellEndEdit

        ' Takes the row from CurrentRow rather than e.RowIndex, so it relies on the edited cell
        ' still being current.
        Dim aFI As cFI = CType(grdFIsToReissue.Rows(grdFIsToReissue.CurrentRow.Index).DataBoundItem, cFI)
        Dim value As Object

        If grdFIsToReissue.CurrentCell.ColumnIndex = GridColumn.Reprint Then
            value = grdFIsToReissue.CurrentCell.Value
            ' Ticking makes the reason editable and stamps VoidDt; unticking clears the reason,
            ' locks the cell and clears VoidDt.
            If value = True Then
                grdFIsToReissue(GridColumn.Reason, grdFIsToReissue.CurrentRow.Index).ReadOnly = False
                aFI.VoidDt = DateTime.Now
            Else
                grdFIsToReissue(GridColumn.Reason, grdFIsToReissue.CurrentRow.Index).Value = Nothing
                grdFIsToReissue(GridColumn.Reason, grdFIsToReissue.CurrentRow.Index).ReadOnly = True
                aFI.VoidDt = Nothing
            End If
        ElseIf grdFIsToReissue.CurrentCell.ColumnIndex = GridColumn.Reason Then
            value = grdFIsToReissue.CurrentCell.Value
            ' A reason that differs from the bulk one resets the bulk selector and clears the
            ' hold, so choosing the same bulk reason again applies it once more.
            If value <> _holdVoidAllReason Then
                cboVoidCodes.SelectedIndex = 0
                _holdVoidAllReason = String.Empty
            End If
        End If

        ' Runs after an edit in any column, not only Reprint or Reason.
        _presenter.Validate(aFI)

    End Sub

    ' Purpose:        Update the reason drop down control on the grid. Note that the result will vary based upon the current value of the cell
    Private Sub grdFIsToReissue_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles grdFIsToReissue.EditingControlShowing

        ' The reason editor lists only active codes; a selected code is kept only if its Status is
        ' "A", otherwise the first entry is selected.
        If grdFIsToReissue.CurrentCell.ColumnIndex = GridColumn.Reason Then
            Dim dropDown As ComboBox = DirectCast(grdFIsToReissue.EditingControl, ComboBox)
            Dim selectedCode As cCode = DirectCast(dropDown.SelectedItem, cCode)
            dropDown.DisplayMember = "LongDc"
            dropDown.ValueMember = "AssignedCd"
            Dim activeVoidReasonCodes As ClientList(Of cCode) = Me._presenter.ActiveVoidReasonCodes
            If activeVoidReasonCodes IsNot Nothing Then
                dropDown.DataSource = activeVoidReasonCodes
            End If
            If selectedCode IsNot Nothing AndAlso selectedCode.Status = "A" Then
                dropDown.SelectedItem = selectedCode
            Else
                dropDown.SelectedIndex = 0
            End If
        End If

    End Sub

    Private Sub cboVoidCodes_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboVoidCodes.SelectionChangeCommitted
        ' A current row is required because Validate is run on it afterwards.
        If cboVoidCodes.SelectedValue IsNot Nothing AndAlso grdFIsToReissue.CurrentRow IsNot Nothing Then
            'GREAT IDEA!!!!!  Lets do some dataGridView Stuff!!! 3 Hours
            If (cboVoidCodes.SelectedValue <> _holdVoidAllReason) AndAlso (cboVoidCodes.SelectedIndex <> 0) Then
                _holdVoidAllReason = CStr(cboVoidCodes.SelectedValue)
                ' RowEditing is saved and restored around the loop so the bulk update leaves it as
                ' it was.
                Dim holdRowEditing As Integer = Me.grdFIsToReissue.RowEditing
                For Each row As cFI In Me._presenter.ReprintableFIs
                    ' Only rows ticked for reprint get the reason; other rows keep theirs.
                    If row.SelectedToReprint Then
                        row.VoidReasonCd = _holdVoidAllReason
                    End If
                Next
                Me.grdFIsToReissue.RowEditing = holdRowEditing
                Dim aFI As cFI = CType(grdFIsToReissue.Rows(grdFIsToReissue.CurrentRow.Index).DataBoundItem, cFI)
                _presenter.Validate(aFI)
                ' The items were changed directly rather than through the cells, so the grid is
                ' repainted to show the new reasons.
                grdFIsToReissue.Invalidate()
            End If
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim result As Boolean = True
        ' Stops at the first FI that fails validation and keeps the popup open; if none is
        ' selected, result stays True and printing goes ahead.
        For Each fi As cFI In _presenter.ReprintableFIs
            If fi.SelectedToReprint Then
                result = _presenter.Validate(fi)
                If result = False Then
                    Exit For
                End If
            End If
        Next

        If result Then
            ' Pass the FI list back to the FB page for updating.
            btnPrint.Enabled = False
            btnCancel.Enabled = False
            _presenter.ReprintFIsAndReturn()

            _presenter.MyWorkSpace.CanClose = True

            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel clears every selection, reason and void date on the shared list, so the caller
        ' sees nothing marked for reprint.
        For Each fi As cFI In _presenter.ReprintableFIs
            fi.SelectedToReprint = False
            fi.VoidReasonCd = String.Empty
            fi.VoidDt = Nothing
        Next
        Me._presenter.MyWorkSpace.CanClose = True
        Me.Close()
    End Sub
#End Region


End Class
