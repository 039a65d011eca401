Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace LoginController.Interface.Services

    ''' <summary>The signed-in staff user and session.</summary>
    Public Interface ILoginService

        ''' <summary>The signed-in staff person's id (Guid.Empty when nobody is signed in).</summary>
        Function GetStfpID() As Guid

        ''' <summary>The id of this sign-in session.</summary>
        Function GetSessionID() As Guid

        ''' <summary>Every staff user's name by staff person id.</summary>
        Function GetUserNames() As Dictionary(Of Guid, String)

        ''' <summary>The signed-in user's application settings.</summary>
        Function GetUserApplicationSetting() As cUserApplicationSettings

        ''' <summary>The signed-in user's rights on a security unit; Nothing when the user has no entry for it.</summary>
        Function GetUnitAccess(ByVal unitName As String) As IUnitAccess

    End Interface

End Namespace
