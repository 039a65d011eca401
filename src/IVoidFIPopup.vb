' Contract for the void popup driven by VoidFIPopupPresenter: a settable list of voidable FIs,
' binding and status bar errors.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Public Interface IVoidFIPopup

#Region "Methods"


#End Region

#Region "Properties"
    Property VoidableFIs() As ClientList(Of TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.cFI)

#End Region

#Region "General"

    Sub BindData()
    ''' <summary>
    ''' VoidFIPopupPresenter passes Nothing here to clear an earlier error.
    ''' </summary>
    Sub SetStatusBarError(ByVal errorMessage As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
#End Region

End Interface
