Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities

Namespace ErrorMessageController.Interface.Services

    ''' <summary>The program's numbered messages.</summary>
    Public Interface IErrorMessageService

        ''' <summary>A new message object for the number (callers overwrite its text).</summary>
        Function GetErrorMessage(ByVal id As Integer) As cErrorMessage

    End Interface

End Namespace
