Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.Services.ClinicServices

Namespace ClinicServicesDataModule.Services

    ''' <summary>
    ''' The client's benefit family: loaded from and saved to the clinic services server.
    ''' </summary>
    Public Class ClinicServicesDataModuleService
        Implements IClinicServicesDataModuleService

        ''' <summary>
        ''' Nothing until a LoadBenefitFamily call finishes. SaveBenefitFamily and
        ''' CreateParticipantRxs check for Nothing first and return early without calling the
        ''' server.
        ''' </summary>
        Private _benefitFamily As cBenefitFamily
        ''' <summary>
        ''' One list instance that is never replaced. Each load clears and refills it, so every
        ''' package's FIFoodItem and every caller of FIFoodItems keep pointing at the same current
        ''' lines.
        ''' </summary>
        Private ReadOnly _foodItems As New ClientList(Of cFIFoodItem)
        Private _workItem As WorkItem

        ''' <summary>The work item the service is registered in; the food rule service is taken from it.</summary>
        <ServiceDependency()>
        Public WriteOnly Property WorkItem As WorkItem
            Set(ByVal value As WorkItem)
                ' The CompositeUI container sets this through the ServiceDependency attribute.
                ' Until it is set, FindFoodRuleService returns Nothing.
                _workItem = value
            End Set
        End Property

        Public ReadOnly Property BenefitFamily As cBenefitFamily Implements IClinicServicesDataModuleService.BenefitFamily
            Get
                Return _benefitFamily
            End Get
        End Property

        Public ReadOnly Property FIFoodItems As ClientList(Of cFIFoodItem) Implements IClinicServicesDataModuleService.FIFoodItems
            Get
                Return _foodItems
            End Get
        End Property

        Public Property ShowingOverAgeAndDeceased As Boolean Implements IClinicServicesDataModuleService.ShowingOverAgeAndDeceased

        ''' <summary>
        ''' The order matters. First the family is read, then every standard package ID (full, 1/3
        ''' and 2/3) is gathered from all participants' packages. Their food lines are fetched in
        ''' one server call. Finally the shared list and the food rule service are attached to each
        ''' package, so that its PackageLines lookup by SRx_ID can find them. BenefitFamily is
        ''' replaced only at the end.
        ''' </summary>
        Public Function LoadBenefitFamily(ByVal ffFamilyID As Integer) As cBenefitFamily Implements IClinicServicesDataModuleService.LoadBenefitFamily
            Dim row As XElement = ClinicServicesServer.GetFamily(ffFamilyID)
            ' An unknown family number throws instead of returning Nothing.
            If row Is Nothing Then Throw New ArgumentException(String.Format("Benefit family {0} was not found.", ffFamilyID), "ffFamilyID")
            Dim family As cBenefitFamily = FamilyMapper.ReadFamily(row)

            Dim packages As List(Of cParticipantRX) = family.AllParticipants.SelectMany(Function(p) p.cParticipantRXList).ToList()
            Dim srxIDs As New List(Of Guid)
            For Each package As cParticipantRX In packages
                srxIDs.Add(package.SRx_ID)
                If package.SRx1_ID.HasValue Then srxIDs.Add(package.SRx1_ID.Value)
                If package.SRX2_ID.HasValue Then srxIDs.Add(package.SRX2_ID.Value)
            Next
            ' The list is cleared and refilled rather than replaced, because earlier holders of
            ' the reference see the new lines.
            _foodItems.Clear()
            _foodItems.AddRange(FamilyMapper.ReadFoodItems(ClinicServicesServer.GetPackageFoodItems(srxIDs)))

            ' This can be Nothing when no work item or food rule service is registered. The
            ' packages then carry Nothing, and VerifyFoodPackage throws InvalidOperationException
            ' on them.
            Dim foodRules As IFoodRuleService = FindFoodRuleService()
            For Each package As cParticipantRX In packages
                package.FIFoodItem = _foodItems
                package.FoodRuleService = foodRules
            Next

            _benefitFamily = family
            Return family
        End Function

        ''' <summary>
        ''' A failed server save returns False before MarkSaved runs. The new and changed flags
        ''' therefore stay set, and the same changes are sent again on the next call.
        ''' </summary>
        Public Function SaveBenefitFamily(ByRef errorMessage As String) As Boolean Implements IClinicServicesDataModuleService.SaveBenefitFamily
            If _benefitFamily Is Nothing Then
                errorMessage = "No benefit family is loaded."
                Return False
            End If
            Dim changes As XElement = FamilyMapper.WriteChanges(_benefitFamily)
            ' An empty Changes element means nothing is new or changed. The call succeeds without
            ' contacting the server.
            If Not changes.HasElements Then
                errorMessage = String.Empty
                Return True
            End If
            If Not ClinicServicesServer.SaveFamily(_benefitFamily.FFFamilyID, changes, errorMessage) Then Return False
            FamilyMapper.MarkSaved(_benefitFamily)
            Return True
        End Function

        ''' <summary>
        ''' Skips duplicate and no-food packages, packages whose end date is before today, and, when
        ''' onlyUnverified is True, packages already verified. Each verified package gets a fresh
        ''' food rule service and the shared food line list.
        ''' </summary>
        Public Function CreateParticipantRxs(ByVal onlyUnverified As Boolean) As Dictionary(Of String, Dictionary(Of Date, Boolean)) Implements IClinicServicesDataModuleService.CreateParticipantRxs
            Dim results As New Dictionary(Of String, Dictionary(Of Date, Boolean))
            If _benefitFamily Is Nothing Then Return results
            Dim foodRules As IFoodRuleService = FindFoodRuleService()
            If foodRules Is Nothing Then Throw New InvalidOperationException("The food rule service is not registered.")

            For Each participant As cParticipant In _benefitFamily.CurrentParticipants
                For Each package As cParticipantRX In participant.cParticipantRXList
                    If package.DuplicateIn OrElse package.NoFoodBenefits Then Continue For
                    ' A package ending today is still verified.
                    If package.EffectiveEndDt.HasValue AndAlso package.EffectiveEndDt.Value.Date < Date.Today Then Continue For
                    If onlyUnverified AndAlso package.VerifiedIn Then Continue For

                    package.FoodRuleService = foodRules
                    package.FIFoodItem = _foodItems
                    ' The later of the begin date and today. A package beginning in ten days is
                    ' checked from that day; one that began last year is checked from today. The
                    ' last use day is one month on, less a day, so a check from the 15th ends on
                    ' the 14th of the next month.
                    Dim firstUseDt As Date = If(package.EffectiveBegDt.Date > Date.Today, package.EffectiveBegDt.Date, Date.Today)
                    Dim profile As cPProfileReadOnly = Nothing
                    If package.PPro_ID.HasValue Then profile = foodRules.GetParticipantProfile(package.PPro_ID.Value)
                    ' The alerts go into a throwaway list, and only the Boolean outcome is kept.
                    ' VerifiedIn sets isChanged only when the value differs, and only then does
                    ' WriteChanges send the package.
                    Dim verified As Boolean = package.VerifyFoodPackage(participant, New ClientList(Of Alert), profile, firstUseDt, firstUseDt.AddMonths(1).AddDays(-1))
                    package.VerifiedIn = verified

                    ' A package with no name is filed under the empty string, because a Dictionary
                    ' rejects a Nothing key.
                    Dim packageName As String = If(package.Name, String.Empty)
                    If Not results.ContainsKey(packageName) Then results.Add(packageName, New Dictionary(Of Date, Boolean))
                    Dim byDate As Dictionary(Of Date, Boolean) = results(packageName)
                    Dim begin As Date = package.EffectiveBegDt.Date
                    ' Packages with the same name and begin date are combined with AND. True then
                    ' False gives False, and False then True also gives False.
                    byDate(begin) = verified AndAlso (Not byDate.ContainsKey(begin) OrElse byDate(begin))
                Next
            Next
            Return results
        End Function

        ''' <summary>
        ''' Returns Nothing when the work item is unset or holds no IFoodRuleService.
        ''' </summary>
        Private Function FindFoodRuleService() As IFoodRuleService
            If _workItem Is Nothing Then Return Nothing
            Return _workItem.Services.Get(Of IFoodRuleService)()
        End Function

    End Class

End Namespace
