Namespace ForwardFacingIDController.Interface.Services

    ''' <summary>Hands out the numbers printed on FIs.</summary>
    Public Interface IForwardFacingIDService

        ''' <summary>Reserves count consecutive FI numbers and returns the first; 0 when none are available.</summary>
        Function GetFINumber(ByVal count As Integer) As Integer

    End Interface

End Namespace
