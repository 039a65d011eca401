' Translates the signature capture data set between the client entity
' cSignatureCaptureDataSetEntity and the service entity SignatureCaptureDataSetEntity. The image
' lists are handed to the entity translator service, which routes each image to the translator
' registered for that pair, such as SignatureImageTranslator. On the way out, the session id comes
' from the constructor value or, when that is unset, from LoginService. On the way in, service
' messages are wrapped into a ClientList.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

Public Class SignatureCaptureDataSetTranslator
    Inherits Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cSignatureCaptureDataSetEntity, SignatureCaptureDataSetEntity)

#Region " Constructor Methods "
    Public Sub New()
        MyBase.New()


    End Sub



    ''' <summary>
    ''' Presets the session id sent with the data set, so GetSessionID needs no LoginService call.
    ''' </summary>
    Public Sub New(ByVal sessionId As Guid)
        MyBase.New()
        _sessionId = sessionId


    End Sub
#End Region

#Region " Private Variables "
    Private _sessionId As Guid

#End Region

#Region " Public Methods "

    Public Overridable Property SessionID() As Guid
        Get
            Return _sessionId
        End Get
        Set(ByVal value As Guid)
            _sessionId = value
        End Set
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns the preset session id, falling back to a new LoginService when it is Guid.Empty;
    ''' Nothing for a Guid equals Guid.Empty.
    ''' </summary>
    Private Function GetSessionID() As Guid

        Dim sessionId As Guid = Guid.Empty

        If _sessionId.Equals(Nothing) OrElse _sessionId.Equals(Guid.Empty) Then
            'get session id from the login service
            Dim loginService As LoginController.Interface.Services.ILoginService
            loginService = New LoginController.Services.LoginService()
            sessionId = loginService.GetSessionID()
        Else
            'use session id provided by constructor overload
            sessionId = _sessionId
        End If

        Return sessionId
    End Function

#End Region

#Region " Overriden Methods "

    ''' <summary>
    ''' Both client image lists must be non-Nothing because ToArray is called on them. Only the
    ''' session id and the two image lists are sent; service messages are not.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSignatureCaptureDataSetEntity) As SignatureCaptureDataSetEntity

        Return New SignatureCaptureDataSetEntity() With _
            {.SessionID = GetSessionID(), .SignatureImageList = service.Translate(Of SignatureImage())(value.cSignatureImageList.ToArray()), .SignatureImageDeletedList = service.Translate(Of SignatureImage())(value.cSignatureImageDeletedList.ToArray())}
    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SignatureCaptureDataSetEntity) As cSignatureCaptureDataSetEntity

        ' Service messages flow only from service to client.
        Dim retVal As New cSignatureCaptureDataSetEntity() With {.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)}


        ' Current and deleted images are translated into separate lists so their roles stay apart.
        retVal.cSignatureImageList = New ClientList(Of cSignatureImage)(service.Translate(Of cSignatureImage())(value.SignatureImageList))

        retVal.cSignatureImageDeletedList = New ClientList(Of cSignatureImage)(service.Translate(Of cSignatureImage())(value.SignatureImageDeletedList))


        Return retVal
    End Function

#End Region

End Class

End Namespace
