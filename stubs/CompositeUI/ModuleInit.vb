' Stands in for the module start-up base class of the composite UI library.
Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Base of a module's entry point; the program builds it in the root work item and calls Load.
    ''' </summary>
    Public Class ModuleInit

        Public Overridable Sub Load()
        End Sub

    End Class

End Namespace
