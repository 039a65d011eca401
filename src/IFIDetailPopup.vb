''' <summary>
''' View contract for the FI detail popup, which only needs data binding.
''' </summary>
Public Interface IFIDetailPopup

#Region "Methods"

#End Region

#Region "General"

    Sub BindData()
#End Region

End Interface
