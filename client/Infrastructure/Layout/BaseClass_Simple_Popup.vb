Namespace Infrastructure.Layout

    ''' <summary>
    ''' Base of the program's popups: a form hosted in a modal window, with the modified-by labels and
    ''' a status bar (lblBaseStatus) at the bottom for messages.
    ''' </summary>
    Public Class BaseClass_Simple_Popup

        Public Sub New()
            InitializeComponent()
        End Sub

    End Class

End Namespace
