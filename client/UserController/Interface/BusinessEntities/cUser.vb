Namespace UserController.Interface.BusinessEntities

    ''' <summary>A staff user.</summary>
    Public Class cUser
        ''' <summary>The user's sign-in name.</summary>
        Public Property UserID As String = String.Empty
    End Class

End Namespace
