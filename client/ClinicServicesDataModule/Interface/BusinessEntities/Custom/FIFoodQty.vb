Namespace ClinicServicesDataModule.Interface.BusinessEntities.Custom

    ''' <summary>
    ''' A food line of an FI: quantity and text of one container, with the container that may be
    ''' taken instead of it.
    ''' </summary>
    Public Class FIFoodQty

        Public Sub New()
        End Sub

        ''' <summary>Copies a food line (the optional food too) for another FI.</summary>
        ''' <param name="deep">True also copies the optional food line instead of sharing it.</param>
        Public Sub New(ByVal deep As Boolean, ByVal source As FIFoodQty)
            ItemQuantity = source.ItemQuantity
            FIDescription = source.FIDescription
            FoodInstrumentsID = source.FoodInstrumentsID
            ContainerID = source.ContainerID
            FoodCategoryID = source.FoodCategoryID
            CategoryNr = source.CategoryNr
            SubCategoryNr = source.SubCategoryNr
            OddEvenCode = source.OddEvenCode
            OptFoodEquivalency = source.OptFoodEquivalency
            CashValueVoucherInd = source.CashValueVoucherInd
            FoodRuleAmtExceeded = source.FoodRuleAmtExceeded
            If source.OptionalFood IsNot Nothing Then
                OptionalFood = If(deep, New FIFoodQty(True, source.OptionalFood), source.OptionalFood)
            End If
        End Sub

        Public Property ItemQuantity As Short

        ''' <summary>The container text printed on the FI.</summary>
        Public Property FIDescription As String

        ''' <summary>The FI the line belongs to.</summary>
        Public Property FoodInstrumentsID As Guid

        Public Property ContainerID As Guid

        Public Property FoodCategoryID As Guid

        Public Property CategoryNr As Integer

        Public Property SubCategoryNr As Integer

        ''' <summary>"odd" or "even" for foods of alternate months, blank for every month.</summary>
        Public Property OddEvenCode As String

        ''' <summary>How many optional containers equal one of this line's container.</summary>
        Public Property OptFoodEquivalency As Decimal?

        ''' <summary>The container that may be taken instead, or Nothing.</summary>
        Public Property OptionalFood As FIFoodQty

        Public Property CashValueVoucherInd As Boolean

        Public Property FoodRuleAmtExceeded As Boolean

        ''' <summary>
        ''' The tree text: quantity and container, the optional food after "or", and a mark when
        ''' the line goes over a food rule. E.g. "1 Dry beans, 1 lb or 1 Peanut butter, 16-18 oz".
        ''' </summary>
        Public ReadOnly Property Description As String
            Get
                Dim text As String = ItemQuantity.ToString() & " " & FIDescription
                If OptionalFood IsNot Nothing Then
                    Dim optQuantity As Decimal = ItemQuantity * If(OptFoodEquivalency, 1D)
                    text &= " or " & optQuantity.ToString("0.##") & " " & OptionalFood.FIDescription
                End If
                If FoodRuleAmtExceeded Then
                    text &= " (over the food rule limit)"
                End If
                Return text
            End Get
        End Property

    End Class

End Namespace
