Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace CodeController.Interface.BusinessEntities

    ''' <summary>The codes of one code table, as returned by ICodeService.GetCodeList.</summary>
    Public Class cCodeListEntity
        Public Property cCodeList As New ClientList(Of cCode)
    End Class

End Namespace
