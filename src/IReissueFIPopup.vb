' Contract for the reissue popup, which holds a settable list of reprintable FIs, binds data and
' shows a status bar error.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Public Interface IReissueFIPopup

#Region "Methods"


#End Region

#Region "Properties"
    Property ReprintableFIs() As ClientList(Of TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.cFI)

#End Region

#Region "General"

    Sub BindData()
    Sub SetStatusBarError(ByVal errorMessage As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
#End Region

End Interface
