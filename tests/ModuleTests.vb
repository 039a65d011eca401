Imports Xunit
Imports TALMEBEX.FoodBenefitsFI

Public Class ModuleTests

    <Fact>
    Public Sub TheShellLoadsTheModuleAndOpensTheFoodBenefitsView()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Assert.True(view.treFI.Nodes.Count > 0)
            Assert.Contains(run.Messages, Function(m) m.Contains("verified"))
        End Using
    End Sub

End Class
