Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace FoodRuleController.Interface.BusinessEntities

    ''' <summary>A product with the food rules it counts toward.</summary>
    Public Class cProductReadOnly
        Public Property ID As Guid
        ''' <summary>Unit of measure: "i" items, "p" pennies, blank ounces, or a unit name.</summary>
        Public Property UOMCd As String
        Public Property cFRProdReadOnlyList As New ClientList(Of cFRProdReadOnly)
    End Class

    ''' <summary>A product's link to a food rule.</summary>
    Public Class cFRProdReadOnly
        ''' <summary>The food rule.</summary>
        Public Property FDR_ID As Guid
        ''' <summary>Rule units per product unit.</summary>
        Public Property NutritionalEqNr As Decimal
    End Class

End Namespace
