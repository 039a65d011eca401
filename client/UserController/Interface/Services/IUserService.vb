Imports TALMEBEX.UserController.Interface.BusinessEntities

Namespace UserController.Interface.Services

    ''' <summary>Staff users.</summary>
    Public Interface IUserService

        ''' <summary>The staff user with that staff person id; an empty user (UserID "") when there is none.</summary>
        Function GetUserNameByStaffPersonID(ByVal id As Guid) As cUser

    End Interface

End Namespace
