Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.SystemAdministration

Namespace CodeController.Services

    ''' <summary>Reads code tables from the system administration server.</summary>
    Public Class CodeService
        Implements ICodeService

        ''' <summary>
        ''' Each call asks the server again and maps every row to a new cCode. Callers may therefore
        ''' change Status on the returned codes without affecting later calls.
        ''' </summary>
        Public Function GetCodeList(ByVal codeTable As Integer, ByVal includeInactive As Boolean) As cCodeListEntity Implements ICodeService.GetCodeList
            Dim result As New cCodeListEntity()
            For Each row As XElement In SystemAdminServer.GetCodes(codeTable)
                Dim code As cCode = XmlEntityMapper.Read(Of cCode)(row)
                ' Status must equal "A" exactly to pass the filter. With includeInactive True
                ' every row is kept, in the order the server returns them.
                If includeInactive OrElse code.Status = "A" Then result.cCodeList.Add(code)
            Next
            Return result
        End Function

        Public Function GetCodeDescription(ByVal codeType As Integer, ByVal code As String) As String Implements ICodeService.GetCodeDescription
            ' A Nothing code returns empty before the server is called.
            If code Is Nothing Then Return String.Empty
            For Each row As XElement In SystemAdminServer.GetCodes(codeType)
                ' Both sides are trimmed so padded codes still match. The first matching row wins
                ' whatever its status, so inactive codes are described too.
                If CStr(row.Attribute("AssignedCd")).Trim() = code.Trim() Then Return CStr(row.Attribute("LongDc"))
            Next
            Return String.Empty
        End Function

    End Class

End Namespace
