Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.VendorManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities

Namespace EntityTranslators

''' <summary>
''' Maps the vendor management FI data set. Its FI list is translated item by item through the
''' service, which uses the registered FITranslator.
''' </summary>
Public Class FIDatasetTranslator
    Inherits Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cFIDatasetEntity, FIDatasetEntity)

#Region " Constructor Methods "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Overriden Methods "

    ''' <summary>
    ''' An empty or missing client list is sent as an empty array.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFIDatasetEntity) As FIDatasetEntity
        Dim retVal As New FIDatasetEntity
        If value.cFIList Is Nothing Then
            retVal.FIList = New FIDatasetFI() {}
        Else
            retVal.FIList = service.Translate(Of FIDatasetFI())(value.cFIList.ToArray())
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' A missing service list gives an empty client list, so cFIList is never Nothing.
    ''' </summary>
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As FIDatasetEntity) As cFIDatasetEntity
        Dim retVal As New cFIDatasetEntity
        If value.FIList IsNot Nothing Then
            retVal.cFIList = New ClientList(Of cFIDatasetFI)(service.Translate(Of cFIDatasetFI())(value.FIList))
        End If
        Return retVal
    End Function

#End Region

End Class

End Namespace
