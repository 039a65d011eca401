Namespace Infrastructure.Control

    ''' <summary>
    ''' A plain combo box.
    ''' </summary>
    Public Class ComboBoxNode
        Inherits ComboBox
    End Class

End Namespace
