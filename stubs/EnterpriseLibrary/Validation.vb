' Stands in for the validation block of the enterprise application library: self-validation methods
' and their results.
Imports System.Reflection
Imports System.Runtime.ExceptionServices

Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    ''' <summary>
    ''' Runs the validation rules an object declares about itself.
    ''' </summary>
    Public NotInheritable Class Validation

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Calls every method of the target's class (and its base classes) marked SelfValidation,
        ''' each shaped Sub X(results As ValidationResults), and returns the collected results.
        ''' </summary>
        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Dim results As New ValidationResults()
            If target Is Nothing Then Return results
            Dim type As Type = target.GetType()
            Do While type IsNot Nothing
                For Each method As MethodInfo In type.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If method.IsDefined(GetType(SelfValidationAttribute), False) Then
                        Try
                            method.Invoke(target, New Object() {results})
                        Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                        End Try
                    End If
                Next
                type = type.BaseType
            Loop
            Return results
        End Function

    End Class

    ''' <summary>
    ''' Marks a method Sub X(results As ValidationResults) that validates its own object.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method)>
    Public Class SelfValidationAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' One validation failure.
    ''' </summary>
    Public Class ValidationResult

        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String)
            Me.Message = message
            Me.Target = target
            Me.Key = key
        End Sub

        Public ReadOnly Property Message As String
        ''' <summary>The object validated.</summary>
        Public ReadOnly Property Target As Object
        ''' <summary>The member the failure is about.</summary>
        Public ReadOnly Property Key As String
    End Class

    ''' <summary>
    ''' The failures found by a validation, in the order they were added.
    ''' </summary>
    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public ReadOnly Property IsValid As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _results.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _results.GetEnumerator()
        End Function

    End Class

End Namespace
