Namespace Infrastructure.Interface

    ''' <summary>
    ''' The rights the signed-in user holds on one security unit (a view or a function).
    ''' </summary>
    Public Interface IUnitAccess

        ''' <summary>True when the user may add records in the unit.</summary>
        ReadOnly Property CanAdd() As Boolean

        ''' <summary>True when the user may change records in the unit.</summary>
        ReadOnly Property CanEdit() As Boolean

        ''' <summary>True when the user may delete records in the unit.</summary>
        ReadOnly Property CanDelete() As Boolean

        ''' <summary>True when the user may run the unit's function.</summary>
        ReadOnly Property CanExecute() As Boolean

    End Interface

End Namespace
