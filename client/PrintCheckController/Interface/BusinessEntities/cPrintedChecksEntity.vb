Namespace PrintCheckController.Interface.BusinessEntities

    ''' <summary>The checks of one family sent to the printer together.</summary>
    Public Class cPrintedChecksEntity

        Public Sub New(ByVal familyCaseNumber As String)
            Me.FamilyCaseNumber = familyCaseNumber
        End Sub

        Public ReadOnly Property FamilyCaseNumber As String
        Public ReadOnly Property PrintedChecks As New List(Of cPrintedCheck)

    End Class

End Namespace
