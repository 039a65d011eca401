<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReissueFIPopup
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
        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblFIsToReissue = New System.Windows.Forms.Label
        Me.grdFIsToReissue = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.txtParticipantName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chkReissue = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.txtFINumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtFDTU = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cboVoidCode = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.cboVoidCodes = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.lblSelectHereToChange = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        CType(Me.grdFIsToReissue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(-3, 283)
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(574, 283)
        '
        'lblFIsToReissue
        '
        Me.lblFIsToReissue.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblFIsToReissue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFIsToReissue.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFIsToReissue.Location = New System.Drawing.Point(57, 12)
        Me.lblFIsToReissue.Name = "lblFIsToReissue"
        Me.lblFIsToReissue.Size = New System.Drawing.Size(555, 20)
        Me.lblFIsToReissue.TabIndex = 0
        Me.lblFIsToReissue.Text = "FIs to Reprint"
        Me.lblFIsToReissue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdFIsToReissue
        '
        Me.grdFIsToReissue.AddRowButton = Nothing
        Me.grdFIsToReissue.AllowUserToAddRows = False
        Me.grdFIsToReissue.AllowUserToDeleteRows = False
        Me.grdFIsToReissue.AllowUserToResizeColumns = False
        Me.grdFIsToReissue.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToReissue.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdFIsToReissue.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToReissue.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIsToReissue.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdFIsToReissue.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFIsToReissue.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txtParticipantName, Me.chkReissue, Me.txtFINumber, Me.txtFDTU, Me.cboVoidCode})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIsToReissue.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdFIsToReissue.EnableHeadersVisualStyles = False
        Me.grdFIsToReissue.Location = New System.Drawing.Point(57, 32)
        Me.grdFIsToReissue.MultiSelect = False
        Me.grdFIsToReissue.Name = "grdFIsToReissue"
        Me.grdFIsToReissue.RemoveRowButton = Nothing
        Me.grdFIsToReissue.RowEditing = -1
        Me.grdFIsToReissue.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdFIsToReissue.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdFIsToReissue.RowHeadersWidth = 21
        Me.grdFIsToReissue.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToReissue.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdFIsToReissue.RowValid = True
        Me.grdFIsToReissue.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdFIsToReissue.Size = New System.Drawing.Size(555, 162)
        Me.grdFIsToReissue.TabIndex = 1
        '
        'txtParticipantName
        '
        Me.txtParticipantName.DataPropertyName = "ParticipantName"
        Me.txtParticipantName.Frozen = True
        Me.txtParticipantName.HeaderText = "Participant Name"
        Me.txtParticipantName.Name = "txtParticipantName"
        Me.txtParticipantName.ReadOnly = True
        Me.txtParticipantName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtParticipantName.Width = 130
        '
        'chkReissue
        '
        Me.chkReissue.DataPropertyName = "SelectedToReprint"
        Me.chkReissue.HeaderText = "Reprint"
        Me.chkReissue.Name = "chkReissue"
        Me.chkReissue.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.chkReissue.Width = 60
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
        Me.cboVoidCode.MinimumWidth = 50
        Me.cboVoidCode.Name = "cboVoidCode"
        Me.cboVoidCode.ReadOnly = True
        Me.cboVoidCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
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
        Me.cboVoidCodes.TabIndex = 3
        Me.cboVoidCodes.Type = TALMEBEX.Infrastructure.Control.AcceptedType.[Default]
        '
        'lblSelectHereToChange
        '
        Me.lblSelectHereToChange.AutoSize = True
        Me.lblSelectHereToChange.Location = New System.Drawing.Point(109, 214)
        Me.lblSelectHereToChange.Name = "lblSelectHereToChange"
        Me.lblSelectHereToChange.Size = New System.Drawing.Size(255, 13)
        Me.lblSelectHereToChange.TabIndex = 2
        Me.lblSelectHereToChange.Text = "Select Here to Change Void Code of All Selected FIs"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(380, 257)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(213, 257)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'ReissueFIPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblFIsToReissue)
        Me.Controls.Add(Me.grdFIsToReissue)
        Me.Controls.Add(Me.cboVoidCodes)
        Me.Controls.Add(Me.lblSelectHereToChange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.hlpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Clinic_Services_Food_Benefits_(Paper_FI)_Panels/Reprint" & _
                "_FI_Pop-Up_Window.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "ReissueFIPopup"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = "ReissueFIPopup"
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblSelectHereToChange, 0)
        Me.Controls.SetChildIndex(Me.cboVoidCodes, 0)
        Me.Controls.SetChildIndex(Me.grdFIsToReissue, 0)
        Me.Controls.SetChildIndex(Me.lblFIsToReissue, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnPrint, 0)
        CType(Me.grdFIsToReissue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFIsToReissue As System.Windows.Forms.Label
    Friend WithEvents grdFIsToReissue As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents cboVoidCodes As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblSelectHereToChange As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents txtParticipantName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkReissue As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents txtFINumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtFDTU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cboVoidCode As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
End Class
