<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FoodBenefitsFIView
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
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblViewOfTopLevel = New System.Windows.Forms.Label
        Me.lblExpandToSee = New System.Windows.Forms.Label
        Me.llblReprint = New System.Windows.Forms.LinkLabel
        Me.llblVoid = New System.Windows.Forms.LinkLabel
        Me.llblUpdateMailed = New System.Windows.Forms.LinkLabel
        Me.rdoParticipant = New System.Windows.Forms.RadioButton
        Me.rdoIssuance = New System.Windows.Forms.RadioButton
        Me.lblMailedReason = New System.Windows.Forms.Label
        Me.lblOriginalReason = New System.Windows.Forms.Label
        Me.rdbCurrent = New TALMEBEX.Infrastructure.Control.ToggleRadioButton
        Me.rdbOriginal = New TALMEBEX.Infrastructure.Control.ToggleRadioButton
        Me.cboOriginalReason = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.rdoProrate = New TALMEBEX.Infrastructure.Control.ToggleRadioButton
        Me.rdoOverrideProration = New TALMEBEX.Infrastructure.Control.ToggleRadioButton
        Me.lblOverrideReason = New System.Windows.Forms.Label
        Me.treFI = New TALMEBEX.Infrastructure.Control.WICFoodBenefitTreeview
        Me.grpPrintingOptions = New System.Windows.Forms.GroupBox
        Me.btnPrint = New System.Windows.Forms.Button
        Me.cboReason = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.chkMailed = New TALMEBEX.Infrastructure.Control.ToggleCheckBox
        Me.grpScreenView = New System.Windows.Forms.GroupBox
        Me.cboExpandToSee = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.grpNewIssuance = New System.Windows.Forms.GroupBox
        Me.cboOverrideReason = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.grpReissuance = New System.Windows.Forms.GroupBox
        Me.grpPrintingOptions.SuspendLayout()
        Me.grpScreenView.SuspendLayout()
        Me.grpNewIssuance.SuspendLayout()
        Me.grpReissuance.SuspendLayout()
        Me.SuspendLayout()
        '
        'extBase
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.Anything)
        '
        'lblViewOfTopLevel
        '
        Me.lblViewOfTopLevel.AutoSize = True
        Me.lblViewOfTopLevel.Location = New System.Drawing.Point(4, 22)
        Me.lblViewOfTopLevel.Name = "lblViewOfTopLevel"
        Me.extBase.SetNeverResize(Me.lblViewOfTopLevel, False)
        Me.extBase.SetRequired(Me.lblViewOfTopLevel, False)
        Me.lblViewOfTopLevel.Size = New System.Drawing.Size(78, 13)
        Me.lblViewOfTopLevel.TabIndex = 0
        Me.lblViewOfTopLevel.Text = "Top Level View"
        Me.lblViewOfTopLevel.UseMnemonic = False
        '
        'lblExpandToSee
        '
        Me.lblExpandToSee.AutoSize = True
        Me.lblExpandToSee.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpandToSee.Location = New System.Drawing.Point(6, 73)
        Me.lblExpandToSee.Name = "lblExpandToSee"
        Me.extBase.SetNeverResize(Me.lblExpandToSee, False)
        Me.extBase.SetRequired(Me.lblExpandToSee, False)
        Me.lblExpandToSee.Size = New System.Drawing.Size(77, 13)
        Me.lblExpandToSee.TabIndex = 3
        Me.lblExpandToSee.Text = "Expand to See"
        Me.lblExpandToSee.UseMnemonic = False
        '
        'llblReprint
        '
        Me.llblReprint.AutoSize = True
        Me.llblReprint.Location = New System.Drawing.Point(97, 24)
        Me.llblReprint.Name = "llblReprint"
        Me.extBase.SetNeverResize(Me.llblReprint, False)
        Me.extBase.SetRequired(Me.llblReprint, False)
        Me.llblReprint.Size = New System.Drawing.Size(42, 13)
        Me.llblReprint.TabIndex = 2
        Me.llblReprint.TabStop = True
        Me.llblReprint.Text = "Reprint"
        Me.llblReprint.UseMnemonic = False
        '
        'llblVoid
        '
        Me.llblVoid.AutoSize = True
        Me.llblVoid.Location = New System.Drawing.Point(442, 49)
        Me.llblVoid.Name = "llblVoid"
        Me.extBase.SetNeverResize(Me.llblVoid, False)
        Me.extBase.SetRequired(Me.llblVoid, False)
        Me.llblVoid.Size = New System.Drawing.Size(27, 13)
        Me.llblVoid.TabIndex = 1
        Me.llblVoid.TabStop = True
        Me.llblVoid.Text = "Void"
        Me.llblVoid.UseMnemonic = False
        '
        'llblUpdateMailed
        '
        Me.llblUpdateMailed.AutoSize = True
        Me.llblUpdateMailed.Location = New System.Drawing.Point(444, 97)
        Me.llblUpdateMailed.Name = "llblUpdateMailed"
        Me.extBase.SetNeverResize(Me.llblUpdateMailed, False)
        Me.extBase.SetRequired(Me.llblUpdateMailed, False)
        Me.llblUpdateMailed.Size = New System.Drawing.Size(25, 13)
        Me.llblUpdateMailed.TabIndex = 3
        Me.llblUpdateMailed.TabStop = True
        Me.llblUpdateMailed.Text = "Mail"
        Me.llblUpdateMailed.UseMnemonic = False
        '
        'rdoParticipant
        '
        Me.rdoParticipant.AutoSize = True
        Me.rdoParticipant.Location = New System.Drawing.Point(149, 20)
        Me.rdoParticipant.Name = "rdoParticipant"
        Me.rdoParticipant.Size = New System.Drawing.Size(75, 17)
        Me.rdoParticipant.TabIndex = 2
        Me.rdoParticipant.TabStop = True
        Me.rdoParticipant.Text = "Participant"
        Me.extBase.SetToggle(Me.rdoParticipant, False)
        Me.rdoParticipant.UseVisualStyleBackColor = True
        '
        'rdoIssuance
        '
        Me.rdoIssuance.AutoSize = True
        Me.rdoIssuance.Location = New System.Drawing.Point(83, 20)
        Me.rdoIssuance.Name = "rdoIssuance"
        Me.rdoIssuance.Size = New System.Drawing.Size(68, 17)
        Me.rdoIssuance.TabIndex = 1
        Me.rdoIssuance.TabStop = True
        Me.rdoIssuance.Text = "Issuance"
        Me.extBase.SetToggle(Me.rdoIssuance, False)
        Me.rdoIssuance.UseVisualStyleBackColor = True
        '
        'lblMailedReason
        '
        Me.lblMailedReason.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMailedReason.Location = New System.Drawing.Point(1, 74)
        Me.lblMailedReason.Name = "lblMailedReason"
        Me.extBase.SetNeverResize(Me.lblMailedReason, False)
        Me.extBase.SetRequired(Me.lblMailedReason, False)
        Me.lblMailedReason.Size = New System.Drawing.Size(56, 17)
        Me.lblMailedReason.TabIndex = 7
        Me.lblMailedReason.Text = "Reason"
        Me.lblMailedReason.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMailedReason.UseMnemonic = False
        '
        'lblOriginalReason
        '
        Me.lblOriginalReason.Location = New System.Drawing.Point(7, 53)
        Me.lblOriginalReason.Name = "lblOriginalReason"
        Me.extBase.SetNeverResize(Me.lblOriginalReason, False)
        Me.extBase.SetRequired(Me.lblOriginalReason, False)
        Me.lblOriginalReason.Size = New System.Drawing.Size(98, 13)
        Me.lblOriginalReason.TabIndex = 3
        Me.lblOriginalReason.Text = "Original Reason"
        Me.lblOriginalReason.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOriginalReason.UseMnemonic = False
        '
        'rdbCurrent
        '
        Me.rdbCurrent.AutoSize = True
        Me.rdbCurrent.CanBeNull = False
        Me.rdbCurrent.ChildControl = Nothing
        Me.rdbCurrent.ControlName = Nothing
        Me.rdbCurrent.Location = New System.Drawing.Point(6, 19)
        Me.rdbCurrent.Name = "rdbCurrent"
        Me.rdbCurrent.ReadOnly = False
        Me.rdbCurrent.Size = New System.Drawing.Size(59, 17)
        Me.rdbCurrent.StillToggling = False
        Me.rdbCurrent.TabIndex = 1
        Me.rdbCurrent.TabStop = True
        Me.rdbCurrent.Text = "Current"
        Me.extBase.SetToggle(Me.rdbCurrent, False)
        Me.rdbCurrent.Toggling = False
        Me.rdbCurrent.UseVisualStyleBackColor = True
        '
        'rdbOriginal
        '
        Me.rdbOriginal.AutoSize = True
        Me.rdbOriginal.CanBeNull = False
        Me.rdbOriginal.ChildControl = Me.cboOriginalReason
        Me.rdbOriginal.ControlName = Nothing
        Me.rdbOriginal.Location = New System.Drawing.Point(73, 19)
        Me.rdbOriginal.Name = "rdbOriginal"
        Me.rdbOriginal.ReadOnly = False
        Me.rdbOriginal.Size = New System.Drawing.Size(60, 17)
        Me.rdbOriginal.StillToggling = False
        Me.rdbOriginal.TabIndex = 2
        Me.rdbOriginal.Text = "Original"
        Me.extBase.SetToggle(Me.rdbOriginal, False)
        Me.rdbOriginal.Toggling = False
        Me.rdbOriginal.UseVisualStyleBackColor = True
        '
        'cboOriginalReason
        '
        Me.cboOriginalReason.AllowNull = False
        Me.cboOriginalReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOriginalReason.FormattingEnabled = True
        Me.cboOriginalReason.Location = New System.Drawing.Point(9, 70)
        Me.cboOriginalReason.MyActiveList = Nothing
        Me.cboOriginalReason.MyList = Nothing
        Me.cboOriginalReason.Name = "cboOriginalReason"
        Me.cboOriginalReason.ReadOnly = False
        Me.cboOriginalReason.Size = New System.Drawing.Size(122, 21)
        Me.cboOriginalReason.TabIndex = 4
        Me.cboOriginalReason.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Anything
        '
        'rdoProrate
        '
        Me.rdoProrate.AutoSize = True
        Me.rdoProrate.CanBeNull = False
        Me.rdoProrate.ChildControl = Nothing
        Me.rdoProrate.ControlName = Nothing
        Me.rdoProrate.Location = New System.Drawing.Point(9, 19)
        Me.rdoProrate.Name = "rdoProrate"
        Me.rdoProrate.ReadOnly = False
        Me.rdoProrate.Size = New System.Drawing.Size(65, 17)
        Me.rdoProrate.StillToggling = False
        Me.rdoProrate.TabIndex = 5
        Me.rdoProrate.TabStop = True
        Me.rdoProrate.Text = "Prorated"
        Me.extBase.SetToggle(Me.rdoProrate, False)
        Me.rdoProrate.Toggling = False
        Me.rdoProrate.UseVisualStyleBackColor = True
        '
        'rdoOverrideProration
        '
        Me.rdoOverrideProration.AutoSize = True
        Me.rdoOverrideProration.CanBeNull = False
        Me.rdoOverrideProration.ChildControl = Nothing
        Me.rdoOverrideProration.ControlName = Nothing
        Me.rdoOverrideProration.Location = New System.Drawing.Point(77, 19)
        Me.rdoOverrideProration.Name = "rdoOverrideProration"
        Me.rdoOverrideProration.ReadOnly = False
        Me.rdoOverrideProration.Size = New System.Drawing.Size(65, 17)
        Me.rdoOverrideProration.StillToggling = False
        Me.rdoOverrideProration.TabIndex = 6
        Me.rdoOverrideProration.TabStop = True
        Me.rdoOverrideProration.Text = "Override"
        Me.extBase.SetToggle(Me.rdoOverrideProration, False)
        Me.rdoOverrideProration.Toggling = False
        Me.rdoOverrideProration.UseVisualStyleBackColor = True
        '
        'lblOverrideReason
        '
        Me.lblOverrideReason.AutoSize = True
        Me.lblOverrideReason.Location = New System.Drawing.Point(8, 53)
        Me.lblOverrideReason.Name = "lblOverrideReason"
        Me.extBase.SetNeverResize(Me.lblOverrideReason, False)
        Me.extBase.SetRequired(Me.lblOverrideReason, False)
        Me.lblOverrideReason.Size = New System.Drawing.Size(88, 13)
        Me.lblOverrideReason.TabIndex = 7
        Me.lblOverrideReason.Text = "Override Reason"
        Me.lblOverrideReason.UseMnemonic = False
        '
        'treFI
        '
        Me.treFI.CheckBoxes = True
        Me.treFI.DataSource = Nothing
        Me.treFI.Location = New System.Drawing.Point(12, 134)
        Me.treFI.MappingName = Nothing
        Me.treFI.Name = "treFI"
        Me.treFI.Size = New System.Drawing.Size(776, 319)
        Me.treFI.TabIndex = 1
        '
        'grpPrintingOptions
        '
        Me.grpPrintingOptions.Controls.Add(Me.lblMailedReason)
        Me.grpPrintingOptions.Controls.Add(Me.llblReprint)
        Me.grpPrintingOptions.Controls.Add(Me.btnPrint)
        Me.grpPrintingOptions.Controls.Add(Me.cboReason)
        Me.grpPrintingOptions.Controls.Add(Me.chkMailed)
        Me.grpPrintingOptions.Location = New System.Drawing.Point(10, 28)
        Me.grpPrintingOptions.Name = "grpPrintingOptions"
        Me.grpPrintingOptions.Size = New System.Drawing.Size(175, 100)
        Me.grpPrintingOptions.TabIndex = 0
        Me.grpPrintingOptions.TabStop = False
        Me.grpPrintingOptions.Text = "Printing Options"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(6, 19)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'cboReason
        '
        Me.cboReason.AllowNull = False
        Me.cboReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReason.FormattingEnabled = True
        Me.cboReason.Location = New System.Drawing.Point(58, 70)
        Me.cboReason.MyActiveList = Nothing
        Me.cboReason.MyList = Nothing
        Me.cboReason.Name = "cboReason"
        Me.cboReason.ReadOnly = False
        Me.cboReason.Size = New System.Drawing.Size(112, 21)
        Me.cboReason.TabIndex = 6
        Me.cboReason.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Anything
        '
        'chkMailed
        '
        Me.chkMailed.ActiveControl = False
        Me.chkMailed.AllowNull = True
        Me.chkMailed.AutoSize = True
        Me.chkMailed.ChildControl = Me.cboReason
        Me.chkMailed.ControlName = Nothing
        Me.chkMailed.IsReadOnly = False
        Me.chkMailed.Location = New System.Drawing.Point(18, 48)
        Me.chkMailed.Name = "chkMailed"
        Me.chkMailed.ReadOnly = False
        Me.chkMailed.Reverse = False
        Me.chkMailed.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkMailed.Size = New System.Drawing.Size(56, 17)
        Me.chkMailed.TabIndex = 5
        Me.chkMailed.Text = "Mailed"
        Me.chkMailed.UseVisualStyleBackColor = True
        '
        'grpScreenView
        '
        Me.grpScreenView.Controls.Add(Me.lblViewOfTopLevel)
        Me.grpScreenView.Controls.Add(Me.lblExpandToSee)
        Me.grpScreenView.Controls.Add(Me.cboExpandToSee)
        Me.grpScreenView.Controls.Add(Me.rdoParticipant)
        Me.grpScreenView.Controls.Add(Me.rdoIssuance)
        Me.grpScreenView.Location = New System.Drawing.Point(193, 28)
        Me.grpScreenView.Name = "grpScreenView"
        Me.grpScreenView.Size = New System.Drawing.Size(227, 100)
        Me.grpScreenView.TabIndex = 2
        Me.grpScreenView.TabStop = False
        Me.grpScreenView.Text = "Screen View"
        '
        'cboExpandToSee
        '
        Me.cboExpandToSee.AllowNull = False
        Me.cboExpandToSee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExpandToSee.FormattingEnabled = True
        Me.cboExpandToSee.Location = New System.Drawing.Point(89, 66)
        Me.cboExpandToSee.MyActiveList = Nothing
        Me.cboExpandToSee.MyList = Nothing
        Me.cboExpandToSee.Name = "cboExpandToSee"
        Me.cboExpandToSee.ReadOnly = False
        Me.cboExpandToSee.Size = New System.Drawing.Size(128, 21)
        Me.cboExpandToSee.TabIndex = 4
        Me.cboExpandToSee.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Anything
        '
        'grpNewIssuance
        '
        Me.grpNewIssuance.Controls.Add(Me.cboOverrideReason)
        Me.grpNewIssuance.Controls.Add(Me.lblOverrideReason)
        Me.grpNewIssuance.Controls.Add(Me.rdoOverrideProration)
        Me.grpNewIssuance.Controls.Add(Me.rdoProrate)
        Me.grpNewIssuance.Location = New System.Drawing.Point(492, 28)
        Me.grpNewIssuance.Name = "grpNewIssuance"
        Me.grpNewIssuance.Size = New System.Drawing.Size(145, 100)
        Me.grpNewIssuance.TabIndex = 3
        Me.grpNewIssuance.TabStop = False
        Me.grpNewIssuance.Text = "New Issuance"
        '
        'cboOverrideReason
        '
        Me.cboOverrideReason.AllowNull = False
        Me.cboOverrideReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOverrideReason.FormattingEnabled = True
        Me.cboOverrideReason.Location = New System.Drawing.Point(9, 70)
        Me.cboOverrideReason.MyActiveList = Nothing
        Me.cboOverrideReason.MyList = Nothing
        Me.cboOverrideReason.Name = "cboOverrideReason"
        Me.cboOverrideReason.ReadOnly = False
        Me.cboOverrideReason.Size = New System.Drawing.Size(130, 21)
        Me.cboOverrideReason.TabIndex = 8
        Me.cboOverrideReason.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Anything
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'grpReissuance
        '
        Me.grpReissuance.Controls.Add(Me.lblOriginalReason)
        Me.grpReissuance.Controls.Add(Me.cboOriginalReason)
        Me.grpReissuance.Controls.Add(Me.rdbCurrent)
        Me.grpReissuance.Controls.Add(Me.rdbOriginal)
        Me.grpReissuance.Location = New System.Drawing.Point(641, 28)
        Me.grpReissuance.Name = "grpReissuance"
        Me.grpReissuance.Size = New System.Drawing.Size(147, 100)
        Me.grpReissuance.TabIndex = 402
        Me.grpReissuance.TabStop = False
        Me.grpReissuance.Text = "Reissuance"
        '
        'FoodBenefitsFIView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.grpReissuance)
        Me.Controls.Add(Me.llblUpdateMailed)
        Me.Controls.Add(Me.treFI)
        Me.Controls.Add(Me.llblVoid)
        Me.Controls.Add(Me.grpPrintingOptions)
        Me.Controls.Add(Me.grpScreenView)
        Me.Controls.Add(Me.grpNewIssuance)
        Me.HeaderText = "Food Benefits"
        Me.hlpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Clinic_Services_Food_Benefits_(Paper_FI)_Panels/Food_B" & _
                "enefits_Panel_(FI).htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "FoodBenefitsFIView"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = "FoodBenefitsFIView"
        Me.Controls.SetChildIndex(Me.grpNewIssuance, 0)
        Me.Controls.SetChildIndex(Me.grpScreenView, 0)
        Me.Controls.SetChildIndex(Me.grpPrintingOptions, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.llblVoid, 0)
        Me.Controls.SetChildIndex(Me.treFI, 0)
        Me.Controls.SetChildIndex(Me.llblUpdateMailed, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grpReissuance, 0)
        Me.grpPrintingOptions.ResumeLayout(False)
        Me.grpPrintingOptions.PerformLayout()
        Me.grpScreenView.ResumeLayout(False)
        Me.grpScreenView.PerformLayout()
        Me.grpNewIssuance.ResumeLayout(False)
        Me.grpNewIssuance.PerformLayout()
        Me.grpReissuance.ResumeLayout(False)
        Me.grpReissuance.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents treFI As TALMEBEX.Infrastructure.Control.WICFoodBenefitTreeview
    Friend WithEvents grpPrintingOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents cboReason As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents chkMailed As TALMEBEX.Infrastructure.Control.ToggleCheckBox
    Friend WithEvents grpScreenView As System.Windows.Forms.GroupBox
    Friend WithEvents lblExpandToSee As System.Windows.Forms.Label
    Friend WithEvents cboExpandToSee As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents rdoParticipant As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIssuance As System.Windows.Forms.RadioButton
    Friend WithEvents grpNewIssuance As System.Windows.Forms.GroupBox
    Friend WithEvents lblViewOfTopLevel As System.Windows.Forms.Label
    Friend WithEvents llblReprint As System.Windows.Forms.LinkLabel
    Friend WithEvents llblVoid As System.Windows.Forms.LinkLabel
    Friend WithEvents llblUpdateMailed As System.Windows.Forms.LinkLabel
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents lblMailedReason As System.Windows.Forms.Label
    Friend WithEvents grpReissuance As System.Windows.Forms.GroupBox
    Friend WithEvents lblOriginalReason As System.Windows.Forms.Label
    Friend WithEvents cboOriginalReason As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents rdbCurrent As TALMEBEX.Infrastructure.Control.ToggleRadioButton
    Friend WithEvents rdbOriginal As TALMEBEX.Infrastructure.Control.ToggleRadioButton
    Friend WithEvents cboOverrideReason As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblOverrideReason As System.Windows.Forms.Label
    Friend WithEvents rdoOverrideProration As TALMEBEX.Infrastructure.Control.ToggleRadioButton
    Friend WithEvents rdoProrate As TALMEBEX.Infrastructure.Control.ToggleRadioButton
End Class
