Imports TALMEBEX.Infrastructure.Control
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FIHistoryView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.chkIncludeArchive = New System.Windows.Forms.CheckBox
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender
        Me.txtFIHistoryParticipant = New System.Windows.Forms.TextBox
        Me.bsFamily = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsFI = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsFamilyMember = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsParticipant = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlGrids = New System.Windows.Forms.Panel
        Me.grdFIHistory = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.txtFINumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtFDTU = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtRedeemedDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtRedeemedAmt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtReissued = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtVoidCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtReissuedFINumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        CType(Me.bsFamily, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFamilyMember, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsParticipant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrids.SuspendLayout()
        CType(Me.grdFIHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblmodifiedDate
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.None)
        '
        'chkIncludeArchive
        '
        Me.chkIncludeArchive.AutoSize = True
        Me.chkIncludeArchive.Location = New System.Drawing.Point(660, 33)
        Me.chkIncludeArchive.Name = "chkIncludeArchive"
        Me.chkIncludeArchive.Size = New System.Drawing.Size(100, 17)
        Me.chkIncludeArchive.TabIndex = 402
        Me.chkIncludeArchive.Text = "Include Archive"
        Me.chkIncludeArchive.UseVisualStyleBackColor = True
        '
        'txtFIHistoryParticipant
        '
        Me.txtFIHistoryParticipant.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.txtFIHistoryParticipant.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.extBase.SetCanBeNegative(Me.txtFIHistoryParticipant, False)
        Me.txtFIHistoryParticipant.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.extBase.SetIntegerLength(Me.txtFIHistoryParticipant, CType(0, Byte))
        Me.txtFIHistoryParticipant.Location = New System.Drawing.Point(0, 0)
        Me.txtFIHistoryParticipant.Name = "txtFIHistoryParticipant"
        Me.txtFIHistoryParticipant.Size = New System.Drawing.Size(655, 20)
        Me.txtFIHistoryParticipant.TabIndex = 405
        Me.extBase.SetValueType(Me.txtFIHistoryParticipant, TALMEBEX.Infrastructure.Control.AcceptedType.None)
        Me.txtFIHistoryParticipant.Visible = False
        '
        'pnlGrids
        '
        Me.pnlGrids.AutoScroll = True
        Me.pnlGrids.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlGrids.Controls.Add(Me.txtFIHistoryParticipant)
        Me.pnlGrids.Location = New System.Drawing.Point(12, 68)
        Me.pnlGrids.MaximumSize = New System.Drawing.Size(693, 399)
        Me.pnlGrids.Name = "pnlGrids"
        Me.pnlGrids.Size = New System.Drawing.Size(693, 399)
        Me.pnlGrids.TabIndex = 403
        '
        'grdFIHistory
        '
        Me.grdFIHistory.AddRowButton = Nothing
        Me.grdFIHistory.AllowUserToAddRows = False
        Me.grdFIHistory.AllowUserToDeleteRows = False
        Me.grdFIHistory.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIHistory.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdFIHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFIHistory.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIHistory.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIHistory.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdFIHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFIHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txtFINumber, Me.txtFDTU, Me.txtRedeemedDate, Me.txtRedeemedAmt, Me.txtReissued, Me.txtVoidCode, Me.txtReissuedFINumber})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIHistory.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdFIHistory.EnableHeadersVisualStyles = False
        Me.grdFIHistory.Location = New System.Drawing.Point(9, 180)
        Me.grdFIHistory.MultiSelect = False
        Me.grdFIHistory.Name = "grdFIHistory"
        Me.grdFIHistory.RemoveRowButton = Nothing
        Me.grdFIHistory.RowEditing = -1
        Me.grdFIHistory.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdFIHistory.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdFIHistory.RowHeadersWidth = 21
        Me.grdFIHistory.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIHistory.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdFIHistory.RowValid = True
        Me.grdFIHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdFIHistory.Size = New System.Drawing.Size(655, 127)
        Me.grdFIHistory.TabIndex = 407
        Me.grdFIHistory.Visible = False
        '
        'txtFINumber
        '
        Me.txtFINumber.DataPropertyName = "FI_Nr"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtFINumber.DefaultCellStyle = DataGridViewCellStyle6
        Me.txtFINumber.FillWeight = 80.0!
        Me.txtFINumber.Frozen = True
        Me.txtFINumber.HeaderText = "FI #"
        Me.txtFINumber.MaxInputLength = 100
        Me.txtFINumber.MinimumWidth = 10
        Me.txtFINumber.Name = "txtFINumber"
        Me.txtFINumber.ReadOnly = True
        Me.txtFINumber.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtFINumber.Width = 70
        '
        'txtFDTU
        '
        Me.txtFDTU.DataPropertyName = "FirstUseDtDisplay"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtFDTU.DefaultCellStyle = DataGridViewCellStyle7
        Me.txtFDTU.HeaderText = "FDTU"
        Me.txtFDTU.Name = "txtFDTU"
        Me.txtFDTU.ReadOnly = True
        Me.txtFDTU.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtFDTU.Width = 80
        '
        'txtRedeemedDate
        '
        Me.txtRedeemedDate.DataPropertyName = "RedemptionDtDisplay"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtRedeemedDate.DefaultCellStyle = DataGridViewCellStyle8
        Me.txtRedeemedDate.HeaderText = "Redeemed Date"
        Me.txtRedeemedDate.MinimumWidth = 10
        Me.txtRedeemedDate.Name = "txtRedeemedDate"
        Me.txtRedeemedDate.ReadOnly = True
        Me.txtRedeemedDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtRedeemedDate.Width = 110
        '
        'txtRedeemedAmt
        '
        Me.txtRedeemedAmt.DataPropertyName = "RedemptionAmtDisplay"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtRedeemedAmt.DefaultCellStyle = DataGridViewCellStyle9
        Me.txtRedeemedAmt.HeaderText = "Redeemed Amt."
        Me.txtRedeemedAmt.MinimumWidth = 10
        Me.txtRedeemedAmt.Name = "txtRedeemedAmt"
        Me.txtRedeemedAmt.ReadOnly = True
        Me.txtRedeemedAmt.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtRedeemedAmt.Width = 110
        '
        'txtReissued
        '
        Me.txtReissued.DataPropertyName = "ReissuedDisplay"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtReissued.DefaultCellStyle = DataGridViewCellStyle10
        Me.txtReissued.HeaderText = "Reissued?"
        Me.txtReissued.Name = "txtReissued"
        Me.txtReissued.ReadOnly = True
        Me.txtReissued.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtReissued.Width = 70
        '
        'txtVoidCode
        '
        Me.txtVoidCode.DataPropertyName = "VoidReasonDisplay"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.txtVoidCode.DefaultCellStyle = DataGridViewCellStyle11
        Me.txtVoidCode.HeaderText = "Void Code"
        Me.txtVoidCode.Name = "txtVoidCode"
        Me.txtVoidCode.ReadOnly = True
        Me.txtVoidCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtVoidCode.Width = 70
        '
        'txtReissuedFINumber
        '
        Me.txtReissuedFINumber.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.txtReissuedFINumber.DataPropertyName = "ReIssuedFIDisplay"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtReissuedFINumber.DefaultCellStyle = DataGridViewCellStyle12
        Me.txtReissuedFINumber.HeaderText = "Original FI #"
        Me.txtReissuedFINumber.MinimumWidth = 10
        Me.txtReissuedFINumber.Name = "txtReissuedFINumber"
        Me.txtReissuedFINumber.ReadOnly = True
        Me.txtReissuedFINumber.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'FIHistoryView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.grdFIHistory)
        Me.Controls.Add(Me.pnlGrids)
        Me.Controls.Add(Me.chkIncludeArchive)
        Me.HeaderText = "FI History"
        Me.hlpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Clinic_Services_Food_Benefits_(Paper_FI)_Panels/FI_Histor" & _
                "y_Panel.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "FIHistoryView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = "FIHistory"
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.chkIncludeArchive, 0)
        Me.Controls.SetChildIndex(Me.pnlGrids, 0)
        Me.Controls.SetChildIndex(Me.grdFIHistory, 0)
        CType(Me.bsFamily, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFamilyMember, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsParticipant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrids.ResumeLayout(False)
        Me.pnlGrids.PerformLayout()
        CType(Me.grdFIHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkIncludeArchive As System.Windows.Forms.CheckBox
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents bsFamily As System.Windows.Forms.BindingSource
    Friend WithEvents bsFI As System.Windows.Forms.BindingSource
    Friend WithEvents bsFamilyMember As System.Windows.Forms.BindingSource
    Friend WithEvents bsParticipant As System.Windows.Forms.BindingSource
    Friend WithEvents pnlGrids As System.Windows.Forms.Panel
    Friend WithEvents txtFIHistoryParticipant As System.Windows.Forms.TextBox
    Friend WithEvents grdFIHistory As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents txtFINumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtFDTU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtRedeemedDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtRedeemedAmt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtReissued As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtVoidCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtReissuedFINumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents tab As System.Windows.Forms.TabControl
    Friend WithEvents tabStatus As System.Windows.Forms.TabPage
    Friend WithEvents lblAltName As System.Windows.Forms.Label
    Friend WithEvents lblEAPfrmName As System.Windows.Forms.Label
    Friend WithEvents lblEAPto As System.Windows.Forms.Label
    Friend WithEvents txtAltName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtEAPFromName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtEAPToName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents lblIBID As System.Windows.Forms.Label
    Friend WithEvents txtIdBdgID As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtLastName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtFirstName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtMidInit As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtSSN As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents dtpEAPPConferenceDt As TALMEBEX.Infrastructure.Control.DateTimePickerNode
    Friend WithEvents dtpBirthdate As TALMEBEX.Infrastructure.Control.DateTimePickerNode
    Friend WithEvents cboSuffix As TALMEBEX.Infrastructure.Control.ComboBoxNode
    Friend WithEvents lblDOB As System.Windows.Forms.Label
    Friend WithEvents lblSuffix As System.Windows.Forms.Label
    Friend WithEvents lblSSN As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblEAPPCDt As System.Windows.Forms.Label
    Friend WithEvents dateToBeDisplayed As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbTerminated As System.Windows.Forms.CheckBox
    Friend WithEvents lblNote3 As System.Windows.Forms.Label

End Class
