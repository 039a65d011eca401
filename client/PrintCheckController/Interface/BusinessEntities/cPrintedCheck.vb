Namespace PrintCheckController.Interface.BusinessEntities

    ''' <summary>One check (FI) as printed.</summary>
    Public Class cPrintedCheck
        Public Property Number As String
        Public Property AgencyClinicID As String
        Public Property FFFamilyID As Integer
        Public Property MemberId As String
        Public Property ParticipantName As String
        Public Property InfantOrChildInd As Boolean
        Public Property ParticipantCertEndDateString As String
        Public Property FirstUseDt As Date
        Public Property LastUseDt As Date
        ''' <summary>True for a cash-value voucher.</summary>
        Public Property CashValueVoucherInd As Boolean
        Public ReadOnly Property LineItems As New List(Of cPrintedCheckLineItem)
    End Class

    ''' <summary>One food line of a check.</summary>
    Public Class cPrintedCheckLineItem

        Public Sub New(ByVal quantity As Integer, ByVal description As String)
            Me.Quantity = quantity
            Me.Description = description
        End Sub

        Public ReadOnly Property Quantity As Integer
        Public ReadOnly Property Description As String
        ''' <summary>The food that may be taken instead (its amount is in its description).</summary>
        Public Property OptionalItem As cPrintedCheckLineItem

    End Class

End Namespace
