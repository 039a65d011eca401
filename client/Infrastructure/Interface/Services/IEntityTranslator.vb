Namespace Infrastructure.Interface.Services

    ''' <summary>
    ''' Translates objects between two types (a client business entity and a service object).
    ''' </summary>
    Public Interface IEntityTranslator

        ''' <summary>True when this translator turns an object of sourceType into targetType.</summary>
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean

        ''' <summary>Translates source into a new object of targetType.</summary>
        ''' <param name="service">The translator service, for translating contained objects.</param>
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object

    End Interface

End Namespace
