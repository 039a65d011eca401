Imports TALMEBEX.Services
Imports TALMEBEX.Services.SystemAdministration
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.Services

Namespace UserController.Services

    ''' <summary>Reads staff users from the system administration server.</summary>
    Public Class UserService
        Implements IUserService

        Public Function GetUserNameByStaffPersonID(ByVal id As Guid) As cUser Implements IUserService.GetUserNameByStaffPersonID
            Dim row As XElement = SystemAdminServer.GetStaffUser(id)
            ' A missing staff user gives an empty cUser whose UserID is its initial empty string,
            ' so a caller can read UserID without a Nothing check. The parameter service returns
            ' Nothing instead.
            If row Is Nothing Then Return New cUser()
            Return XmlEntityMapper.Read(Of cUser)(row)
        End Function

    End Class

End Namespace
