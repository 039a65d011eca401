Namespace FoodRuleController.Interface.BusinessEntities

    ''' <summary>A participant profile (category, age range and breastfeeding level) that food packages are built for.</summary>
    Public Class cPProfileReadOnly
        Public Property ID As Guid
        ''' <summary>Youngest age in months (inclusive); Nothing = no lower bound.</summary>
        Public Property MinAgeMoNr As Integer?
        ''' <summary>Oldest age in months (inclusive); Nothing = no upper bound.</summary>
        Public Property MaxAgeMoNr As Integer?
        ''' <summary>Breastfeeding level: "FULL", "PART", "NONE" or blank.</summary>
        Public Property BFLevelCd As String
    End Class

End Namespace
