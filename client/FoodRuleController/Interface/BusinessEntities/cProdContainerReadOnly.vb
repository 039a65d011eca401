Namespace FoodRuleController.Interface.BusinessEntities

    ''' <summary>A container (size/form) of a product, as printed on FIs.</summary>
    Public Class cProdContainerReadOnly
        Public Property ID As Guid
        Public Property Prod_ID As Guid
        ''' <summary>The text printed on an FI.</summary>
        Public Property FIDc As String
        ''' <summary>"A" active, "I" inactive.</summary>
        Public Property Status As String
        ''' <summary>Rule units per container.</summary>
        Public Property UnitsPerContainerNr As Decimal
        ''' <summary>Rule units once prepared (e.g. concentrate); used instead of UnitsPerContainerNr when set.</summary>
        Public Property PreparedSizeNr As Decimal?
        ''' <summary>The container that may be taken instead of this one.</summary>
        Public Property OPCon_ID As Guid?
        ''' <summary>How many optional containers equal one of this.</summary>
        Public Property OPCon_OptEquivalentRt As Decimal?
    End Class

End Namespace
