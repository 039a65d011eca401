Namespace Infrastructure.Layout

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class BaseClass_Simple_Popup
        Inherits System.Windows.Forms.Form

        'NOTE: The following procedure is required by the Windows Form Designer
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.stsBase = New System.Windows.Forms.StatusStrip
            Me.lblBaseStatus = New System.Windows.Forms.ToolStripStatusLabel
            Me.lblModifiedUser = New System.Windows.Forms.Label
            Me.lblModifiedDate = New System.Windows.Forms.Label
            Me.stsBase.SuspendLayout()
            Me.SuspendLayout()
            '
            'stsBase
            '
            Me.stsBase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblBaseStatus})
            Me.stsBase.Location = New System.Drawing.Point(0, 278)
            Me.stsBase.Name = "stsBase"
            Me.stsBase.Size = New System.Drawing.Size(400, 22)
            Me.stsBase.SizingGrip = False
            Me.stsBase.TabIndex = 0
            '
            'lblBaseStatus
            '
            Me.lblBaseStatus.Name = "lblBaseStatus"
            Me.lblBaseStatus.Size = New System.Drawing.Size(385, 17)
            Me.lblBaseStatus.Spring = True
            Me.lblBaseStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblModifiedUser
            '
            Me.lblModifiedUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lblModifiedUser.AutoSize = True
            Me.lblModifiedUser.Location = New System.Drawing.Point(12, 256)
            Me.lblModifiedUser.Name = "lblModifiedUser"
            Me.lblModifiedUser.Size = New System.Drawing.Size(0, 13)
            Me.lblModifiedUser.TabIndex = 1
            '
            'lblModifiedDate
            '
            Me.lblModifiedDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lblModifiedDate.AutoSize = True
            Me.lblModifiedDate.Location = New System.Drawing.Point(300, 256)
            Me.lblModifiedDate.Name = "lblModifiedDate"
            Me.lblModifiedDate.Size = New System.Drawing.Size(0, 13)
            Me.lblModifiedDate.TabIndex = 2
            '
            'BaseClass_Simple_Popup
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(400, 300)
            Me.Controls.Add(Me.lblModifiedDate)
            Me.Controls.Add(Me.lblModifiedUser)
            Me.Controls.Add(Me.stsBase)
            Me.Name = "BaseClass_Simple_Popup"
            Me.stsBase.ResumeLayout(False)
            Me.stsBase.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Private WithEvents stsBase As System.Windows.Forms.StatusStrip
        Protected Friend WithEvents lblBaseStatus As System.Windows.Forms.ToolStripStatusLabel
        Protected Friend WithEvents lblModifiedUser As System.Windows.Forms.Label
        Protected Friend WithEvents lblModifiedDate As System.Windows.Forms.Label

    End Class

End Namespace
