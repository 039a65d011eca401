''' <summary>
''' Contract for the MICR printer popup: binding data and showing messages.
''' </summary>
Public Interface IChangeMICRPrinterPopupView

#Region "Methods"
    Sub BindData()
    Sub ShowMessage(ByVal message As String)

#End Region

End Interface
