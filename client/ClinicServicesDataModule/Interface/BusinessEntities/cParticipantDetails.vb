Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>A participant's latest application for the program.</summary>
    Public Class cApplication

        ''' <summary>"P" pre-certified (provisional), "V" verification of certification (transfer), "R" regular.</summary>
        Public Property ApplicationTypeCd As String

        ''' <summary>For a transfer: the last day of the benefits issued by the other agency.</summary>
        Public Property VOCBenefitEndDtDate As Date?

    End Class

    ''' <summary>A participant's current category.</summary>
    Public Class cParticipantType

        ''' <summary>"I" infant, "C" child, "P" pregnant, "B" breastfeeding, "N" postpartum.</summary>
        Public Property ParticipantTypeCD As String

    End Class

    ''' <summary>A nutrition interview recorded for a participant.</summary>
    Public Class cInterview

        Public Property RecordedDt As Date

    End Class

    ''' <summary>The clinic the family is served by.</summary>
    Public Class cFamilyClinic

        Public Property Cln_ID As Guid

    End Class

    ''' <summary>A person the family allows to pick up and sign for its benefits.</summary>
    Public Class cProxy

        Public Property ID As Guid
        Public Property FirstName As String
        Public Property LastName As String

    End Class

End Namespace
