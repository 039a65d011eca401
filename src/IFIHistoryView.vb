' Contract for the FI history view, exposing the current family member and letting callers bind,
' focus, refill the grid and close.
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities


Public Interface IFIHistoryView

#Region "Methods"

#End Region

#Region "Properties"
    ReadOnly Property CurrentFamilyMember() As cFamilyMember
#End Region

#Region "General"

    Sub BindData()
    Sub SetFocus()
    Sub SetFiHistoryGrid(ByVal includeArchive As Boolean)
    Sub PrepareToClose()
#End Region

End Interface
