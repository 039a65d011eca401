Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services
Imports TALMEBEX.Services.FoodRules

Namespace FoodRuleController.Services

    ''' <summary>
    ''' Reads food reference data from the food rules server. Containers, categories and products
    ''' are kept after the first read (they are asked for again and again while FIs are built).
    ''' </summary>
    Public Class FoodRuleService
        Implements IFoodRuleService

        ''' <summary>
        ''' Lists are cached under activeOnly, so the active list and the full list are kept apart,
        ''' and refreshing one leaves the other as it was.
        ''' </summary>
        Private ReadOnly _containers As New Dictionary(Of Boolean, List(Of cProdContainerReadOnly))
        Private ReadOnly _categories As New Dictionary(Of Boolean, List(Of cFoodCategoryReadOnly))
        ''' <summary>
        ''' Ids the server does not know are stored with Nothing too, so they are not asked for
        ''' again.
        ''' </summary>
        Private ReadOnly _products As New Dictionary(Of Guid, cProductReadOnly)

        Public Function GetContainers(ByVal activeOnly As Boolean, ByVal refresh As Boolean) As ClientList(Of cProdContainerReadOnly) Implements IFoodRuleService.GetContainers
            ' Refresh replaces the kept list for that flag only.
            If refresh OrElse Not _containers.ContainsKey(activeOnly) Then
                _containers(activeOnly) = FoodRuleServer.GetContainers(activeOnly).Select(Function(r) XmlEntityMapper.Read(Of cProdContainerReadOnly)(r)).ToList()
            End If
            ' Callers get a new list, so adding or removing items leaves the cache unchanged. The
            ' items themselves are the cached objects, so changes to them are seen by later
            ' callers.
            Dim result As New ClientList(Of cProdContainerReadOnly)
            result.AddRange(_containers(activeOnly))
            Return result
        End Function

        ''' <summary>
        ''' This works like GetContainers, with a separate cache keyed by activeOnly.
        ''' </summary>
        Public Function GetFoodCategories(ByVal activeOnly As Boolean, ByVal refresh As Boolean) As ClientList(Of cFoodCategoryReadOnly) Implements IFoodRuleService.GetFoodCategories
            If refresh OrElse Not _categories.ContainsKey(activeOnly) Then
                _categories(activeOnly) = FoodRuleServer.GetFoodCategories(activeOnly).Select(Function(r) XmlEntityMapper.Read(Of cFoodCategoryReadOnly)(r)).ToList()
            End If
            Dim result As New ClientList(Of cFoodCategoryReadOnly)
            result.AddRange(_categories(activeOnly))
            Return result
        End Function

        ''' <summary>
        ''' Profiles are not cached, and each call reads the server.
        ''' </summary>
        Public Function GetParticipantProfile(ByVal pproID As Guid) As cPProfileReadOnly Implements IFoodRuleService.GetParticipantProfile
            Dim row As XElement = FoodRuleServer.GetParticipantProfile(pproID)
            If row Is Nothing Then Return Nothing
            Return XmlEntityMapper.Read(Of cPProfileReadOnly)(row)
        End Function

        ''' <summary>
        ''' Rules are not cached. Each limits row costs two more server calls, one for the rule's
        ''' name and one for its containers.
        ''' </summary>
        Public Function GetFoodRulesForProfile(ByVal profileID As Guid, ByVal asOf As Date) As ClientList(Of cFoodRuleForProfile) Implements IFoodRuleService.GetFoodRulesForProfile
            Dim result As New ClientList(Of cFoodRuleForProfile)
            For Each limits As XElement In FoodRuleServer.GetProfileFoodRules(profileID, asOf)
                Dim rule As cFoodRuleForProfile = XmlEntityMapper.Read(Of cFoodRuleForProfile)(limits)
                ' The id comes from the limits row's FDR_ID attribute. A row without a valid Guid
                ' there raises an exception from the Guid constructor.
                rule.FoodRuleID = New Guid(CStr(limits.Attribute("FDR_ID")))
                Dim ruleRow As XElement = FoodRuleServer.GetFoodRule(rule.FoodRuleID)
                ' When no rule row is found, Name keeps whatever the mapper set.
                If ruleRow IsNot Nothing Then rule.Name = CStr(ruleRow.Attribute("Name"))
                For Each food As XElement In FoodRuleServer.GetFoodRuleContainers(rule.FoodRuleID)
                    rule.cFoodInFoodRuleList.Add(XmlEntityMapper.Read(Of cFoodInFoodRule)(food))
                Next
                result.Add(rule)
            Next
            Return result
        End Function

        Public Function GetProduct(ByVal prodID As Guid) As cProductReadOnly Implements IFoodRuleService.GetProduct
            Dim product As cProductReadOnly = Nothing
            ' A cache hit returns the same object every caller got, links included.
            If Not _products.TryGetValue(prodID, product) Then
                Dim row As XElement = FoodRuleServer.GetProduct(prodID)
                If row IsNot Nothing Then
                    product = XmlEntityMapper.Read(Of cProductReadOnly)(row)
                    For Each link As XElement In FoodRuleServer.GetProductFoodRules(prodID)
                        product.cFRProdReadOnlyList.Add(XmlEntityMapper.Read(Of cFRProdReadOnly)(link))
                    Next
                End If
                ' The result is stored even when it is Nothing.
                _products(prodID) = product
            End If
            Return product
        End Function

    End Class

End Namespace
