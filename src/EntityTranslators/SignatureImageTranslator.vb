Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities

Namespace EntityTranslators

''' <summary>
''' Maps signature images. CaptureDt is stored on the server as UTC and shown on screen in local
''' time.
''' </summary>
Public Class SignatureImageTranslator
    Inherits Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cSignatureImage, SignatureImage)

#Region " Constructor Methods "
    Public Sub New()
        MyBase.New()


    End Sub



    Public Sub New(ByVal stfpId As Guid, ByVal users As System.Collections.Generic.Dictionary(Of Guid, String))
        MyBase.New()
        _stfpId = stfpId
        _users = users


    End Sub
#End Region

#Region " Private Variables "
    Private _stfpId As Guid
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

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSignatureImage) As SignatureImage

        Dim retVal As New SignatureImage
        retVal.isNew = value.isNew
        retVal.isChanged = value.isChanged
        retVal.ID = value.ID
        retVal.BFam_ID = value.BFam_ID
        retVal.CapturedImage = value.CapturedImage
        retVal.SPP_ID = value.SPP_ID
        retVal.UserText = value.UserText
        retVal.NoSignatureReasonCd = value.NoSignatureReasonCd
        retVal.PersonType = value.PersonType


        ' Insert audit fields are filled here only for new rows. Existing rows send back the
        ' values they were loaded with.
        If value.isNew Then
            retVal.InsertStfpId = Me.GetStfpID()
        Else
            retVal.InsertStfpId = value.InsertStfpId
        End If

        If value.isNew Then
            ' InsertDt is stored in UTC. ServiceToBusiness keeps it as is and derives
            ' LocalInsertDt from it for display.
            retVal.InsertDt = DateTime.UtcNow
        Else
            retVal.InsertDt = value.InsertDt
        End If

        ' Compare the CaptureDt as saved in the database (with a time zone offset of zero; i.e., UTC) to the 
        ' current local CaptureDt save in the UI, converted back to zero time zone offset UTC equivalent.
        ' If the times are unchanged, then transfer the CaptureDt as saved back to the database.
        ' This solves a problem when a local time earlier than the CaptureDt time as saved in UTC 
        ' would potentially move one day earlier after conversion from local to UTC.
        ' If either the current CaptureDt or the CaptureDtAsSaved has a value and the value of the 
        ' current local CaptureDt is not equal to the value of the CaptureDt as saved in the database,
        ' then the value of the current local CaptureDt will be transferred to the database.
        If ((value.CaptureDt.HasValue = True) AndAlso (value.CaptureDtAsSaved.HasValue = True) AndAlso _
            (value.CaptureDt.Value.ToLocalTime = value.CaptureDtAsSaved.Value)) Then
            retVal.CaptureDt = value.CaptureDtAsSaved
        ElseIf (((value.CaptureDt.HasValue = True) OrElse (value.CaptureDtAsSaved.HasValue = True))) Then
            ' This branch also sends Nothing when a saved date was cleared on screen. When both
            ' values are empty, CaptureDt is left at its default.
            retVal.CaptureDt = value.CaptureDt
        End If

        Return retVal

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SignatureImage) As cSignatureImage
        Dim retVal As New cSignatureImage
        retVal.OriginalValues.Clear()

        retVal.ID = value.ID
        retVal.OriginalValues.Add("ID", value.ID)
        retVal.BFam_ID = value.BFam_ID
        retVal.OriginalValues.Add("BFam_ID", value.BFam_ID)
        retVal.CapturedImage = value.CapturedImage
        retVal.OriginalValues.Add("CapturedImage", value.CapturedImage)
        retVal.SPP_ID = value.SPP_ID
        retVal.OriginalValues.Add("SPP_ID", value.SPP_ID)
        retVal.UserText = value.UserText
        retVal.OriginalValues.Add("UserText", value.UserText)
        retVal.NoSignatureReasonCd = value.NoSignatureReasonCd
        retVal.OriginalValues.Add("NoSignatureReasonCd", value.NoSignatureReasonCd)
        retVal.PersonType = value.PersonType
        retVal.OriginalValues.Add("PersonType", value.PersonType)
        retVal.InsertStfpId = value.InsertStfpId
        retVal.OriginalValues.Add("InsertStfpId", value.InsertStfpId)
        retVal.InsertDt = value.InsertDt
        retVal.OriginalValues.Add("InsertDt", value.InsertDt)
        'CR02444 7/22/2011
        retVal.LocalInsertDt = value.InsertDt.ToLocalTime()
        ' Convert the CaptureDt value from the server (UTC time zone offset zero time) to a local time zone 
        ' offset when transferring the CaptureDt value into the business object. 
        If Not value.CaptureDt Is Nothing Then
            ' Converts to local time for display. For example, in a zone five hours behind UTC, a
            ' saved 02:00 UTC shows as 21:00 on the previous day.
            retVal.CaptureDt = value.CaptureDt.Value.ToLocalTime
            ' Keeps the server value unconverted for the comparison in BusinessToService.
            retVal.CaptureDtAsSaved = value.CaptureDt.Value
            ' Takes the date part of the local time shown in CaptureDt.
            retVal.CaptureDtDate = retVal.CaptureDt.Value.Date
        Else
            retVal.CaptureDt = value.CaptureDt
            retVal.CaptureDtAsSaved = value.CaptureDt
            retVal.CaptureDtDate = Nothing
        End If
        ' The original recorded here is the local time, not the value as saved.
        retVal.OriginalValues.Add("CaptureDt", retVal.CaptureDt)

        Return retVal
    End Function

#End Region

End Class

End Namespace
