<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VoidFIPopup
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Simple_Popup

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.extPopupBase = New TALMEBEX.Infrastructure.Control.WICExtender
        Me.lblSelectHereToChange = New System.Windows.Forms.Label
        Me.lblFIsToVoid = New System.Windows.Forms.Label
        Me.grdFIsToVoid = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.txtParticipantName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chkVoid = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.txtFINumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtFDTU = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cboVoidCode = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.btnClose = New System.Windows.Forms.Button
        Me.cboVoidCodes = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        CType(Me.grdFIsToVoid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(12, 281)
        Me.extPopupBase.SetRequired(Me.lblModifiedUser, False)
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(574, 281)
        Me.extPopupBase.SetRequired(Me.lblModifiedDate, False)
        '
        'lblSelectHereToChange
        '
        Me.lblSelectHereToChange.AutoSize = True
        Me.lblSelectHereToChange.Location = New System.Drawing.Point(109, 214)
        Me.lblSelectHereToChange.Name = "lblSelectHereToChange"
        Me.extPopupBase.SetRequired(Me.lblSelectHereToChange, False)
        Me.lblSelectHereToChange.Size = New System.Drawing.Size(255, 13)
        Me.lblSelectHereToChange.TabIndex = 12
        Me.lblSelectHereToChange.Text = "Select Here to Change Void Code of All Selected FIs"
        '
        'lblFIsToVoid
        '
        Me.lblFIsToVoid.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblFIsToVoid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFIsToVoid.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFIsToVoid.Location = New System.Drawing.Point(59, 12)
        Me.lblFIsToVoid.Name = "lblFIsToVoid"
        Me.extPopupBase.SetRequired(Me.lblFIsToVoid, False)
        Me.lblFIsToVoid.Size = New System.Drawing.Size(551, 20)
        Me.lblFIsToVoid.TabIndex = 15
        Me.lblFIsToVoid.Text = "FIs to Void"
        Me.lblFIsToVoid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdFIsToVoid
        '
        Me.grdFIsToVoid.AddRowButton = Nothing
        Me.grdFIsToVoid.AllowUserToAddRows = False
        Me.grdFIsToVoid.AllowUserToDeleteRows = False
        Me.grdFIsToVoid.AllowUserToResizeColumns = False
        Me.grdFIsToVoid.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToVoid.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdFIsToVoid.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToVoid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIsToVoid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdFIsToVoid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFIsToVoid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txtParticipantName, Me.chkVoid, Me.txtFINumber, Me.txtFDTU, Me.cboVoidCode})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIsToVoid.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdFIsToVoid.EnableHeadersVisualStyles = False
        Me.grdFIsToVoid.Location = New System.Drawing.Point(59, 32)
        Me.grdFIsToVoid.MultiSelect = False
        Me.grdFIsToVoid.Name = "grdFIsToVoid"
        Me.grdFIsToVoid.RemoveRowButton = Nothing
        Me.grdFIsToVoid.RowEditing = -1
        Me.grdFIsToVoid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdFIsToVoid.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdFIsToVoid.RowHeadersWidth = 21
        Me.grdFIsToVoid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToVoid.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdFIsToVoid.RowValid = True
        Me.grdFIsToVoid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdFIsToVoid.Size = New System.Drawing.Size(551, 162)
        Me.grdFIsToVoid.TabIndex = 11
        '
        'txtParticipantName
        '
        Me.txtParticipantName.DataPropertyName = "ParticipantName"
        Me.txtParticipantName.Frozen = True
        Me.txtParticipantName.HeaderText = "Participant Name"
        Me.txtParticipantName.Name = "txtParticipantName"
        Me.txtParticipantName.ReadOnly = True
        Me.txtParticipantName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtParticipantName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.txtParticipantName.Width = 130
        '
        'chkVoid
        '
        Me.chkVoid.DataPropertyName = "SelectedToVoid"
        Me.chkVoid.HeaderText = "Void"
        Me.chkVoid.Name = "chkVoid"
        Me.chkVoid.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.chkVoid.Width = 50
        '
        'txtFINumber
        '
        Me.txtFINumber.DataPropertyName = "FI_Nr_Trim"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.txtFINumber.DefaultCellStyle = DataGridViewCellStyle6
        Me.txtFINumber.HeaderText = "FI Number"
        Me.txtFINumber.MaxInputLength = 8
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
        'cboVoidCode
        '
        Me.cboVoidCode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.cboVoidCode.DataPropertyName = "VoidReasonDropdown"
        Me.cboVoidCode.HeaderText = "Void Code"
        Me.cboVoidCode.MinimumWidth = 75
        Me.cboVoidCode.Name = "cboVoidCode"
        Me.cboVoidCode.ReadOnly = True
        Me.cboVoidCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(297, 255)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cboVoidCodes
        '
        Me.cboVoidCodes.AllowNull = False
        Me.cboVoidCodes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoidCodes.FormattingEnabled = True
        Me.cboVoidCodes.Location = New System.Drawing.Point(369, 214)
        Me.cboVoidCodes.MyActiveList = Nothing
        Me.cboVoidCodes.MyList = Nothing
        Me.cboVoidCodes.Name = "cboVoidCodes"
        Me.cboVoidCodes.ReadOnly = False
        Me.cboVoidCodes.Size = New System.Drawing.Size(191, 21)
        Me.cboVoidCodes.TabIndex = 13
        Me.cboVoidCodes.Type = TALMEBEX.Infrastructure.Control.AcceptedType.All
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'VoidFIPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblFIsToVoid)
        Me.Controls.Add(Me.grdFIsToVoid)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cboVoidCodes)
        Me.Controls.Add(Me.lblSelectHereToChange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.hlpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Clinic_Services_Food_Benefits_(Paper_FI)_Panels/Void_FIs" & _
                "_Pop-Up_Window.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "VoidFIPopup"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = "Void FIs"
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblSelectHereToChange, 0)
        Me.Controls.SetChildIndex(Me.cboVoidCodes, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.grdFIsToVoid, 0)
        Me.Controls.SetChildIndex(Me.lblFIsToVoid, 0)
        CType(Me.grdFIsToVoid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extPopupBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents grdFIsToVoid As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboVoidCodes As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblSelectHereToChange As System.Windows.Forms.Label
    Friend WithEvents lblFIsToVoid As System.Windows.Forms.Label
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents txtParticipantName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkVoid As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents txtFINumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtFDTU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cboVoidCode As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
