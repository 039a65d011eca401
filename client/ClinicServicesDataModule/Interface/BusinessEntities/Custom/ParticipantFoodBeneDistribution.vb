Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities.Custom

    ''' <summary>
    ''' Running totals of the containers given out, per participant, first-use month and container.
    ''' </summary>
    Public Class ParticipantFoodBeneDistribution

        Private ReadOnly _items As New ClientList(Of ParticipantFoodBeneDistributionItem)

        Public ReadOnly Property Items As ClientList(Of ParticipantFoodBeneDistributionItem)
            Get
                Return _items
            End Get
        End Property

        ''' <summary>Adds qty to the total of that participant, month and container.</summary>
        Public Sub AddDistributedQty(ByVal partID As Guid, ByVal year As Integer, ByVal month As Integer, ByVal containerID As Guid, ByVal qty As Short)
            For Each item As ParticipantFoodBeneDistributionItem In _items
                If item.PartID = partID AndAlso item.FirstYearToUse = year AndAlso item.FirstMonthToUse = month AndAlso item.ContainerID = containerID Then
                    item.DistributedQty += qty
                    Return
                End If
            Next
            Dim newItem As New ParticipantFoodBeneDistributionItem
            newItem.PartID = partID
            newItem.FirstYearToUse = year
            newItem.FirstMonthToUse = month
            newItem.ContainerID = containerID
            newItem.DistributedQty = qty
            _items.Add(newItem)
        End Sub

    End Class

    ''' <summary>The containers of one kind given to a participant for one first-use month.</summary>
    Public Class ParticipantFoodBeneDistributionItem

        Public Property PartID As Guid
        Public Property FirstYearToUse As Integer
        Public Property FirstMonthToUse As Integer
        Public Property ContainerID As Guid
        Public Property DistributedQty As Integer

    End Class

End Namespace
