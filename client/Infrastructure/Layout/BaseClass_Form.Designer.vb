Namespace Infrastructure.Layout

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class BaseClass_Form
        Inherits System.Windows.Forms.Form

        'NOTE: The following procedure is required by the Windows Form Designer
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.lblHeader = New System.Windows.Forms.Label
            Me.txtFocus = New System.Windows.Forms.TextBox
            Me.lblModifiedUser = New System.Windows.Forms.Label
            Me.lblmodifiedDate = New System.Windows.Forms.Label
            Me.SuspendLayout()
            '
            'lblHeader
            '
            Me.lblHeader.BackColor = System.Drawing.SystemColors.GradientActiveCaption
            Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
            Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblHeader.Location = New System.Drawing.Point(0, 0)
            Me.lblHeader.Name = "lblHeader"
            Me.lblHeader.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
            Me.lblHeader.Size = New System.Drawing.Size(800, 22)
            Me.lblHeader.TabIndex = 0
            Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            Me.lblHeader.UseMnemonic = False
            '
            'txtFocus (out of sight; takes the focus away from the other controls)
            '
            Me.txtFocus.Location = New System.Drawing.Point(-200, -200)
            Me.txtFocus.Name = "txtFocus"
            Me.txtFocus.Size = New System.Drawing.Size(10, 20)
            Me.txtFocus.TabIndex = 0
            Me.txtFocus.TabStop = False
            '
            'lblModifiedUser
            '
            Me.lblModifiedUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lblModifiedUser.AutoSize = True
            Me.lblModifiedUser.Location = New System.Drawing.Point(12, 480)
            Me.lblModifiedUser.Name = "lblModifiedUser"
            Me.lblModifiedUser.Size = New System.Drawing.Size(0, 13)
            Me.lblModifiedUser.TabIndex = 1
            '
            'lblmodifiedDate
            '
            Me.lblmodifiedDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lblmodifiedDate.AutoSize = True
            Me.lblmodifiedDate.Location = New System.Drawing.Point(700, 480)
            Me.lblmodifiedDate.Name = "lblmodifiedDate"
            Me.lblmodifiedDate.Size = New System.Drawing.Size(0, 13)
            Me.lblmodifiedDate.TabIndex = 2
            '
            'BaseClass_Form
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(800, 500)
            Me.Controls.Add(Me.lblmodifiedDate)
            Me.Controls.Add(Me.lblModifiedUser)
            Me.Controls.Add(Me.txtFocus)
            Me.Controls.Add(Me.lblHeader)
            Me.Name = "BaseClass_Form"
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Private WithEvents lblHeader As System.Windows.Forms.Label
        Protected Friend WithEvents txtFocus As System.Windows.Forms.TextBox
        Protected Friend WithEvents lblModifiedUser As System.Windows.Forms.Label
        Protected Friend WithEvents lblmodifiedDate As System.Windows.Forms.Label

    End Class

End Namespace
