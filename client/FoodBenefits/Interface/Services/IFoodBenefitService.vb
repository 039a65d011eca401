Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace FoodBenefits.Interface.Services

    ''' <summary>The benefit rules that decide whether, what and how much food a participant is issued.</summary>
    Public Interface IFoodBenefitService

        ''' <summary>The "FI.ProrateAllowed" setting ("Yes" or "No"), read once.</summary>
        ReadOnly Property FIProrateAllowed() As String

        ''' <summary>The "FI.ReissueProration" setting ("CURRENT" or "ORIGINAL"), read once.</summary>
        ReadOnly Property ReissueProration() As String

        ''' <summary>How many issuance periods a precertified participant receives at once.</summary>
        ReadOnly Property MaxPrecertMonthstoReceive() As Integer

        ''' <summary>
        ''' True when the participant gets food for the period: certified on its first or last day
        ''' and not marked as receiving no food benefits.
        ''' </summary>
        ''' <param name="alerts">The participant's alerts (these rules add none).</param>
        ''' <param name="issuanceDetail">Not used by the rules (callers pass Nothing).</param>
        Function DetermineBenefitIssuance(ByVal part As cParticipant, ByVal firstUseDt As Date, ByVal lastUseDt As Date, ByVal alerts As ClientList(Of Alert), ByVal issuanceDetail As Object) As Boolean

        ''' <summary>
        ''' The profile of the package when it still fits the participant's age in the family month;
        ''' Nothing (no food benefits) when the package has no profile or the participant is outside its ages.
        ''' </summary>
        Function GetParticipantProfile(ByVal part As cParticipant, ByVal rx As cParticipantRX, ByVal familyMonth As Date, ByVal lastUseDt As Date) As cPProfileReadOnly

        ''' <summary>
        ''' Applies the proration rules to one issuance period. Returns 0 when no proration rule
        ''' applies, 1 when a new-issuance or reissue proration applies, 2 when out-of-state VOC
        ''' benefits cover the period. prorationSize is the package to issue: 0 none, 1 one third,
        ''' 2 two thirds, 3 full. The four view flags are only ever raised (to True) here.
        ''' </summary>
        ''' <param name="reissueOverrideAllowed">The user may choose between Original and Current on a reissue.</param>
        ''' <param name="isPackageReissue">The package changed within a period that already has saved FIs.</param>
        ''' <param name="prorationAllowed">False when the user overrides new-issuance proration (full package).</param>
        ''' <param name="reissueAtOriginal">True reissues at the proration of the period's saved FIs; False prorates from today.</param>
        Function IssueReissueProration(ByVal part As cParticipant, ByVal firstUseDt As Date, ByVal lastUseDt As Date,
                                       ByRef issuanceVisible As Boolean, ByRef reissuanceVisible As Boolean,
                                       ByRef issuanceEnabled As Boolean, ByRef reissuanceEnabled As Boolean,
                                       ByRef prorationSize As Byte, ByVal reissueOverrideAllowed As Boolean,
                                       ByVal isPackageReissue As Boolean, ByVal prorationAllowed As Boolean,
                                       ByVal reissueAtOriginal As Boolean) As Byte

        ''' <summary>Marks the loaded family's appointment of today as completed (nothing when there is none).</summary>
        Sub UpdateAppointmentStatus()

    End Interface

End Namespace
