Namespace Infrastructure.Control

    ''' <summary>
    ''' A plain date and time picker.
    ''' </summary>
    Public Class DateTimePickerNode
        Inherits DateTimePicker
    End Class

End Namespace
