Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace FoodRuleController.Interface.BusinessEntities

    ''' <summary>A food rule with the monthly limits it has for one profile.</summary>
    Public Class cFoodRuleForProfile
        Public Property FoodRuleID As Guid
        Public Property Name As String
        ''' <summary>Limit for a full package, in rule units.</summary>
        Public Property MaxConstraintNr As Decimal
        ''' <summary>Limit for a 1/3 package.</summary>
        Public Property Partial1ConstraintNr As Decimal
        ''' <summary>Limit for a 2/3 package.</summary>
        Public Property Partial2ConstraintNr As Decimal
        ''' <summary>The containers that count toward the rule.</summary>
        Public Property cFoodInFoodRuleList As New ClientList(Of cFoodInFoodRule)
    End Class

    ''' <summary>A container that counts toward a food rule.</summary>
    Public Class cFoodInFoodRule
        Public Property ContainerID As Guid
    End Class

End Namespace
