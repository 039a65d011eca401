' Stands in for the event broker of the composite UI library: string topics published by events and
' delivered to subscribing methods, limited by work item scope.
Imports System.Reflection

Namespace Microsoft.Practices.CompositeUI.EventBroker

    ''' <summary>
    ''' Which work items receive a topic fired by a publication.
    ''' </summary>
    Public Enum PublicationScope
        ''' <summary>Every work item under the same root.</summary>
        [Global]
        ''' <summary>Only the publisher's work item.</summary>
        WorkItem
        ''' <summary>The publisher's work item and its descendants.</summary>
        Descendants
    End Enum

    ''' <summary>
    ''' Thread a subscriber is called on; both values call the subscriber synchronously on the
    ''' thread that fires the topic.
    ''' </summary>
    Public Enum ThreadOption
        Publisher
        UserInterface
    End Enum

    ''' <summary>
    ''' Raising the marked event fires the topic.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Event, AllowMultiple:=True)>
    Public Class EventPublicationAttribute
        Inherits Attribute

        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            Me.Topic = topic
            Me.Scope = scope
        End Sub

        Public ReadOnly Property Topic As String
        Public ReadOnly Property Scope As PublicationScope
    End Class

    ''' <summary>
    ''' The marked method, Sub X(sender As Object, e As EventArgs-type), is called when the topic fires.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public Class EventSubscriptionAttribute
        Inherits Attribute

        Public Sub New(ByVal topic As String)
            Me.Topic = topic
        End Sub

        Public Sub New(ByVal topic As String, ByVal thread As ThreadOption)
            Me.Topic = topic
            Me.Thread = thread
        End Sub

        Public ReadOnly Property Topic As String
        Public Property Thread As ThreadOption = ThreadOption.Publisher
    End Class

    ''' <summary>
    ''' The broker shared by a root work item and all its descendants.
    ''' </summary>
    Friend Class TopicBroker

        Private Class Subscription
            Public Topic As String
            Public Target As Object
            Public Method As MethodInfo
            Public WorkItem As WorkItem
        End Class

        ''' <summary>
        ''' Handler attached to a publishing event; forwards each raise to the broker.
        ''' </summary>
        Private Class Publication
            Public Broker As TopicBroker
            Public Topic As String
            Public Scope As PublicationScope
            Public Source As Object
            Public WorkItem As WorkItem
            Public EventInfo As EventInfo
            Public Handler As [Delegate]

            Public Sub Raise(ByVal sender As Object, ByVal e As System.EventArgs)
                Broker.Fire(Topic, sender, e, WorkItem, Scope)
            End Sub
        End Class

        Private ReadOnly _registered As New List(Of Object)
        Private ReadOnly _subscriptions As New List(Of Subscription)
        Private ReadOnly _publications As New List(Of Publication)

        ''' <summary>
        ''' Hooks the object's publishing events and subscribes its subscribing methods, walking its
        ''' own classes (not the framework's). An object is registered only once.
        ''' </summary>
        Public Sub Register(ByVal obj As Object, ByVal workItem As WorkItem)
            If obj Is Nothing OrElse _registered.Any(Function(o) o Is obj) Then Return
            _registered.Add(obj)

            Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly
            Dim t As Type = obj.GetType()
            Do While t IsNot Nothing AndAlso Not (t.Namespace IsNot Nothing AndAlso t.Namespace.StartsWith("System"))
                ' Each MethodInfo is exact, so overloads are bound to the one carrying the attribute.
                For Each method As MethodInfo In t.GetMethods(flags)
                    For Each attr As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), False)
                        If Not IsSubscribed(obj, attr.Topic, method) Then
                            _subscriptions.Add(New Subscription With {.Topic = attr.Topic, .Target = obj, .Method = method, .WorkItem = workItem})
                        End If
                    Next
                Next
                For Each ev As EventInfo In t.GetEvents(flags)
                    For Each attr As EventPublicationAttribute In ev.GetCustomAttributes(GetType(EventPublicationAttribute), False)
                        Dim pub As New Publication With {.Broker = Me, .Topic = attr.Topic, .Scope = attr.Scope, .Source = obj, .WorkItem = workItem, .EventInfo = ev}
                        pub.Handler = [Delegate].CreateDelegate(ev.EventHandlerType, pub, GetType(Publication).GetMethod("Raise"))
                        ev.GetAddMethod(True).Invoke(obj, New Object() {pub.Handler})
                        _publications.Add(pub)
                    Next
                Next
                t = t.BaseType
            Loop
        End Sub

        ''' <summary>
        ''' An override that repeats its base's subscription is subscribed once.
        ''' </summary>
        Private Function IsSubscribed(ByVal obj As Object, ByVal topic As String, ByVal method As MethodInfo) As Boolean
            Dim baseMethod As MethodInfo = method.GetBaseDefinition()
            Return _subscriptions.Any(Function(s) s.Target Is obj AndAlso s.Topic = topic AndAlso s.Method.GetBaseDefinition().Equals(baseMethod))
        End Function

        ''' <summary>
        ''' Removes the object's subscriptions and unhooks its publishing events.
        ''' </summary>
        Public Sub Unregister(ByVal obj As Object)
            If obj Is Nothing Then Return
            _registered.RemoveAll(Function(o) o Is obj)
            _subscriptions.RemoveAll(Function(s) s.Target Is obj)
            For Each pub As Publication In _publications.Where(Function(p) p.Source Is obj).ToList()
                pub.EventInfo.GetRemoveMethod(True).Invoke(obj, New Object() {pub.Handler})
                _publications.Remove(pub)
            Next
        End Sub

        ''' <summary>
        ''' Calls, in subscription order and synchronously, every subscriber of the topic whose work
        ''' item lies in the scope. A subscriber's exception reaches the publisher unchanged.
        ''' </summary>
        Public Sub Fire(ByVal topic As String, ByVal sender As Object, ByVal e As System.EventArgs, ByVal publisher As WorkItem, ByVal scope As PublicationScope)
            For Each s As Subscription In _subscriptions.Where(Function(x) x.Topic = topic).ToList()
                ' A subscriber removed by an earlier handler of the same firing is skipped.
                If Not _subscriptions.Contains(s) OrElse Not InScope(s.WorkItem, publisher, scope) Then Continue For
                ObjectFactory.Invoke(s.Method, s.Target, New Object() {sender, e})
            Next
        End Sub

        Private Shared Function InScope(ByVal subscriber As WorkItem, ByVal publisher As WorkItem, ByVal scope As PublicationScope) As Boolean
            Select Case scope
                Case PublicationScope.WorkItem
                    Return subscriber Is publisher
                Case PublicationScope.Descendants
                    Dim wi As WorkItem = subscriber
                    Do While wi IsNot Nothing
                        If wi Is publisher Then Return True
                        wi = wi.Parent
                    Loop
                    Return False
                Case Else
                    Return True
            End Select
        End Function

    End Class

End Namespace
