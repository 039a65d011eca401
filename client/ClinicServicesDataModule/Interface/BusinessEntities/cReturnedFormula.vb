Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>Formula containers a participant brought back, counted against the month they were issued for.</summary>
    Public Class cReturnedFormula

        ''' <summary>The first day to use of the FI the formula was issued on.</summary>
        Public Property FirstUseDt As Date

        ''' <summary>The product container returned.</summary>
        Public Property PCon_ID As Guid

        Public Property Quantity As Integer

    End Class

End Namespace
