' Stands in for the smart part (view) and workspace contracts of the composite UI library.
Namespace Microsoft.Practices.CompositeUI.SmartParts

    ''' <summary>
    ''' A place where views are shown.
    ''' </summary>
    Public Interface IWorkspace
        ''' <summary>
        ''' Shows the view; smartPartInfo may be Nothing.
        ''' </summary>
        Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo)
    End Interface

    ''' <summary>
    ''' How a workspace presents a view.
    ''' </summary>
    Public Interface ISmartPartInfo
        Property Title As String
    End Interface

    ''' <summary>
    ''' Marks a class as a view.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class SmartPartAttribute
        Inherits Attribute
    End Class

End Namespace
