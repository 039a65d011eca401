' Maps vendor records in both directions between the client business object cFIVendorInfo and the
' service entity FIVendorInfo. The entity translator service uses this mapper once
' ModuleController registers it. BusinessToService copies the fields plus the isNew and isChanged
' flags outward. ServiceToBusiness copies the same fields back and records each one in
' OriginalValues, so later edits can be compared against what the service returned. The stfp id
' and the user-name dictionary can be supplied through the second constructor; when they are
' absent, the private helpers fetch them from a new LoginService.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.VendorManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities

Namespace EntityTranslators

Public Class FIVendorInfoTranslator
    Inherits Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cFIVendorInfo, FIVendorInfo)

#Region " Constructor Methods "
    Public Sub New()
        MyBase.New()


    End Sub



    ''' <summary>
    ''' Lets a caller preset the stfp id and a user-name cache so the helpers below can skip their
    ''' LoginService calls; passing Guid.Empty or Nothing keeps the lookup behavior.
    ''' </summary>
    Public Sub New(ByVal stfpId As Guid, ByVal users As System.Collections.Generic.Dictionary(Of Guid, String))
        MyBase.New()
        _stfpId = stfpId
        _users = users


    End Sub
#End Region

#Region " Private Variables "
    ''' <summary>
    ''' Stays Guid.Empty after the parameterless constructor, which GetStfpID treats as unset.
    ''' </summary>
    Private _stfpId As Guid
    ''' <summary>
    ''' Maps user id to display name; GetUserName fills it on its first call when it is Nothing and
    ''' reuses it afterwards.
    ''' </summary>
    Private _users As Dictionary(Of Guid, String)


#End Region

#Region " Public Methods "

    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns the preset stfp id, or the login service's id when none was set. Nothing for a Guid
    ''' is Guid.Empty, so both tests match the same unset value. The service result is not stored,
    ''' so each call with an unset id creates a new LoginService.
    ''' </summary>
    Private Function GetStfpID() As Guid

        Dim stfpId As Guid = Guid.Empty

        If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
            'get user from the login service
            Dim loginService As LoginController.Interface.Services.ILoginService
            loginService = New LoginController.Services.LoginService()
            stfpId = loginService.GetStfpID()
        Else
            'use stfp id provided by constructor overload
            stfpId = _stfpId
        End If

        Return stfpId
    End Function

    ''' <summary>
    ''' Returns String.Empty when the id is not in the dictionary or when the service returned no
    ''' dictionary at all.
    ''' </summary>
    Private Function GetUserName(ByVal id As Guid) As String
        Dim userName As String = String.Empty
        'if no users are cached - call controller to cache users
        If _users Is Nothing Then
            Dim _loginSvc As LoginController.Interface.Services.ILoginService = New LoginController.Services.LoginService
            _users = _loginSvc.GetUserNames()
        End If

        'if users are cached
        If Not _users Is Nothing AndAlso _users.ContainsKey(id) Then
            'retrieve user name 
            userName = _users(id)
        End If

        Return userName
    End Function


#End Region

#Region " Overriden Methods "

    ''' <summary>
    ''' Builds the outbound entity field by field. isNew and isChanged travel with the data here,
    ''' while ServiceToBusiness leaves them at the new object's defaults.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFIVendorInfo) As FIVendorInfo

        Dim retVal As New FIVendorInfo
        retVal.isNew = value.isNew
        retVal.isChanged = value.isChanged
        retVal.Vend_ID = value.Vend_ID
        retVal.FFVendorId = value.FFVendorId
        retVal.StoreName = value.StoreName
        retVal.VendorAchIn = value.VendorAchIn
        retVal.StreetAddrLine1 = value.StreetAddrLine1
        retVal.StreetAddrLine2 = value.StreetAddrLine2
        retVal.Location = value.Location
        retVal.Suite = value.Suite
        retVal.PoBox = value.PoBox
        retVal.City = value.City
        retVal.State = value.State
        retVal.ZipCode = value.ZipCode
        retVal.ZipPlus4 = value.ZipPlus4
        retVal.CountyNm = value.CountyNm
        retVal.PhoneNumber = value.PhoneNumber
        Return retVal

    End Function

    ''' <summary>
    ''' Builds the client object and records each incoming value in OriginalValues under the
    ''' matching property name, so any field added here needs both its assignment and its
    ''' OriginalValues entry.
    ''' </summary>
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FIVendorInfo) As cFIVendorInfo
        Dim retVal As New cFIVendorInfo
        ' Emptied first so the snapshot holds only the fifteen entries added below.
        retVal.OriginalValues.Clear()

        retVal.Vend_ID = value.Vend_ID
        retVal.OriginalValues.Add("Vend_ID", value.Vend_ID)
        retVal.FFVendorId = value.FFVendorId
        retVal.OriginalValues.Add("FFVendorId", value.FFVendorId)
        retVal.StoreName = value.StoreName
        retVal.OriginalValues.Add("StoreName", value.StoreName)
        retVal.VendorAchIn = value.VendorAchIn
        retVal.OriginalValues.Add("VendorAchIn", value.VendorAchIn)
        retVal.StreetAddrLine1 = value.StreetAddrLine1
        retVal.OriginalValues.Add("StreetAddrLine1", value.StreetAddrLine1)
        retVal.StreetAddrLine2 = value.StreetAddrLine2
        retVal.OriginalValues.Add("StreetAddrLine2", value.StreetAddrLine2)
        retVal.Location = value.Location
        retVal.OriginalValues.Add("Location", value.Location)
        retVal.Suite = value.Suite
        retVal.OriginalValues.Add("Suite", value.Suite)
        retVal.PoBox = value.PoBox
        retVal.OriginalValues.Add("PoBox", value.PoBox)
        retVal.City = value.City
        retVal.OriginalValues.Add("City", value.City)
        retVal.State = value.State
        retVal.OriginalValues.Add("State", value.State)
        retVal.ZipCode = value.ZipCode
        retVal.OriginalValues.Add("ZipCode", value.ZipCode)
        retVal.ZipPlus4 = value.ZipPlus4
        retVal.OriginalValues.Add("ZipPlus4", value.ZipPlus4)
        retVal.CountyNm = value.CountyNm
        retVal.OriginalValues.Add("CountyNm", value.CountyNm)
        retVal.PhoneNumber = value.PhoneNumber
        retVal.OriginalValues.Add("PhoneNumber", value.PhoneNumber)

        Return retVal
    End Function

#End Region

End Class

End Namespace
