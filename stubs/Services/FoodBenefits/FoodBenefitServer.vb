' Stand-in for the program's food benefits web service (server side): clinic appointment status.
Namespace TALMEBEX.Services.FoodBenefits

    ''' <summary>Answers food benefit requests from the data file.</summary>
    Public NotInheritable Class FoodBenefitServer

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Marks the family's appointments of that day as completed ("C") and saves; False when the
        ''' family has no appointment that day.
        ''' </summary>
        Public Shared Function CompleteAppointments(ByVal familyID As Guid, ByVal day As Date) As Boolean
            Dim id As String = familyID.ToString()
            SyncLock DataServer.Root
                Dim rows = DataServer.Table("Appointments").Where(
                    Function(r) String.Equals(CStr(r.Attribute("BFam_ID")), id, StringComparison.OrdinalIgnoreCase) AndAlso
                                CDate(r.Attribute("AppointmentDt")).Date = day.Date).ToList()
                If rows.Count = 0 Then Return False
                For Each row As XElement In rows
                    row.SetAttributeValue("StatusCd", "C")
                Next
                DataServer.Save()
                Return True
            End SyncLock
        End Function

    End Class

End Namespace
