Imports TALMEBEX.Infrastructure.Interface.Services

Namespace Infrastructure.Library.EntityTranslators

    ''' <summary>
    ''' The program's entity translator service: translates with the registered translators.
    ''' </summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        ''' <summary>
        ''' Kept in registration order and scanned front to back, so when two registered translators
        ''' accept the same pair of types the earlier one always wins.
        ''' </summary>
        Private ReadOnly _translators As New List(Of IEntityTranslator)

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            ' Rejecting Nothing here keeps the CanTranslate scan in Translate from meeting an
            ' empty entry.
            If translator Is Nothing Then Throw New ArgumentNullException("translator")
            _translators.Add(translator)
        End Sub

        Public Function Translate(Of TTarget)(ByVal source As Object) As TTarget Implements IEntityTranslatorService.Translate
            Dim result As Object = Translate(GetType(TTarget), source)
            ' A Nothing source gives Nothing, which here returns the default of TTarget: Nothing
            ' for a class, zero or empty for a structure.
            If result Is Nothing Then Return Nothing
            Return DirectCast(result, TTarget)
        End Function

        ''' <summary>
        ''' Uses the first registered translator for the pair of types. Without one, an array or list
        ''' asked for as an array is translated item by item.
        ''' </summary>
        Private Function Translate(ByVal targetType As Type, ByVal source As Object) As Object
            If source Is Nothing Then Return Nothing

            ' The source's runtime type is what is matched, so with EntityMapperTranslator a
            ' subclass of its business type is accepted too.
            Dim translator As IEntityTranslator = _translators.FirstOrDefault(Function(t) t.CanTranslate(targetType, source.GetType()))
            If translator IsNot Nothing Then
                Return translator.Translate(Me, targetType, source)
            End If

            ' Only one-dimensional arrays are built, and String is excluded because it enumerates
            ' as characters. Example: asking for cX() from a list of three service objects
            ' translates each of the three through this same method and returns a cX array of
            ' length 3. An element type that is itself an array recurses again.
            If targetType.IsArray AndAlso targetType.GetArrayRank() = 1 AndAlso TypeOf source Is IEnumerable AndAlso Not TypeOf source Is String Then
                Dim elementType As Type = targetType.GetElementType()
                ' Items are gathered first because an IEnumerable has no count to size the array
                ' with up front.
                Dim items As New List(Of Object)
                For Each item As Object In DirectCast(source, IEnumerable)
                    items.Add(Translate(elementType, item))
                Next
                Dim result As Array = Array.CreateInstance(elementType, items.Count)
                For i As Integer = 0 To items.Count - 1
                    result.SetValue(items(i), i)
                Next
                Return result
            End If

            Throw New InvalidOperationException(String.Format("No entity translator is registered to translate {0} into {1}.", source.GetType().FullName, targetType.FullName))
        End Function

    End Class

End Namespace
