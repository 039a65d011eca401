Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Infrastructure.Interface

    ''' <summary>
    ''' Base of a module's controller; it is built in the module's work item, which it receives.
    ''' </summary>
    Public MustInherit Class WorkItemController

        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        ''' <summary>
        ''' Starts the module: called once after the controller is built.
        ''' </summary>
        Public Overridable Sub Run()
        End Sub

        ''' <summary>
        ''' Builds a new view in the work item's SmartParts and shows it in the named workspace.
        ''' </summary>
        Protected Function ShowViewInWorkspace(Of TView)(ByVal workspaceName As String) As TView
            Return ShowViewInWorkspace(Of TView)(Nothing, workspaceName)
        End Function

        ''' <summary>
        ''' Same, showing the view with the given smart part info (its title, for a dialog).
        ''' </summary>
        Protected Function ShowViewInWorkspace(Of TView)(ByVal smartPartInfo As ISmartPartInfo, ByVal workspaceName As String) As TView
            Dim view As TView = WorkItem.SmartParts.AddNew(Of TView)()
            WorkItem.Workspaces(workspaceName).Show(view, smartPartInfo)
            Return view
        End Function

    End Class

End Namespace
