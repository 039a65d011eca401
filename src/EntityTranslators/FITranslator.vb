Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.VendorManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities

Namespace EntityTranslators

''' <summary>
''' Maps one FI of the vendor management data set. Its vendor rows and its participant are
''' translated through the service, which uses the registered FIVendorInfoTranslator and
''' FIParticipantInfoTranslator.
''' </summary>
Public Class FITranslator
    Inherits Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cFIDatasetFI, FIDatasetFI)

#Region " Constructor Methods "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Overriden Methods "

    ''' <summary>
    ''' Copies isNew and isChanged along with the fields. A missing vendor list or participant
    ''' stays Nothing.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFIDatasetFI) As FIDatasetFI
        Dim retVal As New FIDatasetFI
        retVal.isNew = value.isNew
        retVal.isChanged = value.isChanged
        retVal.ID = value.ID
        retVal.FI_Nr = value.FI_Nr
        If value.cFIVendorInfoList IsNot Nothing Then
            retVal.FIVendorInfoList = service.Translate(Of FIVendorInfo())(value.cFIVendorInfoList.ToArray())
        End If
        If value.cFIParticipantInfo IsNot Nothing Then
            retVal.FIParticipantInfo = service.Translate(Of FIParticipantInfo)(value.cFIParticipantInfo)
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Records the FI's own fields in OriginalValues. A missing vendor list stays Nothing (the FI
    ''' Detail popup tests for it), as does a missing participant.
    ''' </summary>
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FIDatasetFI) As cFIDatasetFI
        Dim retVal As New cFIDatasetFI
        retVal.OriginalValues.Clear()

        retVal.ID = value.ID
        retVal.OriginalValues.Add("ID", value.ID)
        retVal.FI_Nr = value.FI_Nr
        retVal.OriginalValues.Add("FI_Nr", value.FI_Nr)

        If value.FIVendorInfoList IsNot Nothing Then
            retVal.cFIVendorInfoList = New ClientList(Of cFIVendorInfo)(service.Translate(Of cFIVendorInfo())(value.FIVendorInfoList))
        End If
        If value.FIParticipantInfo IsNot Nothing Then
            retVal.cFIParticipantInfo = service.Translate(Of cFIParticipantInfo)(value.FIParticipantInfo)
        End If

        Return retVal
    End Function

#End Region

End Class

End Namespace
