' Contract for the mailed popup, which holds a settable list of mailable FIs, binds data and shows
' a status bar error.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Public Interface IMailedPopup

#Region "Methods"

#End Region

#Region "Properties"
    Property MailableFIs() As ClientList(Of TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.cFI)
#End Region

#Region "General"

    Sub BindData()
    Sub SetStatusBarError(ByVal errorMessage As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
#End Region

End Interface
