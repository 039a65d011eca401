Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Infrastructure.Library.UI

    ''' <summary>
    ''' How the modal windows workspace shows a dialog: its title.
    ''' </summary>
    Public Class DialogSmartPartInfo
        Implements ISmartPartInfo

        Public Property Title As String Implements ISmartPartInfo.Title
    End Class

End Namespace
