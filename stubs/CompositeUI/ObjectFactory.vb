' Stands in for the object builder of the composite UI library: builds objects with constructor and
' property injection and joins them to the event broker.
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Microsoft.Practices.ObjectBuilder

Namespace Microsoft.Practices.CompositeUI

    Friend Module ObjectFactory

        ''' <summary>
        ''' Builds an object in the work item: the constructor marked InjectionConstructor, else the
        ''' public one with most parameters, each parameter resolved as a service dependency; then
        ''' BuildUp.
        ''' </summary>
        Public Function Build(ByVal type As Type, ByVal workItem As WorkItem) As Object
            Dim ctors As ConstructorInfo() = type.GetConstructors()
            Dim ctor As ConstructorInfo = ctors.FirstOrDefault(Function(c) c.IsDefined(GetType(InjectionConstructorAttribute), False))
            If ctor Is Nothing Then ctor = ctors.OrderByDescending(Function(c) c.GetParameters().Length).FirstOrDefault()
            If ctor Is Nothing Then Throw New InvalidOperationException("Type " & type.FullName & " has no public constructor to build it with.")

            Dim args As Object() = ctor.GetParameters().Select(Function(p) Resolve(p.ParameterType, workItem, type.Name & " constructor parameter " & p.Name)).ToArray()
            Dim obj As Object
            Try
                obj = ctor.Invoke(args)
            Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                Throw
            End Try
            BuildUp(obj, workItem)
            Return obj
        End Function

        ''' <summary>
        ''' Sets the ServiceDependency and CreateNew properties of an object, then joins it to the
        ''' event broker of the work item.
        ''' </summary>
        Public Sub BuildUp(ByVal obj As Object, ByVal workItem As WorkItem)
            For Each prop As PropertyInfo In obj.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not prop.CanWrite OrElse prop.GetIndexParameters().Length > 0 Then Continue For
                Dim value As Object
                If prop.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    value = Resolve(prop.PropertyType, workItem, obj.GetType().Name & "." & prop.Name)
                ElseIf prop.IsDefined(GetType(CreateNewAttribute), True) Then
                    value = workItem.Items.AddNew(prop.PropertyType)
                Else
                    Continue For
                End If
                Invoke(prop.GetSetMethod(True), obj, New Object() {value})
            Next
            workItem.Broker.Register(obj, workItem)
        End Sub

        ''' <summary>
        ''' A dependency of type WorkItem is the work item itself; any other type is a service that
        ''' must be registered in the work item or a parent.
        ''' </summary>
        Private Function Resolve(ByVal dependencyType As Type, ByVal workItem As WorkItem, ByVal usedBy As String) As Object
            If dependencyType Is GetType(WorkItem) Then Return workItem
            Dim service As Object = workItem.Services.Get(dependencyType)
            If service Is Nothing Then Throw New InvalidOperationException("Service " & dependencyType.FullName & " needed by " & usedBy & " is not registered.")
            Return service
        End Function

        ''' <summary>
        ''' Calls a method by reflection; an exception thrown inside it is rethrown unchanged.
        ''' </summary>
        Public Function Invoke(ByVal method As MethodInfo, ByVal target As Object, ByVal args As Object()) As Object
            Try
                Return method.Invoke(target, args)
            Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                Throw
            End Try
        End Function

    End Module

End Namespace
