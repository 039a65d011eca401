Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>The end of a participant's certification before its end date, and its reinstatement.</summary>
    Public Class cCertificationTermination

        ''' <summary>The first day the participant is no longer certified.</summary>
        Public Property EffectiveDt As Date

        ''' <summary>The day the certification was reinstated, or Nothing.</summary>
        Public Property ReinstateDt As Date?

    End Class

End Namespace
