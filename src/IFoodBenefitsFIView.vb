''' <summary>
''' Contract for the food benefits FI view: binding, focus, tree and proration button setup,
''' closing, and read-only selection and proration flags.
''' </summary>
Public Interface IFoodBenefitsFIView

#Region "Methods"
    Sub BindData()
    Sub SetFocus()
    Sub SetupStandardView()
    Sub SelectNewFI()
    Sub BindFITreeview()
    Sub FormatProrationButtons()
    Sub PrepareToClose()
    ReadOnly Property SelectedOverride() As Boolean
    ReadOnly Property SelectedOriginal() As Boolean
    ReadOnly Property Prorated() As Boolean
#End Region

End Interface
