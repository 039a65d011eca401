Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.VendorManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities

Namespace EntityTranslators

''' <summary>
''' Maps the participant of a vendor management FI between cFIParticipantInfo and
''' FIParticipantInfo, field by field.
''' </summary>
Public Class FIParticipantInfoTranslator
    Inherits Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cFIParticipantInfo, FIParticipantInfo)

#Region " Constructor Methods "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Overriden Methods "

    ''' <summary>
    ''' Copies isNew and isChanged along with the fields.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFIParticipantInfo) As FIParticipantInfo
        Dim retVal As New FIParticipantInfo
        retVal.isNew = value.isNew
        retVal.isChanged = value.isChanged
        retVal.Part_ID = value.Part_ID
        retVal.PersonID = value.PersonID
        retVal.FirstName = value.FirstName
        retVal.LastName = value.LastName
        Return retVal
    End Function

    ''' <summary>
    ''' Each field is recorded in OriginalValues under its property name as it came from the
    ''' service.
    ''' </summary>
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FIParticipantInfo) As cFIParticipantInfo
        Dim retVal As New cFIParticipantInfo
        retVal.OriginalValues.Clear()

        retVal.Part_ID = value.Part_ID
        retVal.OriginalValues.Add("Part_ID", value.Part_ID)
        retVal.PersonID = value.PersonID
        retVal.OriginalValues.Add("PersonID", value.PersonID)
        retVal.FirstName = value.FirstName
        retVal.OriginalValues.Add("FirstName", value.FirstName)
        retVal.LastName = value.LastName
        retVal.OriginalValues.Add("LastName", value.LastName)

        Return retVal
    End Function

#End Region

End Class

End Namespace
