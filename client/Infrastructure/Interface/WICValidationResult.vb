Namespace Infrastructure.Interface

    ''' <summary>
    ''' A validation result whose Message is an error message number; Parameters fill the
    ''' placeholders of that message's text.
    ''' </summary>
    Public Class WICValidationResult
        Inherits Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResult

        Private ReadOnly _parameters As Object()

        ''' <param name="message">The error message number, as text.</param>
        ''' <param name="target">The object that failed validation.</param>
        ''' <param name="key">The name of the member that failed.</param>
        ''' <param name="parameters">The values for the message text's placeholders.</param>
        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String, ByVal ParamArray parameters As Object())
            MyBase.New(message, target, key)
            _parameters = If(parameters, New Object() {})
        End Sub

        ''' <summary>The values for the message text's placeholders; never Nothing.</summary>
        Public ReadOnly Property Parameters() As Object()
            Get
                Return _parameters
            End Get
        End Property

    End Class

End Namespace
