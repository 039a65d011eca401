Namespace ErrorMessageController.Interface.BusinessEntities

    ''' <summary>A numbered message shown to users.</summary>
    Public Class cErrorMessage
        ''' <summary>The message number.</summary>
        Public Property PublicErrorCd As Integer
        ''' <summary>The text; may hold String.Format placeholders {0}, {1}...</summary>
        Public Property PublicErrorDc As String = String.Empty
        ''' <summary>Message box style: 16 error; above 16 (48 warning, 64 information) does not block.</summary>
        Public Property MessageBoxType As Long?
    End Class

End Namespace
