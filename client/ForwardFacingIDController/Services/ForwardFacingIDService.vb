Imports TALMEBEX.ForwardFacingIDController.Interface.Services
Imports TALMEBEX.Services.SystemAdministration

Namespace ForwardFacingIDController.Services

    ''' <summary>Reserves FI numbers from the server's FI number sequence.</summary>
    Public Class ForwardFacingIDService
        Implements IForwardFacingIDService

        ''' <summary>
        ''' The count goes straight to the server, which makes the reservation. The returned first
        ''' number, including 0 when none are available, comes back unchanged.
        ''' </summary>
        Public Function GetFINumber(ByVal count As Integer) As Integer Implements IForwardFacingIDService.GetFINumber
            Return SystemAdminServer.ReserveFINumbers(count)
        End Function

    End Class

End Namespace
