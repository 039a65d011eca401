Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' A food line of a standard food package: which FI of the package (FISeqNr) carries how many
    ''' of which container, in which months.
    ''' </summary>
    Public Class cFIFoodItem

        Public Sub New()
        End Sub

        ''' <summary>Copies a package food line with another FI sequence number and quantity.</summary>
        Public Sub New(ByVal source As cFIFoodItem, ByVal seqNr As Byte, ByVal qty As Short)
            SFI_ID = source.SFI_ID
            SRx_ID = source.SRx_ID
            FISeqNr = seqNr
            CategoryNr = source.CategoryNr
            SubcategoryNr = source.SubcategoryNr
            FoodCategoryID = source.FoodCategoryID
            ContainerID = source.ContainerID
            FIDc = source.FIDc
            OddEvenCd = source.OddEvenCd
            ItemQt = qty
            MedDocID = source.MedDocID
            DirectShipIn = source.DirectShipIn
        End Sub

        ''' <summary>The standard FI (of the package) the line is printed on.</summary>
        Public Property SFI_ID As Guid

        ''' <summary>The standard package (full, 1/3 or 2/3) the line belongs to.</summary>
        Public Property SRx_ID As Guid

        ''' <summary>The FI of the package the line is printed on, from 1.</summary>
        Public Property FISeqNr As Byte

        Public Property CategoryNr As Integer

        Public Property SubcategoryNr As Integer

        Public Property FoodCategoryID As Guid

        Public Property ContainerID As Guid

        ''' <summary>The container text printed on the FI.</summary>
        Public Property FIDc As String

        ''' <summary>"odd" or "even": given only in months of that parity; blank: every month.</summary>
        Public Property OddEvenCd As String

        ''' <summary>Number of containers.</summary>
        Public Property ItemQt As Short

        ''' <summary>The medical document that prescribed the food (Guid.Empty when none).</summary>
        Public Property MedDocID As Guid

        ''' <summary>True when the food is shipped directly instead of printed.</summary>
        Public Property DirectShipIn As Boolean

    End Class

End Namespace
