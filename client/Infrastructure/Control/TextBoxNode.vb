Namespace Infrastructure.Control

    ''' <summary>
    ''' A plain text box.
    ''' </summary>
    Public Class TextBoxNode
        Inherits TextBox
    End Class

End Namespace
