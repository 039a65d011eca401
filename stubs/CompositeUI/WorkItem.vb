' Stands in for the work item of the composite UI library: a container of services, objects, views,
' workspaces and child work items, sharing one event broker per root.
Imports Microsoft.Practices.CompositeUI.EventBroker

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' A unit of the program holding services, objects (Items), views (SmartParts), workspaces and
    ''' child work items.
    ''' </summary>
    Public Class WorkItem

        Private _parent As WorkItem
        Private _broker As TopicBroker

        Public Sub New()
            Services = New ServiceCollection(Me)
            Items = New ManagedObjectCollection(Me)
            SmartParts = New ManagedObjectCollection(Me)
            Workspaces = New WorkspaceCollection(Me)
            WorkItems = New WorkItemCollection(Me)
        End Sub

        Public ReadOnly Property Services As ServiceCollection
        Public ReadOnly Property Items As ManagedObjectCollection
        Public ReadOnly Property SmartParts As ManagedObjectCollection
        Public ReadOnly Property Workspaces As WorkspaceCollection
        Public ReadOnly Property WorkItems As WorkItemCollection

        ''' <summary>
        ''' The work item this one was added to; Nothing for the root.
        ''' </summary>
        Public ReadOnly Property Parent As WorkItem
            Get
                Return _parent
            End Get
        End Property

        Public ReadOnly Property RootWorkItem As WorkItem
            Get
                Return If(_parent Is Nothing, Me, _parent.RootWorkItem)
            End Get
        End Property

        ''' <summary>
        ''' The event broker of the root work item.
        ''' </summary>
        Friend ReadOnly Property Broker As TopicBroker
            Get
                Dim root As WorkItem = RootWorkItem
                If root._broker Is Nothing Then root._broker = New TopicBroker()
                Return root._broker
            End Get
        End Property

        Friend Sub Attach(ByVal parent As WorkItem)
            _parent = parent
            OnAttached()
        End Sub

        ''' <summary>
        ''' Called once the work item has joined its parent, so services of the parents can be found.
        ''' </summary>
        Protected Overridable Sub OnAttached()
        End Sub

    End Class

End Namespace
