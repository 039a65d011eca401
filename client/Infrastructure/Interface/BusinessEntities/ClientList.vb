Imports System.ComponentModel
Imports System.Reflection

Namespace Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' The list type of the client entities: a List(Of T) with look-ups by property values and a
    ''' sort by property name.
    ''' </summary>
    <Serializable()> _
    Public Class ClientList(Of T)
        Inherits List(Of T)

        Public Sub New()
        End Sub

        ''' <summary>Creates the list holding the given items; Nothing gives an empty list.</summary>
        Public Sub New(ByVal items As IEnumerable(Of T))
            If items IsNot Nothing Then
                AddRange(items)
            End If
        End Sub

        ''' <summary>
        ''' Appends to result every item whose properties named by the keys of criteria equal the
        ''' values given.
        ''' </summary>
        Public Sub FindIntheList(ByVal criteria As Hashtable, ByVal result As ClientList(Of T))
            For Each item As T In Me
                If Matches(item, criteria) Then
                    result.Add(item)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the first item whose properties named by the keys of criteria equal the values
        ''' given, or Nothing.
        ''' </summary>
        Public Function FindFirstInTheList(ByVal criteria As Hashtable) As T
            For Each item As T In Me
                If Matches(item, criteria) Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Sets item to the first item matching criteria; item is left as it was when none matches.
        ''' </summary>
        Public Sub FindFirstInTheList(ByVal criteria As Hashtable, ByRef item As T)
            For Each candidate As T In Me
                If Matches(candidate, criteria) Then
                    item = candidate
                    Exit Sub
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sorts the list in place by the named property. Items with no value (Nothing) come first
        ''' when ascending; items with equal values keep their order.
        ''' </summary>
        Public Sub SortList(ByVal propertyName As String, ByVal direction As ListSortDirection)
            Dim keyed As List(Of KeyValuePair(Of Object, T)) = _
                Me.Select(Function(item) New KeyValuePair(Of Object, T)(ReadProperty(item, propertyName), item)).ToList()
            Dim comparer As New NullFirstComparer()
            Dim sorted As IEnumerable(Of KeyValuePair(Of Object, T))
            If direction = ListSortDirection.Ascending Then
                sorted = keyed.OrderBy(Function(pair) pair.Key, comparer)
            Else
                sorted = keyed.OrderByDescending(Function(pair) pair.Key, comparer)
            End If
            Dim items As List(Of T) = sorted.Select(Function(pair) pair.Value).ToList()
            Clear()
            AddRange(items)
        End Sub

        Private Shared Function Matches(ByVal item As T, ByVal criteria As Hashtable) As Boolean
            If item Is Nothing Then Return False
            For Each entry As DictionaryEntry In criteria
                Dim prop As PropertyInfo = FindProperty(item.GetType(), CStr(entry.Key))
                If prop Is Nothing Then Return False
                If Not SameValue(prop.GetValue(item, Nothing), entry.Value) Then Return False
            Next
            Return True
        End Function

        Private Shared Function ReadProperty(ByVal item As T, ByVal propertyName As String) As Object
            If item Is Nothing Then Return Nothing
            Dim prop As PropertyInfo = FindProperty(item.GetType(), propertyName)
            If prop Is Nothing Then
                Throw New ArgumentException(String.Format("{0} has no property {1}.", item.GetType().Name, propertyName), "propertyName")
            End If
            Return prop.GetValue(item, Nothing)
        End Function

        ''' <summary>The public property of that name (any case); a shadowing property wins.</summary>
        Private Shared Function FindProperty(ByVal type As Type, ByVal name As String) As PropertyInfo
            Dim found As PropertyInfo = Nothing
            Dim t As Type = type
            While t IsNot Nothing AndAlso found Is Nothing
                found = t.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).FirstOrDefault( _
                    Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso p.GetIndexParameters().Length = 0)
                t = t.BaseType
            End While
            Return found
        End Function

        ''' <summary>
        ''' Compares by value: boxed nullables against plain values, numbers of different types by
        ''' number, text ignoring trailing blanks.
        ''' </summary>
        Private Shared Function SameValue(ByVal a As Object, ByVal b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is Nothing AndAlso b Is Nothing
            If a.Equals(b) Then Return True
            If TypeOf a Is String AndAlso TypeOf b Is String Then
                Return String.Equals(CStr(a).TrimEnd(), CStr(b).TrimEnd(), StringComparison.Ordinal)
            End If
            If IsNumber(a) AndAlso IsNumber(b) Then
                Return Convert.ToDecimal(a) = Convert.ToDecimal(b)
            End If
            Return False
        End Function

        Private Shared Function IsNumber(ByVal value As Object) As Boolean
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, _
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return Not value.GetType().IsEnum
            End Select
            Return False
        End Function

        ''' <summary>Orders Nothing before any value; values by their own comparison.</summary>
        Private Class NullFirstComparer
            Implements IComparer(Of Object)

            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer(Of Object).Compare
                If x Is Nothing Then Return If(y Is Nothing, 0, -1)
                If y Is Nothing Then Return 1
                Return System.Collections.Comparer.Default.Compare(x, y)
            End Function
        End Class

    End Class

End Namespace
