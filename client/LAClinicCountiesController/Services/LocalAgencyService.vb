Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.Services.SystemAdministration

Namespace LAClinicCountiesController.Services

    ''' <summary>Reads clinics from the system administration server.</summary>
    Public Class LocalAgencyService
        Implements ILocalAgencyService

        Public Function GetClinicIDLAIDClinicName(ByVal clinicID As Guid) As String Implements ILocalAgencyService.GetClinicIDLAIDClinicName
            ' Each call asks the server again; nothing is cached here.
            Dim clinic As XElement = SystemAdminServer.GetClinic(clinicID)
            ' An unknown clinic gives an empty string, not Nothing.
            If clinic Is Nothing Then Return String.Empty
            ' Example: LAIdCd "07", ClinicIdCd "012" and ClinicName "Northside WIC Clinic" give
            ' "07/012 Northside WIC Clinic".
            Return CStr(clinic.Attribute("LAIdCd")) & "/" & CStr(clinic.Attribute("ClinicIdCd")) & " " & CStr(clinic.Attribute("ClinicName"))
        End Function

    End Class

End Namespace
