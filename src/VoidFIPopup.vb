Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Control
Public Class VoidFIPopup
    Inherits BaseClass_Simple_Popup
    Implements IVoidFIPopup

#Region "Member Variables"

    Private _presenter As VoidFIPopupPresenter = Nothing
    ''' <summary>
    ''' Last code applied to all ticked FIs from cboVoidCodes; empty means none is in force.
    ''' </summary>
    Private _holdVoidAllReason As String = String.Empty

#End Region

#Region "Constructors"

    Public Sub New()

        MyBase.New()

        InitializeComponent()

        ' Popup forms always implicitly are child forms.
        MyBase.TopLevel = False

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Values must match the column order in the designer's AddRange call; reordering columns there
    ''' breaks the index checks in the edit handlers.
    ''' </summary>
    Private Enum GridColumn
        Participant = 0
        [Void] = 1
        FINumber = 2
        FDTU = 3
        Reason = 4
    End Enum

    ''' <summary>
    ''' Usually you wouldn't make the view have a dependency on the model object like this.
    ''' But the booking services in this application are contemplated to be more deeply
    ''' entrenched with special "editing" correctness tests than is convenient to work through
    ''' the device of a "Model" object at the presenter level.  Nevertheless one elects not
    ''' to make this a custom data object or, alternatively, pass the whole FI factor through
    ''' the view (which I think is quite awful a design) just for the purpose of editing it
    ''' without hardly a "whimper."
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VoidableFIs() As ClientList(Of cFI) Implements IVoidFIPopup.VoidableFIs
        Get
            Return _presenter.VoidableFIs
        End Get
        Set(ByVal list As ClientList(Of cFI))
            _presenter.VoidableFIs = list
        End Set
    End Property

    ''' <summary>
    ''' ObjectBuilder creates a new presenter and injects it here; the setter wires the view back,
    ''' so every other member assumes this ran before load.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As VoidFIPopupPresenter
        Set(ByVal presenter As VoidFIPopupPresenter)
            _presenter = presenter
            _presenter.View = Me
        End Set
    End Property

#End Region

#Region "Form Events"

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        _presenter.OnViewReady()

        MyBase.OnLoad(e)

        ' The popup is not top level, so this targets the hosting form.
        MyBase.ParentForm.ControlBox = False

        Dim headerStyle As New DataGridViewCellStyle
        headerStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        headerStyle.BackColor = Color.MidnightBlue
        headerStyle.Font = New Font("Tahoma", 8, FontStyle.Bold)
        headerStyle.ForeColor = Color.WhiteSmoke
        headerStyle.WrapMode = DataGridViewTriState.False
        grdFIsToVoid.ColumnHeadersDefaultCellStyle = headerStyle

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' all the datasource setters go in this method
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BindData() Implements IVoidFIPopup.BindData
        cboVoidCodes.DataBindings.Clear()

        cboVoidCodes.ValueMember = "AssignedCd"
        cboVoidCodes.DisplayMember = "LongDc"

        cboVoidCodes.MyList = _presenter.VoidReasonCodes
        cboVoidCodes.MyActiveList = _presenter.ActiveVoidAllReasonCodes

        ' Index 0 acts as "no reason chosen": the apply-all handler ignores it and manual reason
        ' edits reset to it.
        cboVoidCodes.SelectedIndex = 0

        cboVoidCode.ValueMember = "AssignedCd"
        cboVoidCode.DisplayMember = "LongDc"
        ' The column binds the full code list so any stored code can display; the editing combo is
        ' switched to the active list only.
        cboVoidCode.DataSource = _presenter.VoidReasonCodes

        grdFIsToVoid.DataSource = VoidableFIs
    End Sub

    Private Sub IVoidFIPopup_SetStatusBarError(ByVal errorMessage As cErrorMessage) Implements IVoidFIPopup.SetStatusBarError

        'Clear prior error
        If errorMessage Is Nothing Then
            lblBaseStatus.Text = String.Empty 'Clear Message
            btnClose.Enabled = True
            Exit Sub
        End If

        lblBaseStatus.Text = errorMessage.PublicErrorCd.ToString() & " " & errorMessage.PublicErrorDc

        If errorMessage.MessageBoxType.HasValue Then
            ' Only types above 16 leave Close enabled; a missing type or 16 or below disables it.
            If errorMessage.MessageBoxType.Value > MessageBoxIcon.Error Then
                btnClose.Enabled = True
                Exit Sub
            End If
        End If

        btnClose.Enabled = False
    End Sub

#End Region

#Region "Control Events"


    Private Sub grdFIsToVoid_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFIsToVoid.CellContentClick

        If e.ColumnIndex = chkVoid.Index Then
            btnClose.Enabled = False
            ' Ticking blocks closing until Close validates and voids.
            _presenter.MyWorkSpace.CanClose = False
        End If

    End Sub

    Private Sub grdFIsToVoid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFIsToVoid.CellEndEdit

        Dim myFI As cFI = grdFIsToVoid.Rows(grdFIsToVoid.CurrentRow.Index).DataBoundItem

        If grdFIsToVoid.CurrentCell.ColumnIndex = GridColumn.[Void] Then

            If grdFIsToVoid.CurrentCell.Value = True Then             ' Then allow them to enter a void reason

                grdFIsToVoid.Item(GridColumn.Reason, grdFIsToVoid.CurrentRow.Index).ReadOnly = False
                myFI.VoidDt = Date.Now

            Else

                grdFIsToVoid.Item(GridColumn.Reason, grdFIsToVoid.CurrentRow.Index).Value = Nothing
                grdFIsToVoid.Item(GridColumn.Reason, grdFIsToVoid.CurrentRow.Index).ReadOnly = True
                myFI.VoidDt = Nothing
            End If


        ElseIf grdFIsToVoid.CurrentCell.ColumnIndex = GridColumn.Reason Then

            ' A row reason that differs from the apply-all code resets the combo and clears the
            ' held code, so choosing that code again reapplies it.
            If grdFIsToVoid.CurrentCell.Value <> _holdVoidAllReason Then

                cboVoidCodes.SelectedIndex = 0  ' This deliberately but silently resets the combo box

                _holdVoidAllReason = String.Empty

            End If
        End If

        _presenter.Validate(myFI)

    End Sub

    Private Sub grdFIsToVoid_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdFIsToVoid.EditingControlShowing

        If grdFIsToVoid.CurrentCell.ColumnIndex = GridColumn.Reason Then
            Dim combo As ComboBox = CType(grdFIsToVoid.EditingControl, ComboBox)

            ' Read before DataSource is replaced, since rebinding resets the selection; an
            ' inactive or missing current code falls back to the first entry.
            Dim currentCode As cCode = combo.SelectedItem

            combo.DisplayMember = "LongDc"
            combo.ValueMember = "AssignedCd"



            Dim activeVoidReasonCodes As ClientList(Of cCode) = _presenter.ActiveVoidReasonCodes

            If Not activeVoidReasonCodes Is Nothing Then
                combo.DataSource = activeVoidReasonCodes
            End If

            If currentCode IsNot Nothing AndAlso currentCode.Status = "A" Then
                combo.SelectedItem = currentCode
            Else
                combo.SelectedIndex = 0
            End If


        End If

    End Sub

    Private Sub cboVoidCodes_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVoidCodes.SelectionChangeCommitted

        Dim displayValue As String = String.Empty

        If Not cboVoidCodes.SelectedValue Is Nothing AndAlso Not grdFIsToVoid.CurrentRow Is Nothing Then

            ' Reselecting the held code or index 0 changes nothing.
            If cboVoidCodes.SelectedValue <> _holdVoidAllReason Then
                If cboVoidCodes.SelectedIndex <> 0 Then

                    _holdVoidAllReason = CStr(cboVoidCodes.SelectedValue)
                    displayValue = CStr(cboVoidCodes.SelectedValue)

                    Dim holdRowEditing As Integer = grdFIsToVoid.RowEditing

                    Dim myFI As cFI
                    For Each myFI In _presenter.VoidableFIs

                        If myFI.SelectedToVoid Then
                            ' Unticked FIs keep their reason.
                            myFI.VoidReasonCd = _holdVoidAllReason

                        End If
                    Next

                    ' The bulk update goes through the bound objects, so the editing row is put
                    ' back as it was.
                    grdFIsToVoid.RowEditing = holdRowEditing

                    Dim validateMyFI As cFI = grdFIsToVoid.Rows(grdFIsToVoid.CurrentRow.Index).DataBoundItem

                    ' Only the current row is validated here; the rest are validated on Close.
                    _presenter.Validate(validateMyFI)

                    ' Repaint because cells were changed through their objects, not the grid.
                    grdFIsToVoid.Invalidate()
                End If
            End If
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Dim allValid As Boolean = True

        Dim myFI As cFI
        For Each myFI In _presenter.VoidableFIs
            If myFI.SelectedToVoid Then
                ' Stops at the first failure. With nothing ticked this stays True and the voiding
                ' call still runs.
                allValid = _presenter.Validate(myFI)
                If allValid = False Then
                    Exit For
                End If
            End If
        Next

        If allValid = True Then

            'Disable button control to make sure it isn't 'click-happy'
            btnClose.Enabled = False
            _presenter.ReturnAndVoidFIs()
            ' Closing is allowed again only after the void call returns.
            _presenter.MyWorkSpace.CanClose = True
            Me.Close()

        End If

    End Sub

#End Region

End Class
