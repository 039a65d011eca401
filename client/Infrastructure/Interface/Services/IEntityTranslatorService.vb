Namespace Infrastructure.Interface.Services

    ''' <summary>
    ''' Keeps the registered entity translators and translates objects with them.
    ''' </summary>
    Public Interface IEntityTranslatorService

        ''' <summary>Adds a translator.</summary>
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)

        ''' <summary>
        ''' Translates source into TTarget with the registered translator for the pair of types (either
        ''' direction). Arrays and lists are translated item by item into an array of the target's
        ''' element type. Nothing gives Nothing.
        ''' </summary>
        Function Translate(Of TTarget)(ByVal source As Object) As TTarget

    End Interface

End Namespace
