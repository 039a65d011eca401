Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.Services

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' A participant's food package: the standard package given in full (SRx_ID), as 1/3 (SRx1_ID)
    ''' and as 2/3 (SRX2_ID), for a participant profile, over an effective period.
    ''' </summary>
    Public Class cParticipantRX
        Inherits cWICBusinessObject

        ''' <summary>Food categories of infant formula (standard and exempt).</summary>
        Private Shared ReadOnly FormulaCategories As Integer() = {21, 31}

        Private _verifiedIn As Boolean
        Private _editableIn As Boolean

        Public Property ID As Guid

        Public Property Name As String

        ''' <summary>The full standard package.</summary>
        Public Property SRx_ID As Guid

        ''' <summary>The 1/3 standard package.</summary>
        Public Property SRx1_ID As Guid?

        ''' <summary>The 2/3 standard package.</summary>
        Public Property SRX2_ID As Guid?

        ''' <summary>The participant profile the package is for.</summary>
        Public Property PPro_ID As Guid?

        Public Property EffectiveBegDt As Date
        Public Property EffectiveEndDt As Date?
        ''' <summary>The effective dates as the server holds them.</summary>
        Public Property EffectiveBegDtAsSaved As Date
        Public Property EffectiveEndDtAsSaved As Date?

        ''' <summary>True for a copy that issuance skips.</summary>
        Public Property DuplicateIn As Boolean

        ''' <summary>True for a package that gives no food.</summary>
        Public Property NoFoodBenefits As Boolean

        ''' <summary>True once the package passed verification against its profile's food rules.</summary>
        Public Property VerifiedIn As Boolean
            Get
                Return _verifiedIn
            End Get
            Set(ByVal value As Boolean)
                If value <> _verifiedIn Then
                    _verifiedIn = value
                    isChanged = True
                End If
            End Set
        End Property

        ''' <summary>True while the package may be edited (cleared once FIs of it are printed).</summary>
        Public Property EditableIn As Boolean
            Get
                Return _editableIn
            End Get
            Set(ByVal value As Boolean)
                If value <> _editableIn Then
                    _editableIn = value
                    isChanged = True
                End If
            End Set
        End Property

        ''' <summary>The food rule service the package checks itself with.</summary>
        Public Property FoodRuleService As IFoodRuleService

        ''' <summary>The food lines of the standard packages (all packages' lines may be in the list).</summary>
        Public Property FIFoodItem As ClientList(Of cFIFoodItem)

        ''' <summary>The first day to use of the period being issued, while a verification runs.</summary>
        Public Property IssuanceEffDate As Date?

        ''' <summary>Orders food lines by category number, then by container text.</summary>
        Public Function CompareCategoryNrandProductDesc(ByVal x As cFIFoodItem, ByVal y As cFIFoodItem) As Integer
            If x Is Nothing Then Return If(y Is Nothing, 0, -1)
            If y Is Nothing Then Return 1
            Dim result As Integer = x.CategoryNr.CompareTo(y.CategoryNr)
            If result <> 0 Then Return result
            Return String.Compare(x.FIDc, y.FIDc, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>
        ''' Fills in the container text of the given food lines from the product containers, and
        ''' tells whether the package is for a fully breastfeeding woman. The lines of the package
        ''' are all in the data module's list, so there are no further lines to add: returns Nothing.
        ''' </summary>
        ''' <param name="items">The food lines to issue.</param>
        ''' <param name="size">1 or 2 for a 1/3 or 2/3 package, 3 (or 0) for the full package.</param>
        ''' <param name="isEBFMom">Set True when the package's profile is a woman's, fully breastfeeding.</param>
        Public Function PopulateFoodItemProdContainerFields(ByVal items As ClientList(Of cFIFoodItem), ByVal size As Byte, ByRef isEBFMom As Boolean) As ClientList(Of cFIFoodItem)
            isEBFMom = False
            If FoodRuleService Is Nothing OrElse items Is Nothing Then Return Nothing
            Dim containers As ClientList(Of cProdContainerReadOnly) = FoodRuleService.GetContainers(False, False)
            For Each item As cFIFoodItem In items
                If Not String.IsNullOrWhiteSpace(item.FIDc) Then Continue For
                Dim container As cProdContainerReadOnly = containers.FirstOrDefault(Function(c) c.ID = item.ContainerID)
                If container IsNot Nothing Then item.FIDc = container.FIDc
            Next
            If PPro_ID.HasValue Then
                Dim profile As cPProfileReadOnly = FoodRuleService.GetParticipantProfile(PPro_ID.Value)
                isEBFMom = profile IsNot Nothing AndAlso Not profile.MinAgeMoNr.HasValue AndAlso Not profile.MaxAgeMoNr.HasValue _
                    AndAlso String.Equals(If(profile.BFLevelCd, String.Empty).Trim(), "FULL", StringComparison.OrdinalIgnoreCase)
            End If
            Return Nothing
        End Function

        ''' <summary>True when every food line of the full package (quantity above 0) is infant formula.</summary>
        Public Function PkgIsAllFormula() As Boolean
            Dim lines As List(Of cFIFoodItem) = PackageLines(SRx_ID).Where(Function(i) i.ItemQt > 0).ToList()
            Return lines.Count > 0 AndAlso lines.All(Function(i) FormulaCategories.Contains(i.CategoryNr))
        End Function

        ''' <summary>
        ''' Checks the full package for the participant on the period starting firstUseDt: the
        ''' package has a profile, the participant's age fits the profile, every food line has a
        ''' known container, and no food rule of the profile is exceeded by the package's monthly
        ''' amount (lines of odd and even months count half each). Each problem adds an alert.
        ''' </summary>
        ''' <param name="profile">The participant's profile; Nothing takes the package's own.</param>
        ''' <returns>True when the package passed.</returns>
        Public Function VerifyFoodPackage(ByVal part As cParticipant, ByVal alerts As ClientList(Of Alert), ByVal profile As cPProfileReadOnly, ByVal firstUseDt As Date, ByVal lastUseDt As Date) As Boolean
            If FoodRuleService Is Nothing Then Throw New InvalidOperationException("The food package has no food rule service to verify with.")
            If profile Is Nothing AndAlso PPro_ID.HasValue Then profile = FoodRuleService.GetParticipantProfile(PPro_ID.Value)
            If profile Is Nothing Then
                alerts.Add(New Alert(String.Empty, String.Empty, "The package has no participant profile."))
                Return False
            End If

            Dim verified As Boolean = True
            Dim asOf As Date = If(IssuanceEffDate, firstUseDt)

            Dim age As Integer = part.CalculateAgeInMonths(part.BirthDtDate, asOf)
            If (profile.MinAgeMoNr.HasValue AndAlso age < profile.MinAgeMoNr.Value) OrElse (profile.MaxAgeMoNr.HasValue AndAlso age > profile.MaxAgeMoNr.Value) Then
                alerts.Add(New Alert(String.Empty, String.Empty, String.Format("The participant is {0} months old on {1}, outside the ages of the package's profile.", age, asOf.ToShortDateString())))
                verified = False
            End If

            Dim lines As List(Of cFIFoodItem) = PackageLines(SRx_ID)
            If lines.Count = 0 Then
                alerts.Add(New Alert(String.Empty, String.Empty, "The package has no food items."))
                Return False
            End If

            Dim containers As ClientList(Of cProdContainerReadOnly) = FoodRuleService.GetContainers(False, False)
            Dim lineContainers As New Dictionary(Of cFIFoodItem, cProdContainerReadOnly)
            For Each line As cFIFoodItem In lines
                Dim container As cProdContainerReadOnly = containers.FirstOrDefault(Function(c) c.ID = line.ContainerID)
                If container Is Nothing Then
                    alerts.Add(New Alert(String.Empty, String.Empty, String.Format("The food '{0}' has no product container.", line.FIDc)))
                    verified = False
                Else
                    lineContainers.Add(line, container)
                End If
            Next

            For Each rule As cFoodRuleForProfile In FoodRuleService.GetFoodRulesForProfile(profile.ID, asOf)
                If rule.MaxConstraintNr <= 0 Then Continue For
                Dim amount As Decimal = 0
                For Each pair As KeyValuePair(Of cFIFoodItem, cProdContainerReadOnly) In lineContainers
                    If Not rule.cFoodInFoodRuleList.Any(Function(f) f.ContainerID = pair.Value.ID) Then Continue For
                    Dim share As Decimal = If(String.IsNullOrWhiteSpace(pair.Key.OddEvenCd), 1D, 0.5D)
                    amount += pair.Key.ItemQt * RuleUnits(pair.Value, rule) * share
                Next
                If amount > rule.MaxConstraintNr Then
                    alerts.Add(New Alert(String.Empty, String.Empty, String.Format("The package gives {0:0.##} a month under food rule '{1}', more than its limit of {2:0.##}.", amount, rule.Name, rule.MaxConstraintNr)))
                    verified = False
                End If
            Next

            Return verified
        End Function

        ''' <summary>Rule units of one container: prepared size (or units per container) times the product's equivalence for the rule.</summary>
        Private Function RuleUnits(ByVal container As cProdContainerReadOnly, ByVal rule As cFoodRuleForProfile) As Decimal
            Dim units As Decimal = If(container.PreparedSizeNr, container.UnitsPerContainerNr)
            Dim product As cProductReadOnly = FoodRuleService.GetProduct(container.Prod_ID)
            If product IsNot Nothing Then
                Dim link As cFRProdReadOnly = product.cFRProdReadOnlyList.FirstOrDefault(Function(l) l.FDR_ID = rule.FoodRuleID)
                If link IsNot Nothing Then units *= link.NutritionalEqNr
            End If
            Return units
        End Function

        ''' <summary>The food lines of one standard package.</summary>
        Private Function PackageLines(ByVal srxID As Guid) As List(Of cFIFoodItem)
            If FIFoodItem Is Nothing Then Return New List(Of cFIFoodItem)
            Return FIFoodItem.Where(Function(i) i.SRx_ID = srxID).ToList()
        End Function

    End Class

End Namespace
