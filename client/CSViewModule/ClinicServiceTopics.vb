Namespace CSViewModule

    ''' <summary>
    ''' Event topics between the clinic services presenters and the shell. The shell publishes the
    ''' first group (menu and navigation); the presenter base class subscribes to them. The base
    ''' class publishes the second group; the shell's main window subscribes to them. All are
    ''' published with Global scope, because the shell lives in the root WorkItem and the
    ''' presenters in a module's child WorkItem.
    ''' </summary>
    Public NotInheritable Class ClinicServiceTopics

        ' Published by the shell.

        ''' <summary>
        ''' The user leaves the current clinic services area (payload EventArgs(Of String, Boolean):
        ''' Data1 the area being entered, Data2 True when the current view closes).
        ''' </summary>
        Public Const ChangingCSUIArea As String = "ChangingCSUIArea"
        ''' <summary>Save the family (payload System.EventArgs).</summary>
        Public Const Save As String = "ClinicServicesSave"
        ''' <summary>Reload the family from the server (payload System.EventArgs).</summary>
        Public Const RefreshFamily As String = "ClinicServicesRefreshFamily"
        ''' <summary>Close the clinic services view (payload System.EventArgs).</summary>
        Public Const CloseYourCSView As String = "CloseYourCSView"
        ''' <summary>Close the view (payload EventArgs(Of Boolean)).</summary>
        Public Const CloseYourView As String = "CloseYourView"
        ''' <summary>Show or hide over-age and deceased participants (payload System.EventArgs).</summary>
        Public Const ShowOverAgeAndDeceased As String = "ShowOverAgeAndDeceased"

        ' Published by the presenters.

        ''' <summary>A family save failed (payload EventArgs(Of String): the server's message).</summary>
        Public Const SaveMessageAlert As String = "ClinicServicesSaveMessageAlert"
        ''' <summary>Status bar text (payload EventArgs(Of String)).</summary>
        Public Const DisplayStatus As String = "ClinicServicesDisplayStatus"
        ''' <summary>Screen messages; an empty list clears them (payload EventArgs(Of ClientList(Of cErrorMessage))).</summary>
        Public Const SystemMessages As String = "ClinicServicesSystemMessages"
        ''' <summary>Put the food benefit alert panel in the window (payload System.EventArgs).</summary>
        Public Const AddFoodBenefitsAlerts As String = "AddFoodBenefitsAlerts"
        ''' <summary>Empty the food benefit alert panel (payload System.EventArgs).</summary>
        Public Const ClearFoodBenefitsAlerts As String = "ClearFoodBenefitsAlerts"
        ''' <summary>Fill and show the food benefit alert panel (payload EventArgs(Of ClientList(Of Alert))).</summary>
        Public Const ShowFoodBenefitsAlerts As String = "ShowFoodBenefitsAlerts"
        ''' <summary>Hide the food benefit alert panel (payload System.EventArgs).</summary>
        Public Const HideFoodBenefitsAlerts As String = "HideFoodBenefitsAlerts"
        ''' <summary>Bring the food benefit alert panel to the front (published by the Food Benefits presenter).</summary>
        Public Const BringToFrontFoodBenefitsAlerts As String = "BringToFrontFoodBenefitsAlerts"

        Private Sub New()
        End Sub

    End Class

End Namespace
