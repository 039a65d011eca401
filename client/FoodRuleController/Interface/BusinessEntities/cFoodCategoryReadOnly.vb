Namespace FoodRuleController.Interface.BusinessEntities

    ''' <summary>A food category.</summary>
    Public Class cFoodCategoryReadOnly
        Public Property CategoryNr As Integer
        ''' <summary>True when the category's FIs are cash-value vouchers.</summary>
        Public Property CashValueVoucherIn As Boolean
    End Class

End Namespace
