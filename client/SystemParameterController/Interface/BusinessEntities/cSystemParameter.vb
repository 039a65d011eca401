Namespace SystemParameterController.Interface.BusinessEntities

    ''' <summary>A named setting; a parameter holds a text, a whole number or a decimal value.</summary>
    Public Class cSystemParameter
        Public Property Name As String
        Public Property CharacterValue As String
        Public Property IntegerValue As Integer?
        Public Property DecimalValue As Decimal?
    End Class

End Namespace
