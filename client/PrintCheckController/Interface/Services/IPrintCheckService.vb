Imports TALMEBEX.PrintCheckController.Interface.BusinessEntities

Namespace PrintCheckController.Interface.Services

    ''' <summary>Prints FIs (checks) on the workstation's MICR printer.</summary>
    Public Interface IPrintCheckService

        ''' <summary>The MICR printer chosen for this workstation; empty when none.</summary>
        Function GetPrinterName() As String

        ''' <summary>Prints one check per page. Returns 0 when done, else the number of the message to show.</summary>
        ''' <param name="micrLine">True prints the FI number line at the foot of each check.</param>
        Function PrintChecks(ByVal batch As cPrintedChecksEntity, ByVal micrLine As Boolean) As Integer

    End Interface

End Namespace
