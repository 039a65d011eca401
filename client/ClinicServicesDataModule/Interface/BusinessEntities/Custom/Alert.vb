Namespace ClinicServicesDataModule.Interface.BusinessEntities.Custom

    ''' <summary>
    ''' One line of the food benefits alert panel: whom it is about, the message number and the text.
    ''' </summary>
    Public Class Alert

        ''' <param name="title">Whom the alert is about (the participant label).</param>
        ''' <param name="code">The number of the message the text came from ("" when none).</param>
        ''' <param name="text">The alert text.</param>
        Public Sub New(ByVal title As String, ByVal code As String, ByVal text As String)
            Me.Title = title
            Me.Code = code
            Me.Alert = text
        End Sub

        Public Property Title As String

        Public ReadOnly Property Code As String

        ''' <summary>The alert text.</summary>
        Public Property Alert As String

    End Class

End Namespace
