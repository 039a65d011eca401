Imports TALMEBEX.Infrastructure.Interface.Services

Namespace Infrastructure.Library.EntityTranslators

    ''' <summary>
    ''' Base of the translators between one business entity type and one service object type, in both
    ''' directions.
    ''' </summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusiness, TService)
        Implements IEntityTranslator

        Public Sub New()
        End Sub

        ''' <summary>True for business to service and for service to business.</summary>
        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            Return (targetType Is GetType(TService) AndAlso GetType(TBusiness).IsAssignableFrom(sourceType)) OrElse _
                   (targetType Is GetType(TBusiness) AndAlso GetType(TService).IsAssignableFrom(sourceType))
        End Function

        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            If targetType Is GetType(TService) Then
                Return BusinessToService(service, DirectCast(source, TBusiness))
            End If
            If targetType Is GetType(TBusiness) Then
                Return ServiceToBusiness(service, DirectCast(source, TService))
            End If
            Throw New ArgumentException(String.Format("{0} does not translate to {1}.", Me.GetType().Name, targetType), "targetType")
        End Function

        ''' <summary>Creates the service object for a business entity.</summary>
        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusiness) As TService

        ''' <summary>Creates the business entity for a service object.</summary>
        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TService) As TBusiness

    End Class

End Namespace
