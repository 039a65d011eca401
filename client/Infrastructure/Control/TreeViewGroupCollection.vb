Namespace Infrastructure.Control

    ''' <summary>
    ''' The groups (levels) of a WICFoodBenefitTreeview.
    ''' </summary>
    Public Class TreeViewGroupCollection
        Inherits List(Of TreeViewGroup)

    End Class

End Namespace
