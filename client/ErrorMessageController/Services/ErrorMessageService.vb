Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.SystemAdministration

Namespace ErrorMessageController.Services

    ''' <summary>Reads messages from the system administration server.</summary>
    Public Class ErrorMessageService
        Implements IErrorMessageService

        ''' <summary>The stored message, or a message saying the number is unknown.</summary>
        Public Function GetErrorMessage(ByVal id As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            ' The server gives Nothing for an unknown number, and that case builds a fallback
            ' message instead of failing.
            Dim row As XElement = SystemAdminServer.GetErrorMessage(id)
            If row Is Nothing Then
                ' MessageBoxIcon.Error is 16, the blocking error style of cErrorMessage. Number
                ' 123, for example, gives the text "Message 123 is not defined."
                Return New cErrorMessage() With {.PublicErrorCd = id, .PublicErrorDc = "Message " & id.ToString() & " is not defined.", .MessageBoxType = MessageBoxIcon.Error}
            End If
            ' Known numbers are mapped into a new object on each call, so callers may overwrite
            ' its text.
            Return XmlEntityMapper.Read(Of cErrorMessage)(row)
        End Function

    End Class

End Namespace
