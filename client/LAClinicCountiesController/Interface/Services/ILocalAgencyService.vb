Namespace LAClinicCountiesController.Interface.Services

    ''' <summary>Local agencies and their clinics.</summary>
    Public Interface ILocalAgencyService

        ''' <summary>The clinic as "LA ID/Clinic ID Clinic name" (e.g. "07/012 Northside WIC Clinic"); empty when unknown.</summary>
        Function GetClinicIDLAIDClinicName(ByVal clinicID As Guid) As String

    End Interface

End Namespace
