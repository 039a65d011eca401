' Stand-in for the program's food rules web service (server side): food categories, products, containers, food rules and participant profiles.
Namespace TALMEBEX.Services.FoodRules

    ''' <summary>Answers the food rule requests from the data file, returning stored rows.</summary>
    Public NotInheritable Class FoodRuleServer

        Private Sub New()
        End Sub

        Private Shared Function IsActive(ByVal row As XElement) As Boolean
            Return String.Equals(CStr(row.Attribute("Status")), "A", StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function Rows(ByVal table As String, ByVal key As String, ByVal id As Guid) As List(Of XElement)
            Dim text As String = id.ToString()
            Return DataServer.Table(table).Where(Function(r) String.Equals(CStr(r.Attribute(key)), text, StringComparison.OrdinalIgnoreCase)).ToList()
        End Function

        ''' <summary>The product containers; only active ones when activeOnly.</summary>
        Public Shared Function GetContainers(ByVal activeOnly As Boolean) As List(Of XElement)
            Return DataServer.Table("ProdContainers").Where(Function(r) Not activeOnly OrElse IsActive(r)).ToList()
        End Function

        ''' <summary>The food categories; only active ones when activeOnly.</summary>
        Public Shared Function GetFoodCategories(ByVal activeOnly As Boolean) As List(Of XElement)
            Return DataServer.Table("FoodCategories").Where(Function(r) Not activeOnly OrElse IsActive(r)).ToList()
        End Function

        ''' <summary>The participant profile row, or Nothing.</summary>
        Public Shared Function GetParticipantProfile(ByVal profileID As Guid) As XElement
            Return Rows("ParticipantProfiles", "ID", profileID).FirstOrDefault()
        End Function

        ''' <summary>The product row, or Nothing.</summary>
        Public Shared Function GetProduct(ByVal productID As Guid) As XElement
            Return Rows("Products", "ID", productID).FirstOrDefault()
        End Function

        ''' <summary>The food rule links of a product (FDR_ID, NutritionalEqNr).</summary>
        Public Shared Function GetProductFoodRules(ByVal productID As Guid) As List(Of XElement)
            Return Rows("ProductFoodRules", "Prod_ID", productID)
        End Function

        ''' <summary>The limits of the food rules that apply to a profile on a day (EffectiveBegDt..EffectiveEndDt).</summary>
        Public Shared Function GetProfileFoodRules(ByVal profileID As Guid, ByVal asOf As Date) As List(Of XElement)
            Return Rows("ProfileFoodRules", "PPro_ID", profileID).Where(
                Function(r) CDate(r.Attribute("EffectiveBegDt")).Date <= asOf.Date AndAlso
                            (r.Attribute("EffectiveEndDt") Is Nothing OrElse CDate(r.Attribute("EffectiveEndDt")).Date >= asOf.Date)).ToList()
        End Function

        ''' <summary>The food rule row (ID, Name), or Nothing.</summary>
        Public Shared Function GetFoodRule(ByVal ruleID As Guid) As XElement
            Return Rows("FoodRules", "ID", ruleID).FirstOrDefault()
        End Function

        ''' <summary>The containers that count toward a food rule (FDR_ID, ContainerID).</summary>
        Public Shared Function GetFoodRuleContainers(ByVal ruleID As Guid) As List(Of XElement)
            Return Rows("FoodRuleContainers", "FDR_ID", ruleID)
        End Function

    End Class

End Namespace
