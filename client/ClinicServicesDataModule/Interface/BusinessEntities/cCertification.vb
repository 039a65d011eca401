Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>A certification period of a participant.</summary>
    Public Class cCertification

        Public Property CertificationStartDt As DateTimeOffset

        Public Property CertificationEndDt As DateTimeOffset

    End Class

End Namespace
