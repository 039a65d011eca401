Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities.Custom

    ''' <summary>A food package folder of the FI tree, holding the package's FIs.</summary>
    Public Class FIFoodPkg

        Private ReadOnly _packageFIs As New ClientList(Of cFI)

        Public Sub New(ByVal packageID As Guid, ByVal name As String)
            Me.PackageID = packageID
            Me.PackageName = name
        End Sub

        Public ReadOnly Property PackageID As Guid

        ''' <summary>The folder text.</summary>
        Public ReadOnly Property PackageName As String

        Public ReadOnly Property PackageFIs As ClientList(Of cFI)
            Get
                Return _packageFIs
            End Get
        End Property

    End Class

End Namespace
