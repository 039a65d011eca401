Imports TALMEBEX.Services
Imports TALMEBEX.Services.SystemAdministration
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace SystemParameterController.Services

    ''' <summary>Reads system parameters from the system administration server.</summary>
    Public Class SystemParameterService
        Implements ISystemParameterService

        ''' <summary>
        ''' The interface promises Nothing for an unknown name, so a missing row returns Nothing
        ''' before the XML mapper is reached. Callers must test the result before they read any of
        ''' the three value properties.
        ''' </summary>
        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            Dim row As XElement = SystemAdminServer.GetSystemParameter(name)
            If row Is Nothing Then Return Nothing
            Return XmlEntityMapper.Read(Of cSystemParameter)(row)
        End Function

    End Class

End Namespace
