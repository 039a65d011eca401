Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace FoodRuleController.Interface.Services

    ''' <summary>Food reference data: containers, categories, products, participant profiles and food rules.</summary>
    Public Interface IFoodRuleService

        ''' <summary>The product containers; all of them (inactive too) unless activeOnly.</summary>
        ''' <param name="refresh">True reads the server again instead of the list kept from an earlier call.</param>
        Function GetContainers(ByVal activeOnly As Boolean, ByVal refresh As Boolean) As ClientList(Of cProdContainerReadOnly)

        ''' <summary>The food categories; the active ones only when activeOnly.</summary>
        ''' <param name="refresh">True reads the server again instead of the list kept from an earlier call.</param>
        Function GetFoodCategories(ByVal activeOnly As Boolean, ByVal refresh As Boolean) As ClientList(Of cFoodCategoryReadOnly)

        ''' <summary>The participant profile with that id, or Nothing.</summary>
        Function GetParticipantProfile(ByVal pproID As Guid) As cPProfileReadOnly

        ''' <summary>The food rules (with their limits and containers) that apply to a profile on a day.</summary>
        Function GetFoodRulesForProfile(ByVal profileID As Guid, ByVal asOf As Date) As ClientList(Of cFoodRuleForProfile)

        ''' <summary>The product with its food rule links, or Nothing.</summary>
        Function GetProduct(ByVal prodID As Guid) As cProductReadOnly

    End Interface

End Namespace
