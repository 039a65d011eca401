Imports System.Globalization
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' A food instrument (paper check): the foods of one FI of a participant's package for one
    ''' period, with its printing, mailing, void, redemption and bank history.
    ''' The fields that change after issuance (number, printed, void, mail) mark the FI changed.
    ''' </summary>
    Partial Public Class cFI
        Inherits cWICBusinessObject

        Private _fiNr As String
        Private _printed As Boolean
        Private _voidReasonCd As String
        Private _voidDt As DateTimeOffset?
        Private _mailedIn As Boolean
        Private _checkMailedRsnCd As String
        Private _prorationOverrideCd As String
        Private _firstUseDtDate As Date?
        Private _lastUseDtDate As Date?
        Private _createDtDate As Date?
        Private _foodItems As New ClientList(Of FIFoodQty)

        ''' <summary>A new FI, not saved yet.</summary>
        Public Sub New()
            isNew = True
            ProrationCd = String.Empty
            BankRejectCd = String.Empty
        End Sub

        ''' <summary>
        ''' A new FI that reprints source: same participant, package, FI of the package, use dates
        ''' and proration, a new id, no food lines (the caller copies them), and it replaces the
        ''' source's number.
        ''' </summary>
        ''' <param name="reprint">True marks the copy as replacing source (ReplacedFINumber, OriginalFINr).</param>
        Public Sub New(ByVal reprint As Boolean, ByVal source As cFI)
            Me.New()
            ID = Guid.NewGuid()
            Part_ID = source.Part_ID
            PRX_ID = source.PRX_ID
            SFI_ID = source.SFI_ID
            FISeqNr = source.FISeqNr
            Cln_ID = source.Cln_ID
            Stfp_ID = source.Stfp_ID
            FirstUseDt = source.FirstUseDt
            LastUseDt = source.LastUseDt
            ExpirationDt = source.ExpirationDt
            FirstUseDtAsSaved = source.FirstUseDtAsSaved
            LastUseDtAsSaved = source.LastUseDtAsSaved
            ExpirationDtAsSaved = source.ExpirationDtAsSaved
            _firstUseDtDate = source.FirstUseDtDate
            _lastUseDtDate = source.LastUseDtDate
            ProrationCd = source.ProrationCd
            _prorationOverrideCd = source.ProrationOverrideCd
            PackageName = source.PackageName
            CashValueVoucherIn = source.CashValueVoucherIn
            DirectShipIn = source.DirectShipIn
            ComplianceBuyIn = source.ComplianceBuyIn
            InfantOrChildInd = source.InfantOrChildInd
            ParticipantReference = source.ParticipantReference
            ParticipantPersonID = source.ParticipantPersonID
            ParticipantName = source.ParticipantName
            ParticipantCertEndDateString = source.ParticipantCertEndDateString
            Dim now As DateTime = DateTime.Now
            CreateDt = now
            InsertDt = now
            ModifiedDate = now
            If reprint Then
                ReplacedFINumber = source.FI_Nr
                OriginalFINr = source.FI_Nr
            End If
        End Sub

        Private Sub Track(Of T)(ByRef field As T, ByVal value As T)
            If Not Object.Equals(field, value) Then
                field = value
                isChanged = True
            End If
        End Sub

#Region "Keys"

        Public Property ID As Guid

        ''' <summary>The FI number; the sequence number as text until a number is reserved.</summary>
        Public Property FI_Nr As String
            Get
                Return _fiNr
            End Get
            Set(ByVal value As String)
                Track(_fiNr, value)
            End Set
        End Property

        Public ReadOnly Property FI_Nr_Trim As String
            Get
                If _fiNr Is Nothing Then Return String.Empty
                Return _fiNr.Trim()
            End Get
        End Property

        ''' <summary>The FI number as shown on the detail screen: "(CVV)" follows the number of a cash-value voucher.</summary>
        Public ReadOnly Property FI_Nr_CVV As String
            Get
                If CashValueVoucherIn Then Return FI_Nr_Trim & " (CVV)"
                Return FI_Nr_Trim
            End Get
        End Property

        ''' <summary>The FI of the package (from 1).</summary>
        Public Property FISeqNr As Byte

        ''' <summary>The standard FI of the package.</summary>
        Public Property SFI_ID As Guid

        ''' <summary>The participant's food package.</summary>
        Public Property PRX_ID As Guid?

        Public Property Part_ID As Guid?

        Public Property Cln_ID As Guid

        ''' <summary>The staff person who issued the FI.</summary>
        Public Property Stfp_ID As Guid

        ''' <summary>The vendor who redeemed the FI, or Nothing.</summary>
        Public Property Vend_ID As Guid?

#End Region

#Region "Dates and amounts"

        Public Property FirstUseDt As DateTimeOffset?
        Public Property LastUseDt As DateTimeOffset?
        Public Property ExpirationDt As DateTimeOffset?
        ''' <summary>The first day to use as the server holds it.</summary>
        Public Property FirstUseDtAsSaved As DateTimeOffset?
        Public Property LastUseDtAsSaved As DateTimeOffset?
        Public Property ExpirationDtAsSaved As DateTimeOffset?
        Public Property CreateDt As DateTimeOffset?
        Public Property BankExtractDt As DateTimeOffset?
        Public Property RedemptionDt As DateTimeOffset?
        Public Property BankRejectDt As DateTimeOffset?
        Public Property RebateProcDt As DateTimeOffset?

        ''' <summary>When the FI was voided (set when it is ticked to void or reprint).</summary>
        Public Property VoidDt As DateTimeOffset?
            Get
                Return _voidDt
            End Get
            Set(ByVal value As DateTimeOffset?)
                Track(_voidDt, value)
            End Set
        End Property

        ''' <summary>The first day to use as a date; taken from FirstUseDt unless set.</summary>
        Public Property FirstUseDtDate As Date?
            Get
                If _firstUseDtDate.HasValue OrElse Not FirstUseDt.HasValue Then Return _firstUseDtDate
                Return FirstUseDt.Value.Date
            End Get
            Set(ByVal value As Date?)
                _firstUseDtDate = value
            End Set
        End Property

        ''' <summary>The last day to use as a date; taken from LastUseDt unless set.</summary>
        Public Property LastUseDtDate As Date?
            Get
                If _lastUseDtDate.HasValue OrElse Not LastUseDt.HasValue Then Return _lastUseDtDate
                Return LastUseDt.Value.Date
            End Get
            Set(ByVal value As Date?)
                _lastUseDtDate = value
            End Set
        End Property

        ''' <summary>The creation day; taken from CreateDt unless set.</summary>
        Public Property CreateDtDate As Date?
            Get
                If _createDtDate.HasValue OrElse Not CreateDt.HasValue Then Return _createDtDate
                Return CreateDt.Value.Date
            End Get
            Set(ByVal value As Date?)
                _createDtDate = value
            End Set
        End Property

        Public Property InsertDt As DateTime
        Public Property ModifiedDate As DateTime

        Public Property RedemptionAmt As Decimal?
        Public Property BankRejectAmt As Decimal?

#End Region

#Region "Codes"

        ''' <summary>"1" 1/3 package, "2" 2/3 package, "F" (or other) full package.</summary>
        Public Property ProrationCd As String

        Public Property ProrationOverrideCd As String
            Get
                Return _prorationOverrideCd
            End Get
            Set(ByVal value As String)
                Track(_prorationOverrideCd, value)
            End Set
        End Property

        Public Property CheckMailedRsnCd As String
            Get
                Return _checkMailedRsnCd
            End Get
            Set(ByVal value As String)
                Track(_checkMailedRsnCd, value)
            End Set
        End Property

        ''' <summary>Why the FI was voided ("L" lost, "S" stolen, ...); blank while it is not.</summary>
        Public Property VoidReasonCd As String
            Get
                Return _voidReasonCd
            End Get
            Set(ByVal value As String)
                Track(_voidReasonCd, value)
            End Set
        End Property

        ''' <summary>The void reason as edited in the popups' grids: the same value as VoidReasonCd.</summary>
        Public Property VoidReasonDropdown As String
            Get
                Return VoidReasonCd
            End Get
            Set(ByVal value As String)
                VoidReasonCd = value
            End Set
        End Property

        ''' <summary>The bank's reject code; "00" or blank when not rejected.</summary>
        Public Property BankRejectCd As String

        ''' <summary>The number of the first FI of a chain of reprints.</summary>
        Public Property OriginalFINr As String

        ''' <summary>The number of the FI this one was printed to replace.</summary>
        Public Property ReplacedFINumber As String

        ''' <summary>The food package's name (set when the FIs are loaded into the view).</summary>
        Public Property PackageName As String

#End Region

#Region "Flags"

        Public Property ReissuedFIIn As Boolean
        Public Property ReissuedToVendorIn As Boolean
        Public Property DirectShipIn As Boolean
        Public Property CashValueVoucherIn As Boolean
        ''' <summary>True when issued to a family under investigation (compliance buy).</summary>
        Public Property ComplianceBuyIn As Boolean
        Public Property InfantOrChildInd As Boolean
        Public Property FoodRuleAmtExceeded As Boolean

        Public Property Printed As Boolean
            Get
                Return _printed
            End Get
            Set(ByVal value As Boolean)
                Track(_printed, value)
            End Set
        End Property

        Public Property MailedIn As Boolean
            Get
                Return _mailedIn
            End Get
            Set(ByVal value As Boolean)
                Track(_mailedIn, value)
            End Set
        End Property

        ''' <summary>Ticked in the Void popup (not saved).</summary>
        Public Property SelectedToVoid As Boolean
        ''' <summary>Ticked in the Mail popup (not saved).</summary>
        Public Property SelectedToMail As Boolean
        ''' <summary>Ticked in the Reprint popup (not saved).</summary>
        Public Property SelectedToReprint As Boolean

        ''' <summary>True once a void reason is set.</summary>
        Friend ReadOnly Property IsVoided As Boolean
            Get
                Return Not String.IsNullOrWhiteSpace(_voidReasonCd)
            End Get
        End Property

        ''' <summary>True when the bank rejected the FI (a reject code other than "00").</summary>
        Friend ReadOnly Property IsRejected As Boolean
            Get
                Return Not String.IsNullOrWhiteSpace(BankRejectCd) AndAlso BankRejectCd.Trim() <> "00"
            End Get
        End Property

        ''' <summary>
        ''' A saved FI that is still good: not voided, redeemed or rejected, and its last day to use
        ''' not past.
        ''' </summary>
        Public ReadOnly Property Voidable As Boolean
            Get
                If isNew OrElse IsVoided OrElse RedemptionDt.HasValue OrElse IsRejected Then Return False
                Return Not LastUseDt.HasValue OrElse LastUseDt.Value.Date >= Date.Today
            End Get
        End Property

        ''' <summary>A voidable FI that was printed (not shipped directly): it can be voided and printed again.</summary>
        Public ReadOnly Property Reprintable As Boolean
            Get
                Return Voidable AndAlso Printed AndAlso Not DirectShipIn
            End Get
        End Property

#End Region

#Region "Participant copy (not saved)"

        Public Property ParticipantReference As cParticipant
        ''' <summary>The participant's member number as text.</summary>
        Public Property ParticipantPersonID As String
        Public Property ParticipantName As String
        Public Property ParticipantCertEndDateString As String
        ''' <summary>Sort key when numbers are handed out (the participant's age in months).</summary>
        Public Property ParticipantOrderSequence As Integer
        Public Property ParticipantFFMemberID As Integer

#End Region

        ''' <summary>The food lines of the FI.</summary>
        Public Property FoodItems As ClientList(Of FIFoodQty)
            Get
                Return _foodItems
            End Get
            Set(ByVal value As ClientList(Of FIFoodQty))
                _foodItems = value
            End Set
        End Property

#Region "Display"

        ''' <summary>
        ''' The tree text: "New FI 1" for an FI not printed yet, else "FI # 41001" and its state
        ''' (voided with reason, reprint, mailed, redeemed, rejected).
        ''' </summary>
        Public ReadOnly Property TreeViewDescription As String
            Get
                Dim text As String
                If isNew Then
                    text = "New FI " & FISeqNr.ToString()
                Else
                    text = "FI # " & FI_Nr_Trim
                End If
                If CashValueVoucherIn Then text &= " (CVV)"
                If IsVoided Then
                    text &= " - Voided (" & _voidReasonCd.Trim() & ")"
                ElseIf RedemptionDt.HasValue Then
                    text &= " - Redeemed " & FormatDate(RedemptionDt)
                ElseIf IsRejected Then
                    text &= " - Rejected (" & BankRejectCd.Trim() & ")"
                ElseIf MailedIn AndAlso Not isNew Then
                    text &= " - Mailed"
                End If
                If ReissuedFIIn AndAlso Not isNew Then text &= " - Reprint of " & ReplacedFINumber
                If FoodRuleAmtExceeded Then text &= " - Food rule limit exceeded"
                Return text
            End Get
        End Property

        Public ReadOnly Property FirstUseDtDisplay As String
            Get
                Return FormatDate(FirstUseDt)
            End Get
        End Property

        Public ReadOnly Property RedemptionDtDisplay As String
            Get
                Return FormatDate(RedemptionDt)
            End Get
        End Property

        Public ReadOnly Property RedemptionAmtDisplay As String
            Get
                If Not RedemptionAmt.HasValue Then Return String.Empty
                Return RedemptionAmt.Value.ToString("$#,##0.00", CultureInfo.InvariantCulture)
            End Get
        End Property

        ''' <summary>"Yes" for a reprint, else "No".</summary>
        Public ReadOnly Property ReissuedDisplay As String
            Get
                Return If(ReissuedFIIn, "Yes", "No")
            End Get
        End Property

        ''' <summary>The number of the FI this one reprints ("" when none).</summary>
        Public ReadOnly Property ReIssuedFIDisplay As String
            Get
                If String.IsNullOrWhiteSpace(OriginalFINr) Then Return String.Empty
                Return OriginalFINr.Trim()
            End Get
        End Property

        ''' <summary>The void reason's description, filled in by the history screen.</summary>
        Public Property VoidReasonDisplay As String

        Private Shared Function FormatDate(ByVal value As DateTimeOffset?) As String
            If Not value.HasValue Then Return String.Empty
            Return value.Value.DateTime.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
        End Function

#End Region

    End Class

End Namespace
