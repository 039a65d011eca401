Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.SystemAdministration

Namespace LoginController.Services

    ''' <summary>
    ''' Signs a staff user in (no password) and answers for the signed-in user. The state is shared
    ''' by every instance, so a LoginService made with New sees the same user as the registered one.
    ''' </summary>
    Public Class LoginService
        Implements ILoginService

        Private Shared _stfpID As Guid
        Private Shared _sessionID As Guid
        Private Shared _userApplicationSettings As New cUserApplicationSettings()
        Private Shared _unitAccess As New Dictionary(Of String, UnitAccess)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Signs in the staff user with that user id: loads the staff person, the security rights and
        ''' the application settings, and starts a new session.
        ''' </summary>
        Public Sub SignIn(ByVal userID As String)
            Dim user As XElement = SystemAdminServer.GetStaffUser(userID)
            If user Is Nothing Then Throw New ArgumentException("No staff user '" & userID & "'.", NameOf(userID))
            Dim stfpID As New Guid(CStr(user.Attribute("Stfp_ID")))

            Dim rights As New Dictionary(Of String, UnitAccess)(StringComparer.OrdinalIgnoreCase)
            For Each row As XElement In SystemAdminServer.GetSecurityRights(stfpID)
                rights(CStr(row.Attribute("UnitName"))) = XmlEntityMapper.Read(Of UnitAccess)(row)
            Next
            Dim settings As New cUserApplicationSettings()
            Dim settingsRow As XElement = SystemAdminServer.GetUserApplicationSettings(stfpID)
            If settingsRow IsNot Nothing Then XmlEntityMapper.Fill(settings, settingsRow)

            _stfpID = stfpID
            _unitAccess = rights
            _userApplicationSettings = settings
            _sessionID = Guid.NewGuid()
        End Sub

        Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
            Return _stfpID
        End Function

        Public Function GetSessionID() As Guid Implements ILoginService.GetSessionID
            Return _sessionID
        End Function

        ''' <summary>First and last name of every staff user.</summary>
        Public Function GetUserNames() As Dictionary(Of Guid, String) Implements ILoginService.GetUserNames
            Dim names As New Dictionary(Of Guid, String)
            For Each row As XElement In SystemAdminServer.GetStaffUsers()
                names(New Guid(CStr(row.Attribute("Stfp_ID")))) = (CStr(row.Attribute("FirstName")) & " " & CStr(row.Attribute("LastName"))).Trim()
            Next
            Return names
        End Function

        Public Function GetUserApplicationSetting() As cUserApplicationSettings Implements ILoginService.GetUserApplicationSetting
            Return _userApplicationSettings
        End Function

        Public Function GetUnitAccess(ByVal unitName As String) As IUnitAccess Implements ILoginService.GetUnitAccess
            Dim access As UnitAccess = Nothing
            _unitAccess.TryGetValue(unitName, access)
            Return access
        End Function

    End Class

    ''' <summary>A staff user's rights on one security unit.</summary>
    Public Class UnitAccess
        Implements IUnitAccess

        Public Property CanAdd As Boolean Implements IUnitAccess.CanAdd
        Public Property CanEdit As Boolean Implements IUnitAccess.CanEdit
        Public Property CanDelete As Boolean Implements IUnitAccess.CanDelete
        Public Property CanExecute As Boolean Implements IUnitAccess.CanExecute
    End Class

End Namespace
