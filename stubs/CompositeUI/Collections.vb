' Stands in for the collections of the composite UI library's work item.
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Services of a work item, keyed by the type they are registered under.
    ''' </summary>
    Public Class ServiceCollection

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        ''' <summary>
        ''' The service registered under T in this work item or the nearest parent; Nothing when
        ''' absent, or an exception when ensureExists is True.
        ''' </summary>
        Public Function [Get](Of T)(Optional ByVal ensureExists As Boolean = False) As T
            Return CType([Get](GetType(T), ensureExists), T)
        End Function

        Public Function [Get](ByVal serviceType As Type, Optional ByVal ensureExists As Boolean = False) As Object
            Dim wi As WorkItem = _workItem
            Do While wi IsNot Nothing
                Dim service As Object = Nothing
                If wi.Services._services.TryGetValue(serviceType, service) Then Return service
                wi = wi.Parent
            Loop
            If ensureExists Then Throw New InvalidOperationException("Service " & serviceType.FullName & " is not registered.")
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds TImpl with injection in this work item and registers it under TService.
        ''' </summary>
        Public Function AddNew(Of TImpl, TService)() As TImpl
            Dim service As Object = ObjectFactory.Build(GetType(TImpl), _workItem)
            _services.Add(GetType(TService), service)
            Return CType(service, TImpl)
        End Function

    End Class

    ''' <summary>
    ''' Objects (Items) or views (SmartParts) of a work item. Members are injected and joined to the
    ''' event broker; removing one takes it off the broker.
    ''' </summary>
    Public Class ManagedObjectCollection

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _objects As New List(Of Object)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Function AddNew(Of T)() As T
            Return CType(AddNew(GetType(T)), T)
        End Function

        Friend Function AddNew(ByVal type As Type) As Object
            Dim obj As Object = ObjectFactory.Build(type, _workItem)
            _objects.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Adds an existing object: its ServiceDependency and CreateNew properties are set and its
        ''' publications and subscriptions join the event broker.
        ''' </summary>
        Public Sub Add(ByVal item As Object)
            If _objects.Any(Function(o) o Is item) Then Return
            ObjectFactory.BuildUp(item, _workItem)
            _objects.Add(item)
        End Sub

        Public Sub Remove(ByVal item As Object)
            _objects.RemoveAll(Function(o) o Is item)
            _workItem.Broker.Unregister(item)
        End Sub

    End Class

    ''' <summary>
    ''' Named workspaces; a name is looked up in this work item, then in its parents.
    ''' </summary>
    Public Class WorkspaceCollection

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _workspaces As New Dictionary(Of String, IWorkspace)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As IWorkspace
            Get
                Dim wi As WorkItem = _workItem
                Do While wi IsNot Nothing
                    Dim workspace As IWorkspace = Nothing
                    If wi.Workspaces._workspaces.TryGetValue(name, workspace) Then Return workspace
                    wi = wi.Parent
                Loop
                Throw New KeyNotFoundException("No workspace named """ & name & """ is registered.")
            End Get
        End Property

        Public Sub Add(ByVal workspace As IWorkspace, ByVal name As String)
            _workspaces.Add(name, workspace)
        End Sub

    End Class

    ''' <summary>
    ''' Child work items.
    ''' </summary>
    Public Class WorkItemCollection

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _children As New List(Of WorkItem)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        ''' <summary>
        ''' Creates a child work item whose Parent is this work item.
        ''' </summary>
        Public Function AddNew(Of T As {WorkItem, New})() As T
            Dim child As New T()
            _children.Add(child)
            child.Attach(_workItem)
            Return child
        End Function

    End Class

End Namespace
