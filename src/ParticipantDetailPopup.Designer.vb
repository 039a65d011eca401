<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParticipantDetailPopup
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
        Me.components = New System.ComponentModel.Container
        Me.lblName = New System.Windows.Forms.Label
        Me.lblNameValue = New System.Windows.Forms.Label
        Me.lblBirthDate = New System.Windows.Forms.Label
        Me.lblBirthDateValue = New System.Windows.Forms.Label
        Me.lblAgeInMonths = New System.Windows.Forms.Label
        Me.lblAgeInMonthsValue = New System.Windows.Forms.Label
        Me.lblParticipantType = New System.Windows.Forms.Label
        Me.lblParticipantTypeValue = New System.Windows.Forms.Label
        Me.lblCertificationStart = New System.Windows.Forms.Label
        Me.lblCertificationStartValue = New System.Windows.Forms.Label
        Me.lblCertificationEnd = New System.Windows.Forms.Label
        Me.lblCertificationEndValue = New System.Windows.Forms.Label
        Me.lblFIIssuanceCode = New System.Windows.Forms.Label
        Me.lblFIIssuanceCodeValue = New System.Windows.Forms.Label
        Me.lblPackages = New System.Windows.Forms.Label
        Me.lblPackagesValue = New System.Windows.Forms.Label
        Me.grpParticipantInformation = New System.Windows.Forms.GroupBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpParticipantInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(12, 310)
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(330, 310)
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(10, 20)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(130, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblName.UseMnemonic = False
        '
        'lblNameValue
        '
        Me.lblNameValue.Location = New System.Drawing.Point(146, 20)
        Me.lblNameValue.Name = "lblNameValue"
        Me.lblNameValue.Size = New System.Drawing.Size(300, 20)
        Me.lblNameValue.TabIndex = 1
        Me.lblNameValue.UseMnemonic = False
        '
        'lblBirthDate
        '
        Me.lblBirthDate.Location = New System.Drawing.Point(10, 43)
        Me.lblBirthDate.Name = "lblBirthDate"
        Me.lblBirthDate.Size = New System.Drawing.Size(130, 20)
        Me.lblBirthDate.TabIndex = 2
        Me.lblBirthDate.Text = "Birth Date:"
        Me.lblBirthDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblBirthDate.UseMnemonic = False
        '
        'lblBirthDateValue
        '
        Me.lblBirthDateValue.Location = New System.Drawing.Point(146, 43)
        Me.lblBirthDateValue.Name = "lblBirthDateValue"
        Me.lblBirthDateValue.Size = New System.Drawing.Size(300, 20)
        Me.lblBirthDateValue.TabIndex = 3
        Me.lblBirthDateValue.UseMnemonic = False
        '
        'lblAgeInMonths
        '
        Me.lblAgeInMonths.Location = New System.Drawing.Point(10, 66)
        Me.lblAgeInMonths.Name = "lblAgeInMonths"
        Me.lblAgeInMonths.Size = New System.Drawing.Size(130, 20)
        Me.lblAgeInMonths.TabIndex = 4
        Me.lblAgeInMonths.Text = "Age (Months):"
        Me.lblAgeInMonths.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblAgeInMonths.UseMnemonic = False
        '
        'lblAgeInMonthsValue
        '
        Me.lblAgeInMonthsValue.Location = New System.Drawing.Point(146, 66)
        Me.lblAgeInMonthsValue.Name = "lblAgeInMonthsValue"
        Me.lblAgeInMonthsValue.Size = New System.Drawing.Size(300, 20)
        Me.lblAgeInMonthsValue.TabIndex = 5
        Me.lblAgeInMonthsValue.UseMnemonic = False
        '
        'lblParticipantType
        '
        Me.lblParticipantType.Location = New System.Drawing.Point(10, 89)
        Me.lblParticipantType.Name = "lblParticipantType"
        Me.lblParticipantType.Size = New System.Drawing.Size(130, 20)
        Me.lblParticipantType.TabIndex = 6
        Me.lblParticipantType.Text = "Participant Type:"
        Me.lblParticipantType.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParticipantType.UseMnemonic = False
        '
        'lblParticipantTypeValue
        '
        Me.lblParticipantTypeValue.Location = New System.Drawing.Point(146, 89)
        Me.lblParticipantTypeValue.Name = "lblParticipantTypeValue"
        Me.lblParticipantTypeValue.Size = New System.Drawing.Size(300, 20)
        Me.lblParticipantTypeValue.TabIndex = 7
        Me.lblParticipantTypeValue.UseMnemonic = False
        '
        'lblCertificationStart
        '
        Me.lblCertificationStart.Location = New System.Drawing.Point(10, 112)
        Me.lblCertificationStart.Name = "lblCertificationStart"
        Me.lblCertificationStart.Size = New System.Drawing.Size(130, 20)
        Me.lblCertificationStart.TabIndex = 8
        Me.lblCertificationStart.Text = "Certification Start:"
        Me.lblCertificationStart.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCertificationStart.UseMnemonic = False
        '
        'lblCertificationStartValue
        '
        Me.lblCertificationStartValue.Location = New System.Drawing.Point(146, 112)
        Me.lblCertificationStartValue.Name = "lblCertificationStartValue"
        Me.lblCertificationStartValue.Size = New System.Drawing.Size(300, 20)
        Me.lblCertificationStartValue.TabIndex = 9
        Me.lblCertificationStartValue.UseMnemonic = False
        '
        'lblCertificationEnd
        '
        Me.lblCertificationEnd.Location = New System.Drawing.Point(10, 135)
        Me.lblCertificationEnd.Name = "lblCertificationEnd"
        Me.lblCertificationEnd.Size = New System.Drawing.Size(130, 20)
        Me.lblCertificationEnd.TabIndex = 10
        Me.lblCertificationEnd.Text = "Certification End:"
        Me.lblCertificationEnd.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCertificationEnd.UseMnemonic = False
        '
        'lblCertificationEndValue
        '
        Me.lblCertificationEndValue.Location = New System.Drawing.Point(146, 135)
        Me.lblCertificationEndValue.Name = "lblCertificationEndValue"
        Me.lblCertificationEndValue.Size = New System.Drawing.Size(300, 20)
        Me.lblCertificationEndValue.TabIndex = 11
        Me.lblCertificationEndValue.UseMnemonic = False
        '
        'lblFIIssuanceCode
        '
        Me.lblFIIssuanceCode.Location = New System.Drawing.Point(10, 158)
        Me.lblFIIssuanceCode.Name = "lblFIIssuanceCode"
        Me.lblFIIssuanceCode.Size = New System.Drawing.Size(130, 20)
        Me.lblFIIssuanceCode.TabIndex = 12
        Me.lblFIIssuanceCode.Text = "FI Issuance Code:"
        Me.lblFIIssuanceCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblFIIssuanceCode.UseMnemonic = False
        '
        'lblFIIssuanceCodeValue
        '
        Me.lblFIIssuanceCodeValue.Location = New System.Drawing.Point(146, 158)
        Me.lblFIIssuanceCodeValue.Name = "lblFIIssuanceCodeValue"
        Me.lblFIIssuanceCodeValue.Size = New System.Drawing.Size(300, 20)
        Me.lblFIIssuanceCodeValue.TabIndex = 13
        Me.lblFIIssuanceCodeValue.UseMnemonic = False
        '
        'lblPackages
        '
        Me.lblPackages.Location = New System.Drawing.Point(10, 181)
        Me.lblPackages.Name = "lblPackages"
        Me.lblPackages.Size = New System.Drawing.Size(130, 20)
        Me.lblPackages.TabIndex = 14
        Me.lblPackages.Text = "Food Packages:"
        Me.lblPackages.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPackages.UseMnemonic = False
        '
        'lblPackagesValue
        '
        Me.lblPackagesValue.Location = New System.Drawing.Point(146, 181)
        Me.lblPackagesValue.Name = "lblPackagesValue"
        Me.lblPackagesValue.Size = New System.Drawing.Size(300, 60)
        Me.lblPackagesValue.TabIndex = 15
        Me.lblPackagesValue.UseMnemonic = False
        '
        'grpParticipantInformation
        '
        Me.grpParticipantInformation.Controls.Add(Me.lblNameValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblName)
        Me.grpParticipantInformation.Controls.Add(Me.lblBirthDateValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblBirthDate)
        Me.grpParticipantInformation.Controls.Add(Me.lblAgeInMonthsValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblAgeInMonths)
        Me.grpParticipantInformation.Controls.Add(Me.lblParticipantTypeValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblParticipantType)
        Me.grpParticipantInformation.Controls.Add(Me.lblCertificationStartValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblCertificationStart)
        Me.grpParticipantInformation.Controls.Add(Me.lblCertificationEndValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblCertificationEnd)
        Me.grpParticipantInformation.Controls.Add(Me.lblFIIssuanceCodeValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblFIIssuanceCode)
        Me.grpParticipantInformation.Controls.Add(Me.lblPackagesValue)
        Me.grpParticipantInformation.Controls.Add(Me.lblPackages)
        Me.grpParticipantInformation.Location = New System.Drawing.Point(12, 12)
        Me.grpParticipantInformation.Name = "grpParticipantInformation"
        Me.grpParticipantInformation.Size = New System.Drawing.Size(460, 251)
        Me.grpParticipantInformation.TabIndex = 0
        Me.grpParticipantInformation.TabStop = False
        Me.grpParticipantInformation.Text = "Participant Information"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(204, 275)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ParticipantDetailPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 350)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.grpParticipantInformation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ParticipantDetailPopup"
        Me.Text = "ParticipantDetailPopup"
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grpParticipantInformation, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.grpParticipantInformation.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grpParticipantInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblNameValue As System.Windows.Forms.Label
    Friend WithEvents lblBirthDate As System.Windows.Forms.Label
    Friend WithEvents lblBirthDateValue As System.Windows.Forms.Label
    Friend WithEvents lblAgeInMonths As System.Windows.Forms.Label
    Friend WithEvents lblAgeInMonthsValue As System.Windows.Forms.Label
    Friend WithEvents lblParticipantType As System.Windows.Forms.Label
    Friend WithEvents lblParticipantTypeValue As System.Windows.Forms.Label
    Friend WithEvents lblCertificationStart As System.Windows.Forms.Label
    Friend WithEvents lblCertificationStartValue As System.Windows.Forms.Label
    Friend WithEvents lblCertificationEnd As System.Windows.Forms.Label
    Friend WithEvents lblCertificationEndValue As System.Windows.Forms.Label
    Friend WithEvents lblFIIssuanceCode As System.Windows.Forms.Label
    Friend WithEvents lblFIIssuanceCodeValue As System.Windows.Forms.Label
    Friend WithEvents lblPackages As System.Windows.Forms.Label
    Friend WithEvents lblPackagesValue As System.Windows.Forms.Label

End Class
