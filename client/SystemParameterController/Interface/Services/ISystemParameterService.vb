Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities

Namespace SystemParameterController.Interface.Services

    ''' <summary>The program's named settings.</summary>
    Public Interface ISystemParameterService

        ''' <summary>The parameter of that name, or Nothing when there is none.</summary>
        Function GetSystemParameter(ByVal name As String) As cSystemParameter

    End Interface

End Namespace
