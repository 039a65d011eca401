' Shows the details of one cFI record, held by the presenter, as read-only labels in a popup
' hosted inside another form. ObjectBuilder injects the presenter through the write-only Presenter
' property, and that property also points the presenter back at this form. The presenter must be
' set before FI, OnLoad or BindData are used, because each of them dereferences it. On load the
' presenter gets OnViewReady first. BindData then copies each field into its label, asking the
' presenter for clinic names, code descriptions, user IDs, the benefit family and vendor data.
Imports TALMEBEX.FoodBenefitsFI.Interface
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports System.ComponentModel
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System.Text
Imports TALMEBEX.CodeController.Interface.BusinessEntities

Partial Public Class FIDetailPopup
    Inherits BaseClass_Simple_Popup
    Implements IFIDetailPopup

#Region "Variables and Properties"
    ''' <summary>
    ''' Stays Nothing until the Presenter setter runs, so reading FI, loading the form or calling
    ''' BindData before injection throws a NullReferenceException.
    ''' </summary>
    Private _presenter As FIDetailPopupPresenter = Nothing

    ''' <summary>
    ''' Holds no value of its own: reads and writes pass straight to the presenter's FI, so the form
    ''' and the presenter always work on the same record.
    ''' </summary>
    Public Property FI() As cFI
        Get
            Return _presenter.FI
        End Get
        Set(ByVal value As cFI)
            _presenter.FI = value
        End Set
    End Property

    ''' <summary>
    ''' CreateNew makes ObjectBuilder build a fresh presenter for this form and pass it in through
    ''' this setter.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As FIDetailPopupPresenter
        Set(ByVal value As FIDetailPopupPresenter)
            Me._presenter = value
            ' The back-reference lets the presenter drive the view, for example through the
            ' IFIDetailPopup members such as BindData.
            Me._presenter.View = Me
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' TopLevel is turned off after InitializeComponent so the popup can sit inside a parent form,
    ''' which OnLoad relies on.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False
    End Sub

#End Region

#Region "Form Events"
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The presenter is told before the base OnLoad runs, so its OnViewReady work finishes
        ' before any Load event handlers fire.
        _presenter.OnViewReady()

        MyBase.OnLoad(e)

        ' Needs a hosting parent form, since ParentForm is dereferenced here; hiding its control
        ' box leaves btnClose as the way to close.
        MyBase.ParentForm.ControlBox = False
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Each label is written on every call, with blanks or "No" where a value is missing, so
    ''' rebinding to another record leaves no stale text (the proration label is the one exception).
    ''' </summary>
    Public Sub BindData() Implements IFIDetailPopup.BindData
        lblFINumberValue.Text = FI.FI_Nr_CVV
        lblLAIDClinicValue.Text = _presenter.MyLocalAgencyClinic(FI.Cln_ID)
        ' The caption keeps its designer text unless the presenter gives a non-blank label; for
        ' example "Guardian" becomes "Guardian Name:".
        If Not String.IsNullOrWhiteSpace(_presenter.EndorserLabel) Then
            lblEndorsersName.Text = _presenter.EndorserLabel + " Name:"
        End If
        ' Family and endorser come from the presenter's CurrentBenefitFamily and are shown only
        ' when the record has a non-empty participant ID.
        If FI.Part_ID IsNot Nothing AndAlso FI.Part_ID <> Guid.Empty Then
            lblFamilyIDValue.Text = _presenter.CurrentBenefitFamily.FFFamilyID.ToString
            lblEndorsersNameValue.Text = _presenter.CurrentBenefitFamily.EndorserFirstMiddleAndLastName
        Else
            lblFamilyIDValue.Text = String.Empty
            lblEndorsersNameValue.Text = String.Empty
        End If
        lblPersonIDValue.Text = FI.ParticipantPersonID
        lblParticipantNameValue.Text = FI.ParticipantName
        If FI.FirstUseDtAsSaved.HasValue Then
            lblFirstDateToUseValue.Text = FI.FirstUseDtAsSaved.Value.DateTime.ToShortDateString
        Else
            lblFirstDateToUseValue.Text = String.Empty
        End If
        ' A cash value voucher always shows "Full Package". Otherwise the trimmed code decides: "
        ' 2" gives "2/3 Package", "1" gives "1/3 Package", and anything else gives full. A null or
        ' empty code leaves the label untouched.
        If FI.CashValueVoucherIn Then
            lblProrationValue.Text = "Full Package"
        Else
            If Not String.IsNullOrEmpty(FI.ProrationCd) Then
                Select Case FI.ProrationCd.Trim
                    Case "2"
                        lblProrationValue.Text = "2/3 Package"
                    Case "1"
                        lblProrationValue.Text = "1/3 Package"
                    Case Else 'Like 0
                        lblProrationValue.Text = "Full Package"
                End Select
            End If
        End If
        If FI.LastUseDtAsSaved.HasValue Then
            lblLastDateToUseValue.Text = FI.LastUseDtAsSaved.Value.DateTime.ToShortDateString
        Else
            lblLastDateToUseValue.Text = String.Empty
        End If
        lblOverrideReasonValue.Text = _presenter.MyCodeDescription(cCode.TableReferenceType.PRORATION_OVERRIDE_REASON, FI.ProrationOverrideCd)
        lblFISequenceNoValue.Text = FI.FISeqNr.ToString
        If FI.MailedIn Then
            lblMailedIndicatorValue.Text = "Yes"
        Else
            lblMailedIndicatorValue.Text = "No"
        End If
        If FI.CreateDt.HasValue Then
            lblCreateDateValue.Text = FI.CreateDt.Value.DateTime.ToShortDateString
        Else
            lblCreateDateValue.Text = String.Empty
        End If
        lblMailedReasonValue.Text = _presenter.MyCodeDescription(cCode.TableReferenceType.FI_MAIL_TO_STFP, FI.CheckMailedRsnCd)
        If FI.BankExtractDt.HasValue Then
            lblBankExtractDateValue.Text = FI.BankExtractDt.Value.DateTime.ToShortDateString
        Else
            lblBankExtractDateValue.Text = String.Empty
        End If
        If FI.ExpirationDtAsSaved.HasValue Then
            lblExpirationDateValue.Text = FI.ExpirationDtAsSaved.Value.DateTime.ToShortDateString
        Else
            lblExpirationDateValue.Text = String.Empty
        End If
        If FI.Stfp_ID <> Guid.Empty Then
            lblStaffMemberValue.Text = _presenter.GetUserID(FI.Stfp_ID)
        Else
            lblStaffMemberValue.Text = String.Empty
        End If
        If FI.DirectShipIn Then
            lblDirectShipValue.Text = "Yes"
        Else
            lblDirectShipValue.Text = "No"
        End If
        If FI.RedemptionDt.HasValue Then
            lblRedeemedDateValue.Text = FI.RedemptionDt.Value.DateTime.ToShortDateString
        Else
            lblRedeemedDateValue.Text = String.Empty
        End If
        If FI.BankRejectDt.HasValue Then
            lblRejectedDateValue.Text = FI.BankRejectDt.Value.DateTime.ToShortDateString
        Else
            lblRejectedDateValue.Text = String.Empty
        End If
        If FI.RedemptionAmt.HasValue Then
            ' The custom format adds a dollar sign and thousands separators with two decimals, so
            ' 1234.5 shows as "$1,234.50".
            lblRedeemedAmountValue.Text = FI.RedemptionAmt.Value.ToString("$#,##0.00")
        Else
            lblRedeemedAmountValue.Text = String.Empty
        End If
        If FI.BankRejectAmt.HasValue Then
            lblRejectedAmountValue.Text = FI.BankRejectAmt.Value.ToString("$#,##0.00")
        Else
            lblRejectedAmountValue.Text = String.Empty
        End If
        ' The vendor labels are cleared first so they stay blank when there is no vendor ID or the
        ' lookup returns nothing.
        lblVendorValue.Text = String.Empty
        lblVendorUsesACHValue.Text = String.Empty
        ' The lookup is keyed by the FI number as an integer. Vend_ID only decides whether the
        ' lookup runs at all.
        Dim FiNumber As Integer = Convert.ToInt32(FI.FI_Nr)
        Dim VendorList As ClientList(Of cFIVendorInfo) = Nothing
        If FI.Vend_ID IsNot Nothing AndAlso FI.Vend_ID <> Guid.Empty Then
            VendorList = _presenter.GetFiVendor(FiNumber)
        End If

        If VendorList IsNot Nothing AndAlso VendorList.Count > 0 Then
            ' Only the first vendor in the list is shown. Its display is built as ID, store name,
            ' street or PO box, city/state/zip, then phone, each on its own line.
            Dim FiVendorData As cFIVendorInfo = VendorList(0)
            ' show name and address
            Dim VendorAddress As New StringBuilder
            VendorAddress.Append(FiVendorData.FFVendorId.ToString)
            VendorAddress.Append(Environment.NewLine)
            VendorAddress.Append(FiVendorData.StoreName)
            VendorAddress.Append(Environment.NewLine)
            ' The street line is used when present. The PO box appears only when the street line
            ' is empty, and if both are empty neither line is added.
            If Not String.IsNullOrEmpty(FiVendorData.StreetAddrLine1) Then
                VendorAddress.Append(FiVendorData.StreetAddrLine1)
                VendorAddress.Append(Environment.NewLine)
            ElseIf Not String.IsNullOrEmpty(FiVendorData.PoBox) Then
                VendorAddress.Append(FiVendorData.PoBox)
                VendorAddress.Append(Environment.NewLine)
            End If
            VendorAddress.Append(FiVendorData.City)
            VendorAddress.Append(", ")
            VendorAddress.Append(FiVendorData.State)
            VendorAddress.Append(" ")
            VendorAddress.Append(FiVendorData.ZipCode)
            If Not String.IsNullOrEmpty(FiVendorData.ZipPlus4) Then
                VendorAddress.Append("-")
                VendorAddress.Append(FiVendorData.ZipPlus4)
            End If
            Dim phoneNumber As String = String.Empty
            ' A 10-character phone number is reformatted, so "5551234567" becomes "(555)
            ' 123-4567". Any other length is shown as it is, and an empty or null result adds no
            ' phone line.
            If FiVendorData.PhoneNumber IsNot Nothing AndAlso FiVendorData.PhoneNumber.Length = 10 Then
                phoneNumber = String.Format("({0}) {1}-{2}", FiVendorData.PhoneNumber.Substring(0, 3), FiVendorData.PhoneNumber.Substring(3, 3), FiVendorData.PhoneNumber.Substring(6))
            Else
                phoneNumber = FiVendorData.PhoneNumber
            End If
            If Not String.IsNullOrEmpty(phoneNumber) Then
                VendorAddress.Append(Environment.NewLine)
                VendorAddress.Append(phoneNumber)
            End If
            lblVendorValue.Text = VendorAddress.ToString
            If FiVendorData.VendorAchIn Then
                lblVendorUsesACHValue.Text = "Yes"
            Else
                lblVendorUsesACHValue.Text = "No"
            End If
        End If
        ' A trimmed code of "00" shows a blank; any other code is turned into a description by the
        ' presenter.
        If FI.BankRejectCd.Trim = "00" Then
            lblRejectedCodeValue.Text = String.Empty
        Else
            lblRejectedCodeValue.Text = _presenter.MyCodeDescription(169, FI.BankRejectCd)
        End If
        If FI.ReissuedFIIn Then
            lblReissuedToParticipantValue.Text = "Yes"
        Else
            lblReissuedToParticipantValue.Text = "No"
        End If
        If FI.VoidDt.HasValue Then
            lblVoidDateValue.Text = FI.VoidDt.Value.DateTime.ToShortDateString
        Else
            lblVoidDateValue.Text = String.Empty
        End If
        If FI.ReissuedToVendorIn Then
            lblReissuedToVendorValue.Text = "Yes"
        Else
            lblReissuedToVendorValue.Text = "No"
        End If
        ' Void, override and mail reason codes are all turned into text through the presenter's
        ' MyCodeDescription, each with its own code table.
        lblVoidCodeValue.Text = _presenter.MyCodeDescription(cCodeTypes.VoidReason, FI.VoidReasonCd)
        lblOriginalFINumberValue.Text = FI.OriginalFINr
        If FI.RebateProcDt.HasValue Then
            lblRebateProcessedDateValue.Text = FI.RebateProcDt.Value.DateTime.ToShortDateString
        Else
            lblRebateProcessedDateValue.Text = String.Empty
        End If
    End Sub
#End Region
    
#Region "FI Detail Popup Type Events"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing here is needed because OnLoad hides the parent's control box.
        Me.Close()
    End Sub
#End Region
End Class
