Namespace Infrastructure.Interface

    ''' <summary>
    ''' Permission level of the signed-in user for a security unit.
    ''' </summary>
    Public Enum Level As Integer
        UnAuthorized = 0
        Authorized = 1
    End Enum

End Namespace
