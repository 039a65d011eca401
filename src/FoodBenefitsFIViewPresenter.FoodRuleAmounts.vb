Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI.Commands
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Infrastructure.Interface
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Library
Imports TALMEBEX.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ClinicServicesDataModule.Interface
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefitsFI.Interface
Imports TALMEBEX.CodeController.Interface
Imports System.Resources

Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "Private Methods"

    ''' <summary>
    ''' Fills foodRuleAccum, keyed by food rule ID, with one row per rule holding Id, Name,
    ''' MaxUnit, Quantity, UOM, Foods (container ID to FIDc) and Converters (container ID to
    ''' rule equivalent). Rows the caller already put in the table are updated, not replaced.
    ''' The passes run in a fixed order: distributions add to Quantity, returns subtract from
    ''' it, and package foods add any rules not yet present.
    ''' </summary>
    Private Sub AccumulateFoodRuleAmounts(ByRef foodRuleAccum As Hashtable, ByVal derivedProfile As cPProfileReadOnly, _
                                        ByVal part As cParticipant, ByVal firstUseDt As Date, _
                                        ByVal pkgSizeForFoodRules As Byte, _
                                        ByVal pkgFoodItems As ClientList(Of cFIFoodItem), _
                                        ByVal removedFoodItems As ClientList(Of cFIFoodItem), _
                                        ByVal thePackage As cParticipantRX)

        Dim accumLoopMax As Decimal
        Dim FoodsInStuff As Hashtable
        Dim FoodsInFrStuff As Hashtable

        'get list of foodrules that apply to this profile at the first time of use  
        Dim profileFoodRules As ClientList(Of cFoodRuleForProfile) = _
            _foodRulesService.GetFoodRulesForProfile(derivedProfile.ID, firstUseDt)

        'get a list of all product containers in the system
        Dim prodContainersList As ClientList(Of cProdContainerReadOnly) = Me.ProductContainers

        ' Worked out once for the whole package, so the formula extra depends on the package
        ' and not on the food being counted.
        Dim isAllFormula As Boolean = thePackage.PkgIsAllFormula()

        'this is the main part of the routine that accumulates the amount of each foodrule that has been taken from the benefit
        'do distributions  
        For Each packagedFood As ParticipantFoodBeneDistributionItem In _distributionTracker.Items
            'check for distributions done for this participant that have the same first use month
            If Not (packagedFood.PartID = part.ID AndAlso _
                    packagedFood.FirstYearToUse = firstUseDt.Year AndAlso _
                    packagedFood.FirstMonthToUse = firstUseDt.Month) Then _
                    Continue For

            'get the container and product for the food item
            Dim keys As New Hashtable
            keys.Add("ID", packagedFood.ContainerID)
            Dim foodCont As cProdContainerReadOnly = prodContainersList.FindFirstInTheList(keys)
            ' A container missing from the list is skipped here and in the later passes, so
            ' its amounts are neither counted nor credited back.
            If foodCont Is Nothing Then
                'product info is no longer available, this should not happen, but if it does, 
                Continue For  'then skip this product because we no longer know which food rules apply to it.
            End If
            Dim foodProd As cProductReadOnly = _foodRulesService.GetProduct(foodCont.Prod_ID)

            'get the foodrules that apply to this container, at this point, the foodrule list of limits are for the package
            Dim foodRules As New ClientList(Of cFoodRuleForProfile)
            For Each frb As cFoodRuleForProfile In profileFoodRules
                For Each fifr As cFoodInFoodRule In frb.cFoodInFoodRuleList

                    ' Active containers match a rule only when the rule lists this exact
                    ' container. Inactive ones match through the product's rule links instead,
                    ' so foods from retired containers still count against the rules they
                    ' belonged to.
                    If foodCont.Status = "A" Then
                        'currently active containers are always valid (just in case they removed a food rule)
                        'if this container is the active one, then add the food rule
                        If fifr.ContainerID = foodCont.ID Then
                            foodRules.Add(frb)
                            Exit For
                        End If
                    Else
                        'this container is no longer active, see if it belongs to a food rule that is still valid
                        If Not (foodProd Is Nothing) Then
                            'use the product ingredients list to get the time of food rules
                            For Each prodFr As cFRProdReadOnly In foodProd.cFRProdReadOnlyList
                                ' The loop over cFoodInFoodRuleList keeps running after this
                                ' Exit For, so without the Contains check the same rule would
                                ' be added once for every food entry in the rule. A rule with
                                ' an empty food list is never matched for an inactive
                                ' container.
                                If prodFr.FDR_ID = frb.FoodRuleID AndAlso _
                                    Not foodRules.Contains(frb) Then

                                    foodRules.Add(frb)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
            Next

            'loop through all of the foodrules for this profile, and tally up the contribution 
            'made by each food that this participant has received
            For Each fructn As cFoodRuleForProfile In foodRules

                'get this foods nutritional equivalent value (or the number of food rules this food rule is worth)
                Dim foodInFrNeqNr As Decimal = 1.0

                'find the current foods nutritional equivalent value
                For Each frcorn As cFRProdReadOnly In foodProd.cFRProdReadOnlyList
                    If frcorn.FDR_ID = fructn.FoodRuleID Then
                        foodInFrNeqNr = frcorn.NutritionalEqNr
                        Exit For
                    End If
                Next

                'using the current food rule, determine the quanity of the food item for that food rule
                'set the food's rule equivalent
                Dim FrEqN As Decimal
                ' A prepared size, when present, wins over units per container. For example, a
                ' prepared size of 26 with an equivalent of 1 gives 26 per container; with no
                ' prepared size, 12.5 units and an equivalent of 2 give 25.
                If foodCont.PreparedSizeNr.HasValue Then
                    FrEqN = (foodCont.PreparedSizeNr * foodInFrNeqNr).Value
                Else
                    FrEqN = foodCont.UnitsPerContainerNr * foodInFrNeqNr
                End If

                'figure out the maximum number of foods or rules that this profile can have, 0 is unlimited
                Dim fructMaxRuleLimitNr As Decimal
                ' Sizes 1 and 2 pick the partial limits; every other value, including 0, uses
                ' the full maximum.
                Select Case pkgSizeForFoodRules
                    Case 1
                        fructMaxRuleLimitNr = fructn.Partial1ConstraintNr
                    Case 2
                        fructMaxRuleLimitNr = fructn.Partial2ConstraintNr
                    Case Else
                        fructMaxRuleLimitNr = fructn.MaxConstraintNr
                End Select

                'now see if this food rule is already in the hash table   
                Dim foodRuleDetailRow As Hashtable
                If foodRuleAccum.Contains(fructn.FoodRuleID) Then
                    'pull the data out of the hashtable
                    foodRuleDetailRow = DirectCast(foodRuleAccum(fructn.FoodRuleID), Hashtable)
                    FoodsInStuff = DirectCast(foodRuleDetailRow("Foods"), Hashtable)
                    FoodsInFrStuff = DirectCast(foodRuleDetailRow("Converters"), Hashtable)

                    'if there are any changes to the food foodMax Rule, we need to recalculate it
                    accumLoopMax = AdjustedMaximumLimit(fructMaxRuleLimitNr, foodCont, _
                                                        pkgFoodItems, removedFoodItems, FrEqN)
                    ' MaxUnit only ever rises here, and only when the recalculated limit also
                    ' exceeds the rule's base limit for this package size. A smaller result
                    ' from a later food leaves the stored maximum as it is.
                    If accumLoopMax > foodRuleDetailRow("MaxUnit") And _
                        accumLoopMax > fructMaxRuleLimitNr Then
                        foodRuleDetailRow("MaxUnit") = accumLoopMax
                    End If

                    ' Each container is recorded once per rule with its first FIDc and
                    ' equivalent. The guard is needed because Hashtable.Add throws on a
                    ' repeated key.
                    If Not FoodsInStuff.ContainsKey(foodCont.ID) Then FoodsInStuff.Add(foodCont.ID, foodCont.FIDc)
                    If Not FoodsInFrStuff.ContainsKey(foodCont.ID) Then FoodsInFrStuff.Add(foodCont.ID, FrEqN)

                Else
                    'food rule wasn't in the hash table, we need to insert it
                    foodRuleDetailRow = New Hashtable
                    foodRuleDetailRow.Add("Id", fructn.FoodRuleID)
                    foodRuleDetailRow.Add("Name", fructn.Name)

                    accumLoopMax = AdjustedMaximumLimit(fructMaxRuleLimitNr, foodCont, _
                                                        pkgFoodItems, removedFoodItems, FrEqN)

                    ' The adjusted limit is stored before the formula extra is added on top of
                    ' it.
                    foodRuleDetailRow.Add("MaxUnit", accumLoopMax)

                    'need to add the extra infant formula ounces
                    If derivedProfile.MinAgeMoNr IsNot Nothing AndAlso derivedProfile.MinAgeMoNr.Value >= 6 AndAlso _
                        derivedProfile.MaxAgeMoNr IsNot Nothing AndAlso derivedProfile.MaxAgeMoNr.Value <= 12 AndAlso _
                        isAllFormula Then
                        Select Case derivedProfile.BFLevelCd
                            Case "PART"
                                Select Case pkgSizeForFoodRules
                                    Case 1
                                        ' Partial packages get a share of the extra by package
                                        ' size. With an extra of 30, size 1 adds 10, size 2
                                        ' adds 20 and any other size adds the full 30.
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaPartBF / 3
                                    Case 2
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaPartBF * 2 / 3
                                    Case Else
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaPartBF
                                End Select
                            Case "NONE"
                                Select Case pkgSizeForFoodRules
                                    Case 1
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaNoBF / 3
                                    Case 2
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaNoBF * 2 / 3
                                    Case Else
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaNoBF
                                End Select
                        End Select
                    End If

                    foodRuleDetailRow.Add("Quantity", 0)
                    ' The unit label comes from the product of whichever food first created
                    ' the row, and later foods in the same rule do not change it. A missing or
                    ' blank code shows as oz.
                    Dim dispUOMCdVal = String.Empty
                    If Not String.IsNullOrEmpty(foodProd.UOMCd) Then
                        dispUOMCdVal = foodProd.UOMCd.Trim().ToLower()
                        Select Case dispUOMCdVal
                            Case "i"
                                foodRuleDetailRow.Add("UOM", "item(s)")
                            Case "p"
                                foodRuleDetailRow.Add("UOM", "pennies")
                            Case Else
                                foodRuleDetailRow.Add("UOM", dispUOMCdVal)
                        End Select
                    Else
                        foodRuleDetailRow.Add("UOM", "oz")
                    End If

                    FoodsInStuff = New Hashtable
                    FoodsInStuff.Add(foodCont.ID, foodCont.FIDc)
                    foodRuleDetailRow.Add("Foods", FoodsInStuff)
                    FoodsInFrStuff = New Hashtable
                    FoodsInFrStuff.Add(foodCont.ID, FrEqN)
                    foodRuleDetailRow.Add("Converters", FoodsInFrStuff)

                    ' This is reached only after the Contains check failed; Add would throw on
                    ' an existing rule ID.
                    foodRuleAccum.Add(fructn.FoodRuleID, foodRuleDetailRow)
                End If

                'add this food to the total quantity of this foodrule
                Dim distributedAmount As Decimal = Convert.ToDecimal(packagedFood.DistributedQty)
                ' Quantity is kept in rule units, so 3 containers distributed with an FrEqN of
                ' 26 add 78. The row starts at 0, so the first distribution sets the running
                ' total.
                foodRuleDetailRow("Quantity") += distributedAmount * FrEqN

            Next
        Next

        'subtract out returned formulas from the pool
        For Each returnedFormulaItem As cReturnedFormula In part.cReturnedFormulaList

            If Not (returnedFormulaItem.FirstUseDt.Year = firstUseDt.Year AndAlso _
                    returnedFormulaItem.FirstUseDt.Month = firstUseDt.Month) Then _
                    Continue For

            'get the container and product for the food item
            Dim keys As New Hashtable
            keys.Add("ID", returnedFormulaItem.PCon_ID)
            Dim foodCont As cProdContainerReadOnly = prodContainersList.FindFirstInTheList(keys)
            If foodCont Is Nothing Then
                'product info is no longer available, this should not happen, but if it does, 
                Continue For  'then skip this product because we no longer know which food rules apply to it.
            End If
            Dim foodProd As cProductReadOnly = _foodRulesService.GetProduct(foodCont.Prod_ID)

            'get the foodrules that apply to this container, at this point, the foodrule list of limits are for the package
            Dim foodRules As New ClientList(Of cFoodRuleForProfile)
            ' Unlike the distribution pass, returns match rules only by the exact container,
            ' whatever its status.
            For Each frb As cFoodRuleForProfile In profileFoodRules
                For Each fifr As cFoodInFoodRule In frb.cFoodInFoodRuleList
                    If fifr.ContainerID = foodCont.ID Then

                        'if this container is the active one, then add the food rule
                        foodRules.Add(frb)
                        Exit For
                    End If
                Next
            Next

            'loop through all of the foodrules for this profile, and tally up the contribution 
            'made by each food that this participant has returned
            For Each fructn As cFoodRuleForProfile In foodRules

                'get this foods nutritional equivalent value (or the number of food rules this food rule is worth)
                Dim foodInFrNeqNr As Decimal = 1.0

                'find the current foods nutritional equivalent value
                For Each frcorn As cFRProdReadOnly In foodProd.cFRProdReadOnlyList
                    If frcorn.FDR_ID = fructn.FoodRuleID Then
                        foodInFrNeqNr = frcorn.NutritionalEqNr
                        Exit For
                    End If
                Next

                'using the current food rule, determine the quanity of the food item for that food rule
                'set the food's rule equivalent
                Dim FrEqN As Decimal
                If foodCont.PreparedSizeNr.HasValue Then
                    FrEqN = (foodCont.PreparedSizeNr * foodInFrNeqNr).Value
                Else
                    FrEqN = foodCont.UnitsPerContainerNr * foodInFrNeqNr
                End If

                'now see if this food rule is already in the hash table   
                Dim foodRuleDetailRow As Hashtable
                Dim fids As Hashtable
                ' Returns only reduce rules that the distribution pass already created, and a
                ' return whose rule had no distribution this month is dropped. That is why
                ' this pass must run after distributions and before the package pass, which
                ' adds rows at zero that returns would otherwise push negative. Nothing here
                ' stops Quantity going below zero when more was returned than issued.
                If foodRuleAccum.Contains(fructn.FoodRuleID) Then
                    'pull the data out of the hashtable
                    foodRuleDetailRow = DirectCast(foodRuleAccum(fructn.FoodRuleID), Hashtable)
                    ' Returned containers are added to Foods but not to Converters.
                    fids = DirectCast(foodRuleDetailRow("Foods"), Hashtable)
                    If Not fids.ContainsKey(foodCont.ID) Then
                        fids.Add(foodCont.ID, foodCont.FIDc)
                    End If

                    'there's no need to recalculate the amount that the MaxUnit, but we do need to adjust the amount
                    'already taken (the quantity)
                    'decrease the quantity by subtracting out the amount of food based on the rules equivalent
                    'and number of items that were returned
                    Dim subtractAmount As Decimal = FrEqN * returnedFormulaItem.Quantity
                    foodRuleDetailRow("Quantity") -= subtractAmount
                End If
            Next
        Next

        'last step is to make sure we deduct all of the benefit from the foodrules that haven't been distributes (this is done
        'for information only so that all of the benefit will be displayed for the client.
        For Each fid As cFIFoodItem In pkgFoodItems
            'get the container and product for the food item
            Dim keys As New Hashtable
            ' This pass never adds to Quantity. It creates rows at zero for package rules that
            ' nothing has been issued against yet, and may raise MaxUnit, so the whole benefit
            ' is listed.
            keys.Add("ID", fid.ContainerID)
            Dim foodCont As cProdContainerReadOnly = prodContainersList.FindFirstInTheList(keys)
            If foodCont Is Nothing Then
                'product info is no longer available, this should not happen, but if it does, 
                Continue For  'then skip this product because we no longer know which food rules apply to it.
            End If
            Dim foodProd As cProductReadOnly = _foodRulesService.GetProduct(foodCont.Prod_ID)

            'get the foodrules that apply to this container, at this point, the foodrule list of limits are for the package
            Dim foodRules As New ClientList(Of cFoodRuleForProfile)
            For Each frb As cFoodRuleForProfile In profileFoodRules
                For Each fifr As cFoodInFoodRule In frb.cFoodInFoodRuleList
                    If fifr.ContainerID = foodCont.ID Then

                        'if this container is the active one, then add the food rule
                        foodRules.Add(frb)
                        Exit For
                    End If
                Next
            Next

            'loop through all of the foodrules for this profile that apply to the foods in the package
            For Each fructn As cFoodRuleForProfile In foodRules

                'get this foods nutritional equivalent value (or the number of food rules this food rule is worth)
                Dim foodInFrNeqNr As Decimal = 1.0

                'find the current foods nutritional equivalent value
                For Each frcorn As cFRProdReadOnly In foodProd.cFRProdReadOnlyList
                    If frcorn.FDR_ID = fructn.FoodRuleID Then
                        foodInFrNeqNr = frcorn.NutritionalEqNr
                        Exit For
                    End If
                Next

                'using the current food rule, determine the quanity of the food item for that food rule
                'set the food's rule equivalent
                Dim FrEqN As Decimal
                If foodCont.PreparedSizeNr.HasValue Then
                    FrEqN = (foodCont.PreparedSizeNr * foodInFrNeqNr).Value
                Else
                    FrEqN = foodCont.UnitsPerContainerNr * foodInFrNeqNr
                End If

                'figure out the maximum number of foods or rules that this profile can have, 0 is unlimited
                Dim fructMaxRuleLimitNr As Decimal
                Select Case pkgSizeForFoodRules
                    Case 1
                        fructMaxRuleLimitNr = fructn.Partial1ConstraintNr
                    Case 2
                        fructMaxRuleLimitNr = fructn.Partial2ConstraintNr
                    Case Else
                        fructMaxRuleLimitNr = fructn.MaxConstraintNr
                End Select

                'see if this food rule is already in the hash table   
                Dim foodRuleDetailRow As Hashtable
                If foodRuleAccum.Contains(fructn.FoodRuleID) Then
                    'pull the data out of the hashtable
                    foodRuleDetailRow = DirectCast(foodRuleAccum(fructn.FoodRuleID), Hashtable)
                    FoodsInStuff = DirectCast(foodRuleDetailRow("Foods"), Hashtable)
                    FoodsInFrStuff = DirectCast(foodRuleDetailRow("Converters"), Hashtable)

                    'if there are any changes to the food foodMax Rule, we need to recalculate it
                    accumLoopMax = AdjustedMaximumLimit(fructMaxRuleLimitNr, foodCont, _
                                                        pkgFoodItems, removedFoodItems, FrEqN)
                    ' This follows the same raise-only rule as the distribution pass, so a
                    ' package food can lift MaxUnit above what distributions set.
                    If accumLoopMax > foodRuleDetailRow("MaxUnit") And _
                        accumLoopMax > fructMaxRuleLimitNr Then
                        foodRuleDetailRow("MaxUnit") = accumLoopMax
                    End If

                    If Not FoodsInStuff.ContainsKey(foodCont.ID) Then FoodsInStuff.Add(foodCont.ID, foodCont.FIDc)
                    If Not FoodsInFrStuff.ContainsKey(foodCont.ID) Then FoodsInFrStuff.Add(foodCont.ID, FrEqN)

                Else
                    'food rule wasn't in the hash table, we need to insert it
                    foodRuleDetailRow = New Hashtable
                    foodRuleDetailRow.Add("Id", fructn.FoodRuleID)
                    foodRuleDetailRow.Add("Name", fructn.Name)

                    accumLoopMax = AdjustedMaximumLimit(fructMaxRuleLimitNr, foodCont, _
                                                        pkgFoodItems, removedFoodItems, FrEqN)
                    foodRuleDetailRow.Add("MaxUnit", accumLoopMax)

                    'need to add the extra infant formula ounces
                    If derivedProfile.MinAgeMoNr IsNot Nothing AndAlso derivedProfile.MinAgeMoNr.Value >= 6 AndAlso _
                        derivedProfile.MaxAgeMoNr IsNot Nothing AndAlso derivedProfile.MaxAgeMoNr.Value <= 12 AndAlso _
                        isAllFormula Then
                        Select Case derivedProfile.BFLevelCd
                            Case "PART"
                                Select Case pkgSizeForFoodRules
                                    Case 1
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaPartBF / 3
                                    Case 2
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaPartBF * 2 / 3
                                    Case Else
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaPartBF
                                End Select
                            Case "NONE"
                                Select Case pkgSizeForFoodRules
                                    Case 1
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaNoBF / 3
                                    Case 2
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaNoBF * 2 / 3
                                    Case Else
                                        foodRuleDetailRow("MaxUnit") += InfantExtraOuncesFormulaNoBF
                                End Select
                        End Select
                    End If

                    foodRuleDetailRow.Add("Quantity", 0)
                    Dim dispUOMCdVal = String.Empty
                    If Not String.IsNullOrEmpty(foodProd.UOMCd) Then
                        dispUOMCdVal = foodProd.UOMCd.Trim().ToLower()
                        Select Case dispUOMCdVal
                            Case "i"
                                foodRuleDetailRow.Add("UOM", "item(s)")
                            Case "p"
                                foodRuleDetailRow.Add("UOM", "pennies")
                            Case Else
                                foodRuleDetailRow.Add("UOM", dispUOMCdVal)
                        End Select
                    Else
                        foodRuleDetailRow.Add("UOM", "oz")
                    End If

                    FoodsInStuff = New Hashtable
                    FoodsInStuff.Add(foodCont.ID, foodCont.FIDc)
                    foodRuleDetailRow.Add("Foods", FoodsInStuff)
                    FoodsInFrStuff = New Hashtable
                    FoodsInFrStuff.Add(foodCont.ID, FrEqN)
                    foodRuleDetailRow.Add("Converters", FoodsInFrStuff)

                    foodRuleAccum.Add(fructn.FoodRuleID, foodRuleDetailRow)
                End If
            Next
        Next

    End Sub
#End Region


End Class
