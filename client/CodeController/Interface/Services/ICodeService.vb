Imports TALMEBEX.CodeController.Interface.BusinessEntities

Namespace CodeController.Interface.Services

    ''' <summary>Code tables: lists of codes with their descriptions and status.</summary>
    Public Interface ICodeService

        ''' <summary>
        ''' The codes of a table, as new objects on every call (callers change their Status).
        ''' includeInactive False gives the active codes only.
        ''' </summary>
        ''' <param name="codeTable">The table number (the code enums widen to it).</param>
        Function GetCodeList(ByVal codeTable As Integer, ByVal includeInactive As Boolean) As cCodeListEntity

        ''' <summary>The long description of a code of a table (inactive codes too); empty when unknown.</summary>
        Function GetCodeDescription(ByVal codeType As Integer, ByVal code As String) As String

    End Interface

End Namespace
