' The stand-in web services' rows (see DataServer) read into objects and written from them, by the
' server classes and by the program's services that call them.
Imports System.Globalization
Imports System.Reflection

Namespace TALMEBEX.Services

    ''' <summary>
    ''' Copies the attributes of a data element into the like-named properties of an entity, and back.
    ''' </summary>
    Public Module XmlEntityMapper

        Private Function FindProperty(ByVal t As Type, ByVal name As String) As PropertyInfo
            Return t.GetProperty(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        End Function

        ''' <summary>Sets each writable property named by an attribute of the element.</summary>
        Public Function Fill(Of T)(ByVal entity As T, ByVal element As XElement) As T
            For Each a As XAttribute In element.Attributes()
                Dim p As PropertyInfo = FindProperty(entity.GetType(), a.Name.LocalName)
                If p Is Nothing OrElse Not p.CanWrite Then Continue For
                p.SetValue(entity, ConvertText(a.Value, p.PropertyType), Nothing)
            Next
            Return entity
        End Function

        ''' <summary>Creates an entity of type T filled from the element.</summary>
        Public Function Read(Of T As New)(ByVal element As XElement) As T
            Return Fill(New T(), element)
        End Function

        ''' <summary>
        ''' Writes the named properties of the entity as attributes of the element. Nothing removes one, or
        ''' with nothingAsEmpty writes it empty (what asks the server to remove the field).
        ''' </summary>
        Public Sub Store(ByVal entity As Object, ByVal element As XElement, ByVal names As String(), Optional ByVal nothingAsEmpty As Boolean = False)
            For Each name As String In names
                Dim p As PropertyInfo = FindProperty(entity.GetType(), name)
                Dim text As String = ToText(p.GetValue(entity, Nothing))
                element.SetAttributeValue(name, If(text Is Nothing AndAlso nothingAsEmpty, String.Empty, text))
            Next
        End Sub

        Private Function ToText(ByVal value As Object) As String
            If value Is Nothing Then Return Nothing
            If TypeOf value Is DateTimeOffset Then Return CType(value, DateTimeOffset).ToString("o", CultureInfo.InvariantCulture)
            If TypeOf value Is Date Then Return CDate(value).ToString("o", CultureInfo.InvariantCulture)
            If TypeOf value Is Byte() Then Return Convert.ToBase64String(CType(value, Byte()))
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

        Private Function ConvertText(ByVal text As String, ByVal target As Type) As Object
            Dim t As Type = If(Nullable.GetUnderlyingType(target), target)
            If text Is Nothing OrElse (text = "" AndAlso t IsNot GetType(String)) Then
                Return If(t Is target AndAlso t.IsValueType, Activator.CreateInstance(t), Nothing)
            End If
            If t Is GetType(String) Then Return text
            If t Is GetType(Guid) Then Return New Guid(text)
            If t Is GetType(DateTimeOffset) Then Return DateTimeOffset.Parse(text, CultureInfo.InvariantCulture)
            If t Is GetType(Date) Then Return Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
            If t Is GetType(Byte()) Then Return Convert.FromBase64String(text)
            If t.IsEnum Then Return [Enum].Parse(t, text)
            Return Convert.ChangeType(text, t, CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace
