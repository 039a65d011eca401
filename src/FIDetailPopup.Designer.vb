<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FIDetailPopup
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
        Me.extPopupBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblParticipantNameValue = New System.Windows.Forms.Label
        Me.lblFamilyIDValue = New System.Windows.Forms.Label
        Me.lblEndorsersNameValue = New System.Windows.Forms.Label
        Me.lblLAIDClinicValue = New System.Windows.Forms.Label
        Me.lblPersonIDValue = New System.Windows.Forms.Label
        Me.lblFINumberValue = New System.Windows.Forms.Label
        Me.lblFINumber = New System.Windows.Forms.Label
        Me.lblFamilyID = New System.Windows.Forms.Label
        Me.lblEndorsersName = New System.Windows.Forms.Label
        Me.lblLAIDClinic = New System.Windows.Forms.Label
        Me.lblPersonID = New System.Windows.Forms.Label
        Me.lblParticipantName = New System.Windows.Forms.Label
        Me.lblReissuedToParticipant = New System.Windows.Forms.Label
        Me.lblReissuedToVendor = New System.Windows.Forms.Label
        Me.lblOriginalFINumber = New System.Windows.Forms.Label
        Me.lblVoidCodeValue = New System.Windows.Forms.Label
        Me.lblVoidDateValue = New System.Windows.Forms.Label
        Me.lblRebateProcessedDateValue = New System.Windows.Forms.Label
        Me.lblOriginalFINumberValue = New System.Windows.Forms.Label
        Me.lblReissuedToVendorValue = New System.Windows.Forms.Label
        Me.lblReissuedToParticipantValue = New System.Windows.Forms.Label
        Me.lblRebateProcessedDate = New System.Windows.Forms.Label
        Me.lblVoidDate = New System.Windows.Forms.Label
        Me.lblVoidCode = New System.Windows.Forms.Label
        Me.lblRedeemedDateValue = New System.Windows.Forms.Label
        Me.lblRedeemedDate = New System.Windows.Forms.Label
        Me.lblRedeemedAmount = New System.Windows.Forms.Label
        Me.lblVendorUsesACHValue = New System.Windows.Forms.Label
        Me.lblRejectedCodeValue = New System.Windows.Forms.Label
        Me.lblRejectedAmountValue = New System.Windows.Forms.Label
        Me.lblRejectedDateValue = New System.Windows.Forms.Label
        Me.lblVendorValue = New System.Windows.Forms.Label
        Me.lblRedeemedAmountValue = New System.Windows.Forms.Label
        Me.lblVendor = New System.Windows.Forms.Label
        Me.lblRejectedDate = New System.Windows.Forms.Label
        Me.lblRejectedAmount = New System.Windows.Forms.Label
        Me.lblRejectedCode = New System.Windows.Forms.Label
        Me.lblVendorUsesACH = New System.Windows.Forms.Label
        Me.lblFirstDateToUse = New System.Windows.Forms.Label
        Me.lblLastDateToUse = New System.Windows.Forms.Label
        Me.lblFISequenceNo = New System.Windows.Forms.Label
        Me.lblBankExtractDateValue = New System.Windows.Forms.Label
        Me.lblMailedReasonValue = New System.Windows.Forms.Label
        Me.lblMailedIndicatorValue = New System.Windows.Forms.Label
        Me.lblOverrideReasonValue = New System.Windows.Forms.Label
        Me.lblStaffMemberValue = New System.Windows.Forms.Label
        Me.lblExpirationDateValue = New System.Windows.Forms.Label
        Me.lblCreateDateValue = New System.Windows.Forms.Label
        Me.lblFISequenceNoValue = New System.Windows.Forms.Label
        Me.lblLastDateToUseValue = New System.Windows.Forms.Label
        Me.lblProrationValue = New System.Windows.Forms.Label
        Me.lblFirstDateToUseValue = New System.Windows.Forms.Label
        Me.lblCreateDate = New System.Windows.Forms.Label
        Me.lblExpirationDate = New System.Windows.Forms.Label
        Me.lblStaffMember = New System.Windows.Forms.Label
        Me.lblProration = New System.Windows.Forms.Label
        Me.lblOverrideReason = New System.Windows.Forms.Label
        Me.lblMailedIndicator = New System.Windows.Forms.Label
        Me.lblMailedReason = New System.Windows.Forms.Label
        Me.lblBankExtractDate = New System.Windows.Forms.Label
        Me.lblDirectShipValue = New System.Windows.Forms.Label
        Me.lblDirectShip = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpGeneralInformation = New System.Windows.Forms.GroupBox
        Me.grpFIStatus = New System.Windows.Forms.GroupBox
        Me.grpRedemptionInformation = New System.Windows.Forms.GroupBox
        Me.grpIssuanceInformation = New System.Windows.Forms.GroupBox
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.grpGeneralInformation.SuspendLayout()
        Me.grpFIStatus.SuspendLayout()
        Me.grpRedemptionInformation.SuspendLayout()
        Me.grpIssuanceInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(12, 572)
        Me.extPopupBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extPopupBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(505, 572)
        Me.extPopupBase.SetNeverResize(Me.lblModifiedDate, False)
        Me.extPopupBase.SetRequired(Me.lblModifiedDate, False)
        Me.lblModifiedDate.UseMnemonic = False
        '
        'lblParticipantNameValue
        '
        Me.lblParticipantNameValue.Location = New System.Drawing.Point(401, 62)
        Me.lblParticipantNameValue.Name = "lblParticipantNameValue"
        Me.extPopupBase.SetNeverResize(Me.lblParticipantNameValue, False)
        Me.extPopupBase.SetRequired(Me.lblParticipantNameValue, False)
        Me.lblParticipantNameValue.Size = New System.Drawing.Size(201, 20)
        Me.lblParticipantNameValue.TabIndex = 11
        Me.lblParticipantNameValue.UseMnemonic = False
        '
        'lblFamilyIDValue
        '
        Me.lblFamilyIDValue.Location = New System.Drawing.Point(116, 39)
        Me.lblFamilyIDValue.Name = "lblFamilyIDValue"
        Me.extPopupBase.SetNeverResize(Me.lblFamilyIDValue, False)
        Me.extPopupBase.SetRequired(Me.lblFamilyIDValue, False)
        Me.lblFamilyIDValue.Size = New System.Drawing.Size(100, 20)
        Me.lblFamilyIDValue.TabIndex = 10
        Me.lblFamilyIDValue.UseMnemonic = False
        '
        'lblEndorsersNameValue
        '
        Me.lblEndorsersNameValue.Location = New System.Drawing.Point(116, 62)
        Me.lblEndorsersNameValue.Name = "lblEndorsersNameValue"
        Me.extPopupBase.SetNeverResize(Me.lblEndorsersNameValue, False)
        Me.extPopupBase.SetRequired(Me.lblEndorsersNameValue, False)
        Me.lblEndorsersNameValue.Size = New System.Drawing.Size(177, 20)
        Me.lblEndorsersNameValue.TabIndex = 9
        Me.lblEndorsersNameValue.UseMnemonic = False
        '
        'lblLAIDClinicValue
        '
        Me.lblLAIDClinicValue.Location = New System.Drawing.Point(401, 17)
        Me.lblLAIDClinicValue.Name = "lblLAIDClinicValue"
        Me.extPopupBase.SetNeverResize(Me.lblLAIDClinicValue, False)
        Me.extPopupBase.SetRequired(Me.lblLAIDClinicValue, False)
        Me.lblLAIDClinicValue.Size = New System.Drawing.Size(100, 20)
        Me.lblLAIDClinicValue.TabIndex = 8
        Me.lblLAIDClinicValue.UseMnemonic = False
        '
        'lblPersonIDValue
        '
        Me.lblPersonIDValue.Location = New System.Drawing.Point(401, 39)
        Me.lblPersonIDValue.Name = "lblPersonIDValue"
        Me.extPopupBase.SetNeverResize(Me.lblPersonIDValue, False)
        Me.extPopupBase.SetRequired(Me.lblPersonIDValue, False)
        Me.lblPersonIDValue.Size = New System.Drawing.Size(100, 20)
        Me.lblPersonIDValue.TabIndex = 7
        Me.lblPersonIDValue.UseMnemonic = False
        '
        'lblFINumberValue
        '
        Me.lblFINumberValue.Location = New System.Drawing.Point(116, 17)
        Me.lblFINumberValue.Name = "lblFINumberValue"
        Me.extPopupBase.SetNeverResize(Me.lblFINumberValue, False)
        Me.extPopupBase.SetRequired(Me.lblFINumberValue, False)
        Me.lblFINumberValue.Size = New System.Drawing.Size(100, 20)
        Me.lblFINumberValue.TabIndex = 6
        Me.lblFINumberValue.UseMnemonic = False
        '
        'lblFINumber
        '
        Me.lblFINumber.AutoSize = True
        Me.lblFINumber.Location = New System.Drawing.Point(45, 16)
        Me.lblFINumber.Name = "lblFINumber"
        Me.extPopupBase.SetNeverResize(Me.lblFINumber, False)
        Me.extPopupBase.SetRequired(Me.lblFINumber, False)
        Me.lblFINumber.Size = New System.Drawing.Size(61, 13)
        Me.lblFINumber.TabIndex = 5
        Me.lblFINumber.Text = "FI Number:"
        Me.lblFINumber.UseMnemonic = False
        '
        'lblFamilyID
        '
        Me.lblFamilyID.AutoSize = True
        Me.lblFamilyID.Location = New System.Drawing.Point(51, 39)
        Me.lblFamilyID.Name = "lblFamilyID"
        Me.extPopupBase.SetNeverResize(Me.lblFamilyID, False)
        Me.extPopupBase.SetRequired(Me.lblFamilyID, False)
        Me.lblFamilyID.Size = New System.Drawing.Size(55, 13)
        Me.lblFamilyID.TabIndex = 4
        Me.lblFamilyID.Text = "Family ID:"
        Me.lblFamilyID.UseMnemonic = False
        '
        'lblEndorsersName
        '
        Me.lblEndorsersName.Location = New System.Drawing.Point(6, 62)
        Me.lblEndorsersName.Name = "lblEndorsersName"
        Me.extPopupBase.SetNeverResize(Me.lblEndorsersName, False)
        Me.extPopupBase.SetRequired(Me.lblEndorsersName, False)
        Me.lblEndorsersName.Size = New System.Drawing.Size(100, 13)
        Me.lblEndorsersName.TabIndex = 3
        Me.lblEndorsersName.Text = "Endorser Name:"
        Me.lblEndorsersName.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblEndorsersName.UseMnemonic = False
        '
        'lblLAIDClinic
        '
        Me.lblLAIDClinic.AutoSize = True
        Me.lblLAIDClinic.Location = New System.Drawing.Point(325, 16)
        Me.lblLAIDClinic.Name = "lblLAIDClinic"
        Me.extPopupBase.SetNeverResize(Me.lblLAIDClinic, False)
        Me.extPopupBase.SetRequired(Me.lblLAIDClinic, False)
        Me.lblLAIDClinic.Size = New System.Drawing.Size(65, 13)
        Me.lblLAIDClinic.TabIndex = 2
        Me.lblLAIDClinic.Text = "LA ID/Clinic:"
        Me.lblLAIDClinic.UseMnemonic = False
        '
        'lblPersonID
        '
        Me.lblPersonID.AutoSize = True
        Me.lblPersonID.Location = New System.Drawing.Point(333, 39)
        Me.lblPersonID.Name = "lblPersonID"
        Me.extPopupBase.SetNeverResize(Me.lblPersonID, False)
        Me.extPopupBase.SetRequired(Me.lblPersonID, False)
        Me.lblPersonID.Size = New System.Drawing.Size(58, 13)
        Me.lblPersonID.TabIndex = 1
        Me.lblPersonID.Text = "Person ID:"
        Me.lblPersonID.UseMnemonic = False
        '
        'lblParticipantName
        '
        Me.lblParticipantName.AutoSize = True
        Me.lblParticipantName.Location = New System.Drawing.Point(299, 62)
        Me.lblParticipantName.Name = "lblParticipantName"
        Me.extPopupBase.SetNeverResize(Me.lblParticipantName, False)
        Me.extPopupBase.SetRequired(Me.lblParticipantName, False)
        Me.lblParticipantName.Size = New System.Drawing.Size(92, 13)
        Me.lblParticipantName.TabIndex = 0
        Me.lblParticipantName.Text = "Participant Name:"
        Me.lblParticipantName.UseMnemonic = False
        '
        'lblReissuedToParticipant
        '
        Me.lblReissuedToParticipant.AutoSize = True
        Me.lblReissuedToParticipant.Location = New System.Drawing.Point(6, 13)
        Me.lblReissuedToParticipant.Name = "lblReissuedToParticipant"
        Me.extPopupBase.SetNeverResize(Me.lblReissuedToParticipant, False)
        Me.extPopupBase.SetRequired(Me.lblReissuedToParticipant, False)
        Me.lblReissuedToParticipant.Size = New System.Drawing.Size(123, 13)
        Me.lblReissuedToParticipant.TabIndex = 15
        Me.lblReissuedToParticipant.Text = "Reissued To Participant:"
        Me.lblReissuedToParticipant.UseMnemonic = False
        '
        'lblReissuedToVendor
        '
        Me.lblReissuedToVendor.AutoSize = True
        Me.lblReissuedToVendor.Location = New System.Drawing.Point(23, 35)
        Me.lblReissuedToVendor.Name = "lblReissuedToVendor"
        Me.extPopupBase.SetNeverResize(Me.lblReissuedToVendor, False)
        Me.extPopupBase.SetRequired(Me.lblReissuedToVendor, False)
        Me.lblReissuedToVendor.Size = New System.Drawing.Size(106, 13)
        Me.lblReissuedToVendor.TabIndex = 8
        Me.lblReissuedToVendor.Text = "Reissued To Vendor:"
        Me.lblReissuedToVendor.UseMnemonic = False
        '
        'lblOriginalFINumber
        '
        Me.lblOriginalFINumber.AutoSize = True
        Me.lblOriginalFINumber.Location = New System.Drawing.Point(29, 59)
        Me.lblOriginalFINumber.Name = "lblOriginalFINumber"
        Me.extPopupBase.SetNeverResize(Me.lblOriginalFINumber, False)
        Me.extPopupBase.SetRequired(Me.lblOriginalFINumber, False)
        Me.lblOriginalFINumber.Size = New System.Drawing.Size(100, 13)
        Me.lblOriginalFINumber.TabIndex = 14
        Me.lblOriginalFINumber.Text = "Original FI Number:"
        Me.lblOriginalFINumber.UseMnemonic = False
        '
        'lblVoidCodeValue
        '
        Me.lblVoidCodeValue.Location = New System.Drawing.Point(399, 36)
        Me.lblVoidCodeValue.Name = "lblVoidCodeValue"
        Me.extPopupBase.SetNeverResize(Me.lblVoidCodeValue, False)
        Me.extPopupBase.SetRequired(Me.lblVoidCodeValue, False)
        Me.lblVoidCodeValue.Size = New System.Drawing.Size(142, 20)
        Me.lblVoidCodeValue.TabIndex = 39
        Me.lblVoidCodeValue.UseMnemonic = False
        '
        'lblVoidDateValue
        '
        Me.lblVoidDateValue.Location = New System.Drawing.Point(399, 13)
        Me.lblVoidDateValue.Name = "lblVoidDateValue"
        Me.extPopupBase.SetNeverResize(Me.lblVoidDateValue, False)
        Me.extPopupBase.SetRequired(Me.lblVoidDateValue, False)
        Me.lblVoidDateValue.Size = New System.Drawing.Size(100, 20)
        Me.lblVoidDateValue.TabIndex = 40
        Me.lblVoidDateValue.UseMnemonic = False
        '
        'lblRebateProcessedDateValue
        '
        Me.lblRebateProcessedDateValue.Location = New System.Drawing.Point(139, 82)
        Me.lblRebateProcessedDateValue.Name = "lblRebateProcessedDateValue"
        Me.extPopupBase.SetNeverResize(Me.lblRebateProcessedDateValue, False)
        Me.extPopupBase.SetRequired(Me.lblRebateProcessedDateValue, False)
        Me.lblRebateProcessedDateValue.Size = New System.Drawing.Size(100, 20)
        Me.lblRebateProcessedDateValue.TabIndex = 41
        Me.lblRebateProcessedDateValue.UseMnemonic = False
        '
        'lblOriginalFINumberValue
        '
        Me.lblOriginalFINumberValue.Location = New System.Drawing.Point(139, 62)
        Me.lblOriginalFINumberValue.Name = "lblOriginalFINumberValue"
        Me.extPopupBase.SetNeverResize(Me.lblOriginalFINumberValue, False)
        Me.extPopupBase.SetRequired(Me.lblOriginalFINumberValue, False)
        Me.lblOriginalFINumberValue.Size = New System.Drawing.Size(100, 20)
        Me.lblOriginalFINumberValue.TabIndex = 42
        Me.lblOriginalFINumberValue.UseMnemonic = False
        '
        'lblReissuedToVendorValue
        '
        Me.lblReissuedToVendorValue.Location = New System.Drawing.Point(139, 36)
        Me.lblReissuedToVendorValue.Name = "lblReissuedToVendorValue"
        Me.extPopupBase.SetNeverResize(Me.lblReissuedToVendorValue, False)
        Me.extPopupBase.SetRequired(Me.lblReissuedToVendorValue, False)
        Me.lblReissuedToVendorValue.Size = New System.Drawing.Size(100, 20)
        Me.lblReissuedToVendorValue.TabIndex = 43
        Me.lblReissuedToVendorValue.UseMnemonic = False
        '
        'lblReissuedToParticipantValue
        '
        Me.lblReissuedToParticipantValue.Location = New System.Drawing.Point(139, 11)
        Me.lblReissuedToParticipantValue.Name = "lblReissuedToParticipantValue"
        Me.extPopupBase.SetNeverResize(Me.lblReissuedToParticipantValue, False)
        Me.extPopupBase.SetRequired(Me.lblReissuedToParticipantValue, False)
        Me.lblReissuedToParticipantValue.Size = New System.Drawing.Size(100, 20)
        Me.lblReissuedToParticipantValue.TabIndex = 44
        Me.lblReissuedToParticipantValue.UseMnemonic = False
        '
        'lblRebateProcessedDate
        '
        Me.lblRebateProcessedDate.AutoSize = True
        Me.lblRebateProcessedDate.Location = New System.Drawing.Point(5, 82)
        Me.lblRebateProcessedDate.Name = "lblRebateProcessedDate"
        Me.extPopupBase.SetNeverResize(Me.lblRebateProcessedDate, False)
        Me.extPopupBase.SetRequired(Me.lblRebateProcessedDate, False)
        Me.lblRebateProcessedDate.Size = New System.Drawing.Size(124, 13)
        Me.lblRebateProcessedDate.TabIndex = 7
        Me.lblRebateProcessedDate.Text = "Rebate Processed Date:"
        Me.lblRebateProcessedDate.UseMnemonic = False
        '
        'lblVoidDate
        '
        Me.lblVoidDate.AutoSize = True
        Me.lblVoidDate.Location = New System.Drawing.Point(333, 13)
        Me.lblVoidDate.Name = "lblVoidDate"
        Me.extPopupBase.SetNeverResize(Me.lblVoidDate, False)
        Me.extPopupBase.SetRequired(Me.lblVoidDate, False)
        Me.lblVoidDate.Size = New System.Drawing.Size(57, 13)
        Me.lblVoidDate.TabIndex = 13
        Me.lblVoidDate.Text = "Void Date:"
        Me.lblVoidDate.UseMnemonic = False
        '
        'lblVoidCode
        '
        Me.lblVoidCode.AutoSize = True
        Me.lblVoidCode.Location = New System.Drawing.Point(331, 35)
        Me.lblVoidCode.Name = "lblVoidCode"
        Me.extPopupBase.SetNeverResize(Me.lblVoidCode, False)
        Me.extPopupBase.SetRequired(Me.lblVoidCode, False)
        Me.lblVoidCode.Size = New System.Drawing.Size(59, 13)
        Me.lblVoidCode.TabIndex = 6
        Me.lblVoidCode.Text = "Void Code:"
        Me.lblVoidCode.UseMnemonic = False
        '
        'lblRedeemedDateValue
        '
        Me.lblRedeemedDateValue.Location = New System.Drawing.Point(116, 13)
        Me.lblRedeemedDateValue.Name = "lblRedeemedDateValue"
        Me.extPopupBase.SetNeverResize(Me.lblRedeemedDateValue, False)
        Me.extPopupBase.SetRequired(Me.lblRedeemedDateValue, False)
        Me.lblRedeemedDateValue.Size = New System.Drawing.Size(100, 20)
        Me.lblRedeemedDateValue.TabIndex = 51
        Me.lblRedeemedDateValue.UseMnemonic = False
        '
        'lblRedeemedDate
        '
        Me.lblRedeemedDate.AutoSize = True
        Me.lblRedeemedDate.Location = New System.Drawing.Point(18, 16)
        Me.lblRedeemedDate.Name = "lblRedeemedDate"
        Me.extPopupBase.SetNeverResize(Me.lblRedeemedDate, False)
        Me.extPopupBase.SetRequired(Me.lblRedeemedDate, False)
        Me.lblRedeemedDate.Size = New System.Drawing.Size(88, 13)
        Me.lblRedeemedDate.TabIndex = 20
        Me.lblRedeemedDate.Text = "Redeemed Date:"
        Me.lblRedeemedDate.UseMnemonic = False
        '
        'lblRedeemedAmount
        '
        Me.lblRedeemedAmount.AutoSize = True
        Me.lblRedeemedAmount.Location = New System.Drawing.Point(4, 37)
        Me.lblRedeemedAmount.Name = "lblRedeemedAmount"
        Me.extPopupBase.SetNeverResize(Me.lblRedeemedAmount, False)
        Me.extPopupBase.SetRequired(Me.lblRedeemedAmount, False)
        Me.lblRedeemedAmount.Size = New System.Drawing.Size(102, 13)
        Me.lblRedeemedAmount.TabIndex = 19
        Me.lblRedeemedAmount.Text = "Redeemed Amount:"
        Me.lblRedeemedAmount.UseMnemonic = False
        '
        'lblVendorUsesACHValue
        '
        Me.lblVendorUsesACHValue.Location = New System.Drawing.Point(400, 88)
        Me.lblVendorUsesACHValue.Name = "lblVendorUsesACHValue"
        Me.extPopupBase.SetNeverResize(Me.lblVendorUsesACHValue, False)
        Me.extPopupBase.SetRequired(Me.lblVendorUsesACHValue, False)
        Me.lblVendorUsesACHValue.Size = New System.Drawing.Size(100, 20)
        Me.lblVendorUsesACHValue.TabIndex = 45
        Me.lblVendorUsesACHValue.UseMnemonic = False
        '
        'lblRejectedCodeValue
        '
        Me.lblRejectedCodeValue.Location = New System.Drawing.Point(400, 63)
        Me.lblRejectedCodeValue.Name = "lblRejectedCodeValue"
        Me.extPopupBase.SetNeverResize(Me.lblRejectedCodeValue, False)
        Me.extPopupBase.SetRequired(Me.lblRejectedCodeValue, False)
        Me.lblRejectedCodeValue.Size = New System.Drawing.Size(181, 20)
        Me.lblRejectedCodeValue.TabIndex = 46
        Me.lblRejectedCodeValue.UseMnemonic = False
        '
        'lblRejectedAmountValue
        '
        Me.lblRejectedAmountValue.Location = New System.Drawing.Point(400, 37)
        Me.lblRejectedAmountValue.Name = "lblRejectedAmountValue"
        Me.extPopupBase.SetNeverResize(Me.lblRejectedAmountValue, False)
        Me.extPopupBase.SetRequired(Me.lblRejectedAmountValue, False)
        Me.lblRejectedAmountValue.Size = New System.Drawing.Size(100, 20)
        Me.lblRejectedAmountValue.TabIndex = 47
        Me.lblRejectedAmountValue.UseMnemonic = False
        '
        'lblRejectedDateValue
        '
        Me.lblRejectedDateValue.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.lblRejectedDateValue.Location = New System.Drawing.Point(400, 13)
        Me.lblRejectedDateValue.Name = "lblRejectedDateValue"
        Me.extPopupBase.SetNeverResize(Me.lblRejectedDateValue, False)
        Me.extPopupBase.SetRequired(Me.lblRejectedDateValue, False)
        Me.lblRejectedDateValue.Size = New System.Drawing.Size(100, 20)
        Me.lblRejectedDateValue.TabIndex = 48
        Me.lblRejectedDateValue.UseMnemonic = False
        '
        'lblVendorValue
        '
        Me.lblVendorValue.Location = New System.Drawing.Point(117, 63)
        Me.lblVendorValue.Name = "lblVendorValue"
        Me.extPopupBase.SetNeverResize(Me.lblVendorValue, False)
        Me.extPopupBase.SetRequired(Me.lblVendorValue, False)
        Me.lblVendorValue.Size = New System.Drawing.Size(173, 82)
        Me.lblVendorValue.TabIndex = 49
        Me.lblVendorValue.UseMnemonic = False
        '
        'lblRedeemedAmountValue
        '
        Me.lblRedeemedAmountValue.Location = New System.Drawing.Point(117, 37)
        Me.lblRedeemedAmountValue.Name = "lblRedeemedAmountValue"
        Me.extPopupBase.SetNeverResize(Me.lblRedeemedAmountValue, False)
        Me.extPopupBase.SetRequired(Me.lblRedeemedAmountValue, False)
        Me.lblRedeemedAmountValue.Size = New System.Drawing.Size(100, 20)
        Me.lblRedeemedAmountValue.TabIndex = 50
        Me.lblRedeemedAmountValue.UseMnemonic = False
        '
        'lblVendor
        '
        Me.lblVendor.AutoSize = True
        Me.lblVendor.Location = New System.Drawing.Point(61, 63)
        Me.lblVendor.Name = "lblVendor"
        Me.extPopupBase.SetNeverResize(Me.lblVendor, False)
        Me.extPopupBase.SetRequired(Me.lblVendor, False)
        Me.lblVendor.Size = New System.Drawing.Size(45, 13)
        Me.lblVendor.TabIndex = 18
        Me.lblVendor.Text = "Vendor:"
        Me.lblVendor.UseMnemonic = False
        '
        'lblRejectedDate
        '
        Me.lblRejectedDate.AutoSize = True
        Me.lblRejectedDate.Location = New System.Drawing.Point(310, 13)
        Me.lblRejectedDate.Name = "lblRejectedDate"
        Me.extPopupBase.SetNeverResize(Me.lblRejectedDate, False)
        Me.extPopupBase.SetRequired(Me.lblRejectedDate, False)
        Me.lblRejectedDate.Size = New System.Drawing.Size(80, 13)
        Me.lblRejectedDate.TabIndex = 10
        Me.lblRejectedDate.Text = "Rejected Date:"
        Me.lblRejectedDate.UseMnemonic = False
        '
        'lblRejectedAmount
        '
        Me.lblRejectedAmount.AutoSize = True
        Me.lblRejectedAmount.Location = New System.Drawing.Point(296, 37)
        Me.lblRejectedAmount.Name = "lblRejectedAmount"
        Me.extPopupBase.SetNeverResize(Me.lblRejectedAmount, False)
        Me.extPopupBase.SetRequired(Me.lblRejectedAmount, False)
        Me.lblRejectedAmount.Size = New System.Drawing.Size(94, 13)
        Me.lblRejectedAmount.TabIndex = 17
        Me.lblRejectedAmount.Text = "Rejected Amount:"
        Me.lblRejectedAmount.UseMnemonic = False
        '
        'lblRejectedCode
        '
        Me.lblRejectedCode.AutoSize = True
        Me.lblRejectedCode.Location = New System.Drawing.Point(308, 63)
        Me.lblRejectedCode.Name = "lblRejectedCode"
        Me.extPopupBase.SetNeverResize(Me.lblRejectedCode, False)
        Me.extPopupBase.SetRequired(Me.lblRejectedCode, False)
        Me.lblRejectedCode.Size = New System.Drawing.Size(82, 13)
        Me.lblRejectedCode.TabIndex = 9
        Me.lblRejectedCode.Text = "Rejected Code:"
        Me.lblRejectedCode.UseMnemonic = False
        '
        'lblVendorUsesACH
        '
        Me.lblVendorUsesACH.AutoSize = True
        Me.lblVendorUsesACH.Location = New System.Drawing.Point(295, 89)
        Me.lblVendorUsesACH.Name = "lblVendorUsesACH"
        Me.extPopupBase.SetNeverResize(Me.lblVendorUsesACH, False)
        Me.extPopupBase.SetRequired(Me.lblVendorUsesACH, False)
        Me.lblVendorUsesACH.Size = New System.Drawing.Size(95, 13)
        Me.lblVendorUsesACH.TabIndex = 16
        Me.lblVendorUsesACH.Text = "Vendor Uses ACH:"
        Me.lblVendorUsesACH.UseMnemonic = False
        '
        'lblFirstDateToUse
        '
        Me.lblFirstDateToUse.AutoSize = True
        Me.lblFirstDateToUse.Location = New System.Drawing.Point(12, 16)
        Me.lblFirstDateToUse.Name = "lblFirstDateToUse"
        Me.extPopupBase.SetNeverResize(Me.lblFirstDateToUse, False)
        Me.extPopupBase.SetRequired(Me.lblFirstDateToUse, False)
        Me.lblFirstDateToUse.Size = New System.Drawing.Size(94, 13)
        Me.lblFirstDateToUse.TabIndex = 32
        Me.lblFirstDateToUse.Text = "First Date To Use:"
        Me.lblFirstDateToUse.UseMnemonic = False
        '
        'lblLastDateToUse
        '
        Me.lblLastDateToUse.AutoSize = True
        Me.lblLastDateToUse.Location = New System.Drawing.Point(13, 41)
        Me.lblLastDateToUse.Name = "lblLastDateToUse"
        Me.extPopupBase.SetNeverResize(Me.lblLastDateToUse, False)
        Me.extPopupBase.SetRequired(Me.lblLastDateToUse, False)
        Me.lblLastDateToUse.Size = New System.Drawing.Size(93, 13)
        Me.lblLastDateToUse.TabIndex = 30
        Me.lblLastDateToUse.Text = "Last Date To Use:"
        Me.lblLastDateToUse.UseMnemonic = False
        '
        'lblFISequenceNo
        '
        Me.lblFISequenceNo.AutoSize = True
        Me.lblFISequenceNo.Location = New System.Drawing.Point(24, 66)
        Me.lblFISequenceNo.Name = "lblFISequenceNo"
        Me.extPopupBase.SetNeverResize(Me.lblFISequenceNo, False)
        Me.extPopupBase.SetRequired(Me.lblFISequenceNo, False)
        Me.lblFISequenceNo.Size = New System.Drawing.Size(82, 13)
        Me.lblFISequenceNo.TabIndex = 29
        Me.lblFISequenceNo.Text = "FI Sequence #:"
        Me.lblFISequenceNo.UseMnemonic = False
        '
        'lblBankExtractDateValue
        '
        Me.lblBankExtractDateValue.Location = New System.Drawing.Point(400, 116)
        Me.lblBankExtractDateValue.Name = "lblBankExtractDateValue"
        Me.extPopupBase.SetNeverResize(Me.lblBankExtractDateValue, False)
        Me.extPopupBase.SetRequired(Me.lblBankExtractDateValue, False)
        Me.lblBankExtractDateValue.Size = New System.Drawing.Size(100, 20)
        Me.lblBankExtractDateValue.TabIndex = 52
        Me.lblBankExtractDateValue.UseMnemonic = False
        '
        'lblMailedReasonValue
        '
        Me.lblMailedReasonValue.Location = New System.Drawing.Point(400, 91)
        Me.lblMailedReasonValue.Name = "lblMailedReasonValue"
        Me.extPopupBase.SetNeverResize(Me.lblMailedReasonValue, False)
        Me.extPopupBase.SetRequired(Me.lblMailedReasonValue, False)
        Me.lblMailedReasonValue.Size = New System.Drawing.Size(141, 20)
        Me.lblMailedReasonValue.TabIndex = 53
        Me.lblMailedReasonValue.UseMnemonic = False
        '
        'lblMailedIndicatorValue
        '
        Me.lblMailedIndicatorValue.Location = New System.Drawing.Point(400, 66)
        Me.lblMailedIndicatorValue.Name = "lblMailedIndicatorValue"
        Me.extPopupBase.SetNeverResize(Me.lblMailedIndicatorValue, False)
        Me.extPopupBase.SetRequired(Me.lblMailedIndicatorValue, False)
        Me.lblMailedIndicatorValue.Size = New System.Drawing.Size(100, 20)
        Me.lblMailedIndicatorValue.TabIndex = 54
        Me.lblMailedIndicatorValue.UseMnemonic = False
        '
        'lblOverrideReasonValue
        '
        Me.lblOverrideReasonValue.Location = New System.Drawing.Point(400, 41)
        Me.lblOverrideReasonValue.Name = "lblOverrideReasonValue"
        Me.extPopupBase.SetNeverResize(Me.lblOverrideReasonValue, False)
        Me.extPopupBase.SetRequired(Me.lblOverrideReasonValue, False)
        Me.lblOverrideReasonValue.Size = New System.Drawing.Size(150, 20)
        Me.lblOverrideReasonValue.TabIndex = 55
        Me.lblOverrideReasonValue.UseMnemonic = False
        '
        'lblStaffMemberValue
        '
        Me.lblStaffMemberValue.Location = New System.Drawing.Point(116, 141)
        Me.lblStaffMemberValue.Name = "lblStaffMemberValue"
        Me.extPopupBase.SetNeverResize(Me.lblStaffMemberValue, False)
        Me.extPopupBase.SetRequired(Me.lblStaffMemberValue, False)
        Me.lblStaffMemberValue.Size = New System.Drawing.Size(174, 20)
        Me.lblStaffMemberValue.TabIndex = 56
        Me.lblStaffMemberValue.UseMnemonic = False
        '
        'lblExpirationDateValue
        '
        Me.lblExpirationDateValue.Location = New System.Drawing.Point(116, 116)
        Me.lblExpirationDateValue.Name = "lblExpirationDateValue"
        Me.extPopupBase.SetNeverResize(Me.lblExpirationDateValue, False)
        Me.extPopupBase.SetRequired(Me.lblExpirationDateValue, False)
        Me.lblExpirationDateValue.Size = New System.Drawing.Size(100, 20)
        Me.lblExpirationDateValue.TabIndex = 57
        Me.lblExpirationDateValue.UseMnemonic = False
        '
        'lblCreateDateValue
        '
        Me.lblCreateDateValue.Location = New System.Drawing.Point(116, 91)
        Me.lblCreateDateValue.Name = "lblCreateDateValue"
        Me.extPopupBase.SetNeverResize(Me.lblCreateDateValue, False)
        Me.extPopupBase.SetRequired(Me.lblCreateDateValue, False)
        Me.lblCreateDateValue.Size = New System.Drawing.Size(100, 20)
        Me.lblCreateDateValue.TabIndex = 58
        Me.lblCreateDateValue.UseMnemonic = False
        '
        'lblFISequenceNoValue
        '
        Me.lblFISequenceNoValue.Location = New System.Drawing.Point(116, 66)
        Me.lblFISequenceNoValue.Name = "lblFISequenceNoValue"
        Me.extPopupBase.SetNeverResize(Me.lblFISequenceNoValue, False)
        Me.extPopupBase.SetRequired(Me.lblFISequenceNoValue, False)
        Me.lblFISequenceNoValue.Size = New System.Drawing.Size(100, 20)
        Me.lblFISequenceNoValue.TabIndex = 59
        Me.lblFISequenceNoValue.UseMnemonic = False
        '
        'lblLastDateToUseValue
        '
        Me.lblLastDateToUseValue.Location = New System.Drawing.Point(116, 41)
        Me.lblLastDateToUseValue.Name = "lblLastDateToUseValue"
        Me.extPopupBase.SetNeverResize(Me.lblLastDateToUseValue, False)
        Me.extPopupBase.SetRequired(Me.lblLastDateToUseValue, False)
        Me.lblLastDateToUseValue.Size = New System.Drawing.Size(100, 20)
        Me.lblLastDateToUseValue.TabIndex = 60
        Me.lblLastDateToUseValue.UseMnemonic = False
        '
        'lblProrationValue
        '
        Me.lblProrationValue.Location = New System.Drawing.Point(400, 16)
        Me.lblProrationValue.Name = "lblProrationValue"
        Me.extPopupBase.SetNeverResize(Me.lblProrationValue, False)
        Me.extPopupBase.SetRequired(Me.lblProrationValue, False)
        Me.lblProrationValue.Size = New System.Drawing.Size(100, 20)
        Me.lblProrationValue.TabIndex = 61
        Me.lblProrationValue.UseMnemonic = False
        '
        'lblFirstDateToUseValue
        '
        Me.lblFirstDateToUseValue.Location = New System.Drawing.Point(115, 16)
        Me.lblFirstDateToUseValue.Name = "lblFirstDateToUseValue"
        Me.extPopupBase.SetNeverResize(Me.lblFirstDateToUseValue, False)
        Me.extPopupBase.SetRequired(Me.lblFirstDateToUseValue, False)
        Me.lblFirstDateToUseValue.Size = New System.Drawing.Size(100, 20)
        Me.lblFirstDateToUseValue.TabIndex = 62
        Me.lblFirstDateToUseValue.UseMnemonic = False
        '
        'lblCreateDate
        '
        Me.lblCreateDate.AutoSize = True
        Me.lblCreateDate.Location = New System.Drawing.Point(37, 92)
        Me.lblCreateDate.Name = "lblCreateDate"
        Me.extPopupBase.SetNeverResize(Me.lblCreateDate, False)
        Me.extPopupBase.SetRequired(Me.lblCreateDate, False)
        Me.lblCreateDate.Size = New System.Drawing.Size(70, 13)
        Me.lblCreateDate.TabIndex = 28
        Me.lblCreateDate.Text = "Create Date:"
        Me.lblCreateDate.UseMnemonic = False
        '
        'lblExpirationDate
        '
        Me.lblExpirationDate.AutoSize = True
        Me.lblExpirationDate.Location = New System.Drawing.Point(21, 116)
        Me.lblExpirationDate.Name = "lblExpirationDate"
        Me.extPopupBase.SetNeverResize(Me.lblExpirationDate, False)
        Me.extPopupBase.SetRequired(Me.lblExpirationDate, False)
        Me.lblExpirationDate.Size = New System.Drawing.Size(85, 13)
        Me.lblExpirationDate.TabIndex = 27
        Me.lblExpirationDate.Text = "Expiration Date:"
        Me.lblExpirationDate.UseMnemonic = False
        '
        'lblStaffMember
        '
        Me.lblStaffMember.AutoSize = True
        Me.lblStaffMember.Location = New System.Drawing.Point(30, 141)
        Me.lblStaffMember.Name = "lblStaffMember"
        Me.extPopupBase.SetNeverResize(Me.lblStaffMember, False)
        Me.extPopupBase.SetRequired(Me.lblStaffMember, False)
        Me.lblStaffMember.Size = New System.Drawing.Size(76, 13)
        Me.lblStaffMember.TabIndex = 26
        Me.lblStaffMember.Text = "Staff Member:"
        Me.lblStaffMember.UseMnemonic = False
        '
        'lblProration
        '
        Me.lblProration.AutoSize = True
        Me.lblProration.Location = New System.Drawing.Point(336, 16)
        Me.lblProration.Name = "lblProration"
        Me.extPopupBase.SetNeverResize(Me.lblProration, False)
        Me.extPopupBase.SetRequired(Me.lblProration, False)
        Me.lblProration.Size = New System.Drawing.Size(55, 13)
        Me.lblProration.TabIndex = 25
        Me.lblProration.Text = "Proration:"
        Me.lblProration.UseMnemonic = False
        '
        'lblOverrideReason
        '
        Me.lblOverrideReason.AutoSize = True
        Me.lblOverrideReason.Location = New System.Drawing.Point(299, 41)
        Me.lblOverrideReason.Name = "lblOverrideReason"
        Me.extPopupBase.SetNeverResize(Me.lblOverrideReason, False)
        Me.extPopupBase.SetRequired(Me.lblOverrideReason, False)
        Me.lblOverrideReason.Size = New System.Drawing.Size(92, 13)
        Me.lblOverrideReason.TabIndex = 24
        Me.lblOverrideReason.Text = "Override Reason:"
        Me.lblOverrideReason.UseMnemonic = False
        '
        'lblMailedIndicator
        '
        Me.lblMailedIndicator.AutoSize = True
        Me.lblMailedIndicator.Location = New System.Drawing.Point(304, 66)
        Me.lblMailedIndicator.Name = "lblMailedIndicator"
        Me.extPopupBase.SetNeverResize(Me.lblMailedIndicator, False)
        Me.extPopupBase.SetRequired(Me.lblMailedIndicator, False)
        Me.lblMailedIndicator.Size = New System.Drawing.Size(87, 13)
        Me.lblMailedIndicator.TabIndex = 23
        Me.lblMailedIndicator.Text = "Mailed Indicator:"
        Me.lblMailedIndicator.UseMnemonic = False
        '
        'lblMailedReason
        '
        Me.lblMailedReason.AutoSize = True
        Me.lblMailedReason.Location = New System.Drawing.Point(311, 92)
        Me.lblMailedReason.Name = "lblMailedReason"
        Me.extPopupBase.SetNeverResize(Me.lblMailedReason, False)
        Me.extPopupBase.SetRequired(Me.lblMailedReason, False)
        Me.lblMailedReason.Size = New System.Drawing.Size(80, 13)
        Me.lblMailedReason.TabIndex = 22
        Me.lblMailedReason.Text = "Mailed Reason:"
        Me.lblMailedReason.UseMnemonic = False
        '
        'lblBankExtractDate
        '
        Me.lblBankExtractDate.AutoSize = True
        Me.lblBankExtractDate.Location = New System.Drawing.Point(293, 116)
        Me.lblBankExtractDate.Name = "lblBankExtractDate"
        Me.extPopupBase.SetNeverResize(Me.lblBankExtractDate, False)
        Me.extPopupBase.SetRequired(Me.lblBankExtractDate, False)
        Me.lblBankExtractDate.Size = New System.Drawing.Size(98, 13)
        Me.lblBankExtractDate.TabIndex = 21
        Me.lblBankExtractDate.Text = "Bank Extract Date:"
        Me.lblBankExtractDate.UseMnemonic = False
        '
        'lblDirectShipValue
        '
        Me.lblDirectShipValue.Location = New System.Drawing.Point(399, 140)
        Me.lblDirectShipValue.Name = "lblDirectShipValue"
        Me.extPopupBase.SetNeverResize(Me.lblDirectShipValue, False)
        Me.extPopupBase.SetRequired(Me.lblDirectShipValue, False)
        Me.lblDirectShipValue.Size = New System.Drawing.Size(100, 20)
        Me.lblDirectShipValue.TabIndex = 64
        Me.lblDirectShipValue.UseMnemonic = False
        '
        'lblDirectShip
        '
        Me.lblDirectShip.AutoSize = True
        Me.lblDirectShip.Location = New System.Drawing.Point(328, 140)
        Me.lblDirectShip.Name = "lblDirectShip"
        Me.extPopupBase.SetNeverResize(Me.lblDirectShip, False)
        Me.extPopupBase.SetRequired(Me.lblDirectShip, False)
        Me.lblDirectShip.Size = New System.Drawing.Size(62, 13)
        Me.lblDirectShip.TabIndex = 63
        Me.lblDirectShip.Text = "Direct Ship:"
        Me.lblDirectShip.UseMnemonic = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(286, 548)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 39
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'grpGeneralInformation
        '
        Me.grpGeneralInformation.Controls.Add(Me.lblParticipantNameValue)
        Me.grpGeneralInformation.Controls.Add(Me.lblFamilyIDValue)
        Me.grpGeneralInformation.Controls.Add(Me.lblEndorsersNameValue)
        Me.grpGeneralInformation.Controls.Add(Me.lblLAIDClinicValue)
        Me.grpGeneralInformation.Controls.Add(Me.lblPersonIDValue)
        Me.grpGeneralInformation.Controls.Add(Me.lblFINumberValue)
        Me.grpGeneralInformation.Controls.Add(Me.lblFINumber)
        Me.grpGeneralInformation.Controls.Add(Me.lblFamilyID)
        Me.grpGeneralInformation.Controls.Add(Me.lblEndorsersName)
        Me.grpGeneralInformation.Controls.Add(Me.lblLAIDClinic)
        Me.grpGeneralInformation.Controls.Add(Me.lblPersonID)
        Me.grpGeneralInformation.Controls.Add(Me.lblParticipantName)
        Me.grpGeneralInformation.Location = New System.Drawing.Point(18, 12)
        Me.grpGeneralInformation.Name = "grpGeneralInformation"
        Me.grpGeneralInformation.Size = New System.Drawing.Size(608, 90)
        Me.grpGeneralInformation.TabIndex = 38
        Me.grpGeneralInformation.TabStop = False
        Me.grpGeneralInformation.Text = "General Information"
        '
        'grpFIStatus
        '
        Me.grpFIStatus.Controls.Add(Me.lblReissuedToParticipant)
        Me.grpFIStatus.Controls.Add(Me.lblReissuedToVendor)
        Me.grpFIStatus.Controls.Add(Me.lblOriginalFINumber)
        Me.grpFIStatus.Controls.Add(Me.lblVoidCodeValue)
        Me.grpFIStatus.Controls.Add(Me.lblVoidDateValue)
        Me.grpFIStatus.Controls.Add(Me.lblRebateProcessedDateValue)
        Me.grpFIStatus.Controls.Add(Me.lblOriginalFINumberValue)
        Me.grpFIStatus.Controls.Add(Me.lblReissuedToVendorValue)
        Me.grpFIStatus.Controls.Add(Me.lblReissuedToParticipantValue)
        Me.grpFIStatus.Controls.Add(Me.lblRebateProcessedDate)
        Me.grpFIStatus.Controls.Add(Me.lblVoidDate)
        Me.grpFIStatus.Controls.Add(Me.lblVoidCode)
        Me.grpFIStatus.Location = New System.Drawing.Point(18, 432)
        Me.grpFIStatus.Name = "grpFIStatus"
        Me.grpFIStatus.Size = New System.Drawing.Size(608, 110)
        Me.grpFIStatus.TabIndex = 37
        Me.grpFIStatus.TabStop = False
        Me.grpFIStatus.Text = "FI Status"
        '
        'grpRedemptionInformation
        '
        Me.grpRedemptionInformation.Controls.Add(Me.lblRedeemedDateValue)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRedeemedDate)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRedeemedAmount)
        Me.grpRedemptionInformation.Controls.Add(Me.lblVendorUsesACHValue)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRejectedCodeValue)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRejectedAmountValue)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRejectedDateValue)
        Me.grpRedemptionInformation.Controls.Add(Me.lblVendorValue)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRedeemedAmountValue)
        Me.grpRedemptionInformation.Controls.Add(Me.lblVendor)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRejectedDate)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRejectedAmount)
        Me.grpRedemptionInformation.Controls.Add(Me.lblRejectedCode)
        Me.grpRedemptionInformation.Controls.Add(Me.lblVendorUsesACH)
        Me.grpRedemptionInformation.Location = New System.Drawing.Point(18, 278)
        Me.grpRedemptionInformation.Name = "grpRedemptionInformation"
        Me.grpRedemptionInformation.Size = New System.Drawing.Size(608, 148)
        Me.grpRedemptionInformation.TabIndex = 36
        Me.grpRedemptionInformation.TabStop = False
        Me.grpRedemptionInformation.Text = "Redemption Information"
        '
        'grpIssuanceInformation
        '
        Me.grpIssuanceInformation.Controls.Add(Me.lblDirectShipValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblDirectShip)
        Me.grpIssuanceInformation.Controls.Add(Me.lblFirstDateToUse)
        Me.grpIssuanceInformation.Controls.Add(Me.lblLastDateToUse)
        Me.grpIssuanceInformation.Controls.Add(Me.lblFISequenceNo)
        Me.grpIssuanceInformation.Controls.Add(Me.lblBankExtractDateValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblMailedReasonValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblMailedIndicatorValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblOverrideReasonValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblStaffMemberValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblExpirationDateValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblCreateDateValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblFISequenceNoValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblLastDateToUseValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblProrationValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblFirstDateToUseValue)
        Me.grpIssuanceInformation.Controls.Add(Me.lblCreateDate)
        Me.grpIssuanceInformation.Controls.Add(Me.lblExpirationDate)
        Me.grpIssuanceInformation.Controls.Add(Me.lblStaffMember)
        Me.grpIssuanceInformation.Controls.Add(Me.lblProration)
        Me.grpIssuanceInformation.Controls.Add(Me.lblOverrideReason)
        Me.grpIssuanceInformation.Controls.Add(Me.lblMailedIndicator)
        Me.grpIssuanceInformation.Controls.Add(Me.lblMailedReason)
        Me.grpIssuanceInformation.Controls.Add(Me.lblBankExtractDate)
        Me.grpIssuanceInformation.Location = New System.Drawing.Point(18, 108)
        Me.grpIssuanceInformation.Name = "grpIssuanceInformation"
        Me.grpIssuanceInformation.Size = New System.Drawing.Size(608, 164)
        Me.grpIssuanceInformation.TabIndex = 35
        Me.grpIssuanceInformation.TabStop = False
        Me.grpIssuanceInformation.Text = "Issuance Information"
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'FIDetailPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 608)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.grpGeneralInformation)
        Me.Controls.Add(Me.grpFIStatus)
        Me.Controls.Add(Me.grpRedemptionInformation)
        Me.Controls.Add(Me.grpIssuanceInformation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.hlpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Clinic_Services_Food_Benefits_(Paper_FI)_Panels/FI_Detai" & _
                "l_Pop-up_Window.htm")
        Me.hlpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "FIDetailPopup"
        Me.hlpHelp.SetShowHelp(Me, True)
        Me.Text = "FIDetailPopup"
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grpIssuanceInformation, 0)
        Me.Controls.SetChildIndex(Me.grpRedemptionInformation, 0)
        Me.Controls.SetChildIndex(Me.grpFIStatus, 0)
        Me.Controls.SetChildIndex(Me.grpGeneralInformation, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.grpGeneralInformation.ResumeLayout(False)
        Me.grpGeneralInformation.PerformLayout()
        Me.grpFIStatus.ResumeLayout(False)
        Me.grpFIStatus.PerformLayout()
        Me.grpRedemptionInformation.ResumeLayout(False)
        Me.grpRedemptionInformation.PerformLayout()
        Me.grpIssuanceInformation.ResumeLayout(False)
        Me.grpIssuanceInformation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extPopupBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grpGeneralInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblParticipantNameValue As System.Windows.Forms.Label
    Friend WithEvents lblFamilyIDValue As System.Windows.Forms.Label
    Friend WithEvents lblEndorsersNameValue As System.Windows.Forms.Label
    Friend WithEvents lblLAIDClinicValue As System.Windows.Forms.Label
    Friend WithEvents lblPersonIDValue As System.Windows.Forms.Label
    Friend WithEvents lblFINumberValue As System.Windows.Forms.Label
    Friend WithEvents lblFINumber As System.Windows.Forms.Label
    Friend WithEvents lblFamilyID As System.Windows.Forms.Label
    Friend WithEvents lblEndorsersName As System.Windows.Forms.Label
    Friend WithEvents lblLAIDClinic As System.Windows.Forms.Label
    Friend WithEvents lblPersonID As System.Windows.Forms.Label
    Friend WithEvents lblParticipantName As System.Windows.Forms.Label
    Friend WithEvents grpFIStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblReissuedToParticipant As System.Windows.Forms.Label
    Friend WithEvents lblReissuedToVendor As System.Windows.Forms.Label
    Friend WithEvents lblOriginalFINumber As System.Windows.Forms.Label
    Friend WithEvents lblVoidCodeValue As System.Windows.Forms.Label
    Friend WithEvents lblVoidDateValue As System.Windows.Forms.Label
    Friend WithEvents lblRebateProcessedDateValue As System.Windows.Forms.Label
    Friend WithEvents lblOriginalFINumberValue As System.Windows.Forms.Label
    Friend WithEvents lblReissuedToVendorValue As System.Windows.Forms.Label
    Friend WithEvents lblReissuedToParticipantValue As System.Windows.Forms.Label
    Friend WithEvents lblRebateProcessedDate As System.Windows.Forms.Label
    Friend WithEvents lblVoidDate As System.Windows.Forms.Label
    Friend WithEvents lblVoidCode As System.Windows.Forms.Label
    Friend WithEvents grpRedemptionInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblRedeemedDateValue As System.Windows.Forms.Label
    Friend WithEvents lblRedeemedDate As System.Windows.Forms.Label
    Friend WithEvents lblRedeemedAmount As System.Windows.Forms.Label
    Friend WithEvents lblVendorUsesACHValue As System.Windows.Forms.Label
    Friend WithEvents lblRejectedCodeValue As System.Windows.Forms.Label
    Friend WithEvents lblRejectedAmountValue As System.Windows.Forms.Label
    Friend WithEvents lblRejectedDateValue As System.Windows.Forms.Label
    Friend WithEvents lblVendorValue As System.Windows.Forms.Label
    Friend WithEvents lblRedeemedAmountValue As System.Windows.Forms.Label
    Friend WithEvents lblVendor As System.Windows.Forms.Label
    Friend WithEvents lblRejectedDate As System.Windows.Forms.Label
    Friend WithEvents lblRejectedAmount As System.Windows.Forms.Label
    Friend WithEvents lblRejectedCode As System.Windows.Forms.Label
    Friend WithEvents lblVendorUsesACH As System.Windows.Forms.Label
    Friend WithEvents grpIssuanceInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblFirstDateToUse As System.Windows.Forms.Label
    Friend WithEvents lblLastDateToUse As System.Windows.Forms.Label
    Friend WithEvents lblFISequenceNo As System.Windows.Forms.Label
    Friend WithEvents lblBankExtractDateValue As System.Windows.Forms.Label
    Friend WithEvents lblMailedReasonValue As System.Windows.Forms.Label
    Friend WithEvents lblMailedIndicatorValue As System.Windows.Forms.Label
    Friend WithEvents lblOverrideReasonValue As System.Windows.Forms.Label
    Friend WithEvents lblStaffMemberValue As System.Windows.Forms.Label
    Friend WithEvents lblExpirationDateValue As System.Windows.Forms.Label
    Friend WithEvents lblCreateDateValue As System.Windows.Forms.Label
    Friend WithEvents lblFISequenceNoValue As System.Windows.Forms.Label
    Friend WithEvents lblLastDateToUseValue As System.Windows.Forms.Label
    Friend WithEvents lblProrationValue As System.Windows.Forms.Label
    Friend WithEvents lblFirstDateToUseValue As System.Windows.Forms.Label
    Friend WithEvents lblCreateDate As System.Windows.Forms.Label
    Friend WithEvents lblExpirationDate As System.Windows.Forms.Label
    Friend WithEvents lblStaffMember As System.Windows.Forms.Label
    Friend WithEvents lblProration As System.Windows.Forms.Label
    Friend WithEvents lblOverrideReason As System.Windows.Forms.Label
    Friend WithEvents lblMailedIndicator As System.Windows.Forms.Label
    Friend WithEvents lblMailedReason As System.Windows.Forms.Label
    Friend WithEvents lblBankExtractDate As System.Windows.Forms.Label
    Friend WithEvents lblDirectShipValue As System.Windows.Forms.Label
    Friend WithEvents lblDirectShip As System.Windows.Forms.Label
    Friend WithEvents hlpHelp As System.Windows.Forms.HelpProvider
End Class
