Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.Services

    ''' <summary>
    ''' Holds the benefit family the client works on, loads it from the server and saves its changes.
    ''' </summary>
    Public Interface IClinicServicesDataModuleService

        ''' <summary>The family loaded last (the same object for every holder), or Nothing.</summary>
        ReadOnly Property BenefitFamily As cBenefitFamily

        ''' <summary>The food lines of all the family's food packages (one list, kept across loads).</summary>
        ReadOnly Property FIFoodItems As ClientList(Of cFIFoodItem)

        ''' <summary>True while the screens also list deceased and over-age participants.</summary>
        Property ShowingOverAgeAndDeceased As Boolean

        ''' <summary>
        ''' Verifies the food packages of the current participants against their profiles' food
        ''' rules and records the outcome in each package's VerifiedIn.
        ''' </summary>
        ''' <param name="onlyUnverified">True verifies only packages not verified yet; False verifies them all.</param>
        ''' <returns>Package name -> effective begin date -> verified (empty when nothing was verified).</returns>
        Function CreateParticipantRxs(ByVal onlyUnverified As Boolean) As Dictionary(Of String, Dictionary(Of Date, Boolean))

        ''' <summary>Loads the family with that number from the server; it becomes BenefitFamily.</summary>
        Function LoadBenefitFamily(ByVal ffFamilyID As Integer) As cBenefitFamily

        ''' <summary>
        ''' Sends the family's changes to the server: printed new FIs with their food lines, changed
        ''' FIs (number, printed, void, mail), changed packages and new signatures. Afterwards the
        ''' saved entities are no longer new or changed.
        ''' </summary>
        ''' <param name="errorMessage">The server's reason when the save fails.</param>
        Function SaveBenefitFamily(ByRef errorMessage As String) As Boolean

    End Interface

End Namespace
