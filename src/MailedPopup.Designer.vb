<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MailedPopup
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
        Me.lblFIsToMark = New System.Windows.Forms.Label
        Me.grdFIsToMark = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.txtParticipantName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chkMailed = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.txtFINumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtFDTU = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cboMailedReason = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.btnClose = New System.Windows.Forms.Button
        Me.extPopupBase = New TALMEBEX.Infrastructure.Control.WICExtender
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        CType(Me.grdFIsToMark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(12, 276)
        Me.extPopupBase.SetRequired(Me.lblModifiedUser, False)
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(574, 285)
        Me.extPopupBase.SetRequired(Me.lblModifiedDate, False)
        '
        'lblFIsToMark
        '
        Me.lblFIsToMark.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblFIsToMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFIsToMark.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFIsToMark.Location = New System.Drawing.Point(59, 12)
        Me.lblFIsToMark.Name = "lblFIsToMark"
        Me.extPopupBase.SetRequired(Me.lblFIsToMark, False)
        Me.lblFIsToMark.Size = New System.Drawing.Size(551, 20)
        Me.lblFIsToMark.TabIndex = 0
        Me.lblFIsToMark.Text = "FIs"
        Me.lblFIsToMark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdFIsToMark
        '
        Me.grdFIsToMark.AddRowButton = Nothing
        Me.grdFIsToMark.AllowUserToAddRows = False
        Me.grdFIsToMark.AllowUserToDeleteRows = False
        Me.grdFIsToMark.AllowUserToResizeColumns = False
        Me.grdFIsToMark.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToMark.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdFIsToMark.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToMark.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIsToMark.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdFIsToMark.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFIsToMark.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txtParticipantName, Me.chkMailed, Me.txtFINumber, Me.txtFDTU, Me.cboMailedReason})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdFIsToMark.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdFIsToMark.EnableHeadersVisualStyles = False
        Me.grdFIsToMark.Location = New System.Drawing.Point(59, 32)
        Me.grdFIsToMark.MultiSelect = False
        Me.grdFIsToMark.Name = "grdFIsToMark"
        Me.grdFIsToMark.RemoveRowButton = Nothing
        Me.grdFIsToMark.RowEditing = -1
        Me.grdFIsToMark.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdFIsToMark.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdFIsToMark.RowHeadersWidth = 21
        Me.grdFIsToMark.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdFIsToMark.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdFIsToMark.RowValid = True
        Me.grdFIsToMark.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdFIsToMark.Size = New System.Drawing.Size(551, 199)
        Me.grdFIsToMark.TabIndex = 1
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
        'chkMailed
        '
        Me.chkMailed.DataPropertyName = "SelectedToMail"
        Me.chkMailed.HeaderText = "Mailed"
        Me.chkMailed.Name = "chkMailed"
        Me.chkMailed.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.chkMailed.Width = 60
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
        Me.txtFDTU.DataPropertyName = "FirstUseDt"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtFDTU.DefaultCellStyle = DataGridViewCellStyle7
        Me.txtFDTU.HeaderText = "FDTU"
        Me.txtFDTU.Name = "txtFDTU"
        Me.txtFDTU.ReadOnly = True
        Me.txtFDTU.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.txtFDTU.Width = 80
        '
        'cboMailedReason
        '
        Me.cboMailedReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.cboMailedReason.DataPropertyName = "CheckMailedRsnCd"
        Me.cboMailedReason.HeaderText = "Reason"
        Me.cboMailedReason.MinimumWidth = 75
        Me.cboMailedReason.Name = "cboMailedReason"
        Me.cboMailedReason.ReadOnly = True
        Me.cboMailedReason.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(297, 250)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'MailedPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblFIsToMark)
        Me.Controls.Add(Me.grdFIsToMark)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.hlpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Clinic_Services_Food_Benefits_(Paper_FI)_Panels/Mail_FIs_" & _
                "Pop-Up_Window.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "MailedPopup"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = "MailedFIPopup"
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.grdFIsToMark, 0)
        Me.Controls.SetChildIndex(Me.lblFIsToMark, 0)
        CType(Me.grdFIsToMark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFIsToMark As System.Windows.Forms.Label
    Friend WithEvents grdFIsToMark As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents extPopupBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents txtParticipantName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkMailed As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents txtFINumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtFDTU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cboMailedReason As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
End Class
