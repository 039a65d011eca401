Namespace Infrastructure.Control

    ''' <summary>
    ''' The kind of input an entry control accepts.
    ''' </summary>
    Public Enum AcceptedType As Integer
        ''' <summary>The control's usual input.</summary>
        [Default] = 0
        ''' <summary>No restriction on input.</summary>
        Anything = 1
        ''' <summary>No input kind set.</summary>
        None = 2
        ''' <summary>Every entry of a list.</summary>
        All = 3
    End Enum

End Namespace
