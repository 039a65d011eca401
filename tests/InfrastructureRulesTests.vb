Imports System.Reflection
Imports Xunit
Imports TALMEBEX.FoodBenefitsFI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.Infrastructure.Library.UI
Imports Node = TALMEBEX.Infrastructure.Control.WICFoodBenefitTreeview.TreeNode

''' <summary>Steps the rules tests share: the view's presenter, tree nodes, a user's click on a check box.</summary>
Friend Module RulesSteps

    ''' <summary>
    ''' The same reflection read of the private presenter field as in the view tests.
    ''' </summary>
    Public Function PresenterOf(view As FoodBenefitsFIView) As FoodBenefitsFIViewPresenter
        Return DirectCast(GetType(FoodBenefitsFIView).GetField("_presenter", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), FoodBenefitsFIViewPresenter)
    End Function

    ''' <summary>
    ''' Categories run 1 period, 2 participant, 3 package, 4 FI and 5 food line, as the tree test
    ''' checks.
    ''' </summary>
    Public Function NodesOf(view As FoodBenefitsFIView, category As Integer) As List(Of Node)
        Return view.treFI.CategoricalNodes(category).Cast(Of Node)().ToList()
    End Function

    Public Function FamilyOf(run As ProgramRun) As cBenefitFamily
        Return run.Root.Services.Get(Of IClinicServicesDataModuleService)(True).BenefitFamily
    End Function

    ''' <summary>A left click on the node's check box, as the mouse gives it.</summary>
    Public Sub UserClicksCheckBox(tree As TreeView, node As TreeNode)
        ' EnsureVisible scrolls the node into view, so its Bounds lie inside the control, where a
        ' click can land.
        node.EnsureVisible()
        ' The check box's left edge comes from a non-public TreeView method looked up by name; if
        ' that name is absent, GetMethod returns Nothing and the Invoke throws.
        Dim left As Integer = CInt(GetType(TreeView).GetMethod("CheckBoxLeft", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {node}))
        ' OnMouseDown is raised at a point 5 pixels right of that edge and 2 below the node's top,
        ' inside the box, so the tree's own click handling runs instead of a direct set of
        ' Checked.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(tree, {New MouseEventArgs(MouseButtons.Left, 1, left + 5, node.Bounds.Top + 2, 0)})
    End Sub

End Module

''' <summary>
''' The infrastructure rules the Food Benefits jobs rest on, through the view as the program opens
''' it: the FI tree, its levels and check boxes, the code combos and the modal workspace.
''' </summary>
Public Class InfrastructureRulesTests

    ''' <summary>
    ''' Maria's FI 41003, without a last use date, has a period of its own; Maria, without a birth
    ''' date, comes last.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub TheTreeShowsEachCurrentFIOnceUnderItsPeriodParticipantAndPackage(byParticipant As Boolean)
        ' Removing one FI's last use date and the first family member's birth date tests how the
        ' tree groups and sorts when these are missing.
        Using run As New ProgramRun(editData:=Sub(d)
                                                  d.Descendants("FI").Single(Function(f) f.@FI_Nr = "41003").Attribute("LastUseDt").Remove()
                                                  d.Descendants("FamilyMember").First().Attribute("BirthDtDate").Remove()
                                              End Sub)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            If byParticipant Then
                view.rdoParticipant.Checked = True
                Assert.Equal({"Mateo Garcia", "Sofia Garcia", "Maria Elena Garcia"}, view.treFI.Nodes.Cast(Of Node)().Select(Function(n) n.Text))
            End If

            ' The top nodes are participants (category 2) under participant grouping and periods
            ' (category 1) otherwise.
            Assert.All(view.treFI.Nodes.Cast(Of Node)(), Sub(n) Assert.Equal(If(byParticipant, 2, 1), n.Category))
            Dim fiNodes As List(Of Node) = NodesOf(view, 4)
            For Each n As Node In fiNodes
                Dim fi As cFI = DirectCast(n.Value, cFI)
                Dim package As Node = DirectCast(n.Parent, Node)
                Dim upper As Node = DirectCast(package.Parent, Node)
                ' Each FI sits three levels deep: its package, then the two grouping levels, whose
                ' order swaps with the grouping.
                Dim top As Node = DirectCast(upper.Parent, Node)
                Dim period As Node = If(byParticipant, upper, top)
                Dim participant As Node = If(byParticipant, top, upper)
                Assert.Equal(New Integer() {3, 1, 2}, {package.Category, period.Category, participant.Category})
                Assert.Null(top.Parent)
                ' Each level's value must match the FI: the package node holds the FI's package
                ' ID, and the participant node holds its participant ID.
                Assert.Equal(fi.PRX_ID.Value, DirectCast(package.Value, FIFoodPkg).PackageID)
                Assert.Equal(fi.Part_ID.Value, DirectCast(participant.Value, FIParticipant).ID)
                ' For an FI without a last use date, GetValueOrDefault yields the default Date, so
                ' its period text differs from its siblings' and it gets a period of its own.
                Assert.Equal(fi.FirstUseDtDate.Value.ToShortDateString() & " - " & fi.LastUseDtDate.GetValueOrDefault().ToShortDateString(), period.Text)
                Assert.Equal(fi.FoodItems.Count, n.Nodes.Cast(Of Node)().Count(Function(c) c.Category = 5))
            Next

            ' Every FI of the current participants, new ones included, except those replaced by a
            ' reprint.
            Dim replaced As String() = {"41013", "41022", "41026"}
            ' The expected FIs are all those of the current participants, minus the three replaced
            ' by a reprint.
            Dim expected As List(Of cFI) = FamilyOf(run).CurrentParticipants.SelectMany(Function(p) p.cFIList).Where(Function(f) Not replaced.Contains(f.FI_Nr)).ToList()
            Assert.Contains(expected, Function(f) f.isNew)
            ' Both sides are ordered by ID, so only membership counts, and each FI must show
            ' exactly once.
            Assert.Equal(expected.OrderBy(Function(f) f.ID), fiNodes.Select(Function(n) DirectCast(n.Value, cFI)).OrderBy(Function(f) f.ID))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyNewFIsTakeAUsersTickAndNodesWithoutBoxTakeNone()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim toPrint As List(Of cFI) = PresenterOf(view).FIsToPrint
            Dim fiNodes As List(Of Node) = NodesOf(view, 4)
            Dim newNode As Node = fiNodes.First(Function(n) DirectCast(n.Value, cFI).isNew)
            Dim oldNode As Node = fiNodes.First(Function(n) Not DirectCast(n.Value, cFI).isNew)
            ' The print list holds the ticked FIs, in tree order.
            Assert.Equal(fiNodes.Where(Function(n) n.Checked).Select(Function(n) n.Value), toPrint.Cast(Of Object)())
            Assert.True(newNode.Enabled AndAlso newNode.Checked)
            Assert.False(oldNode.Enabled OrElse oldNode.Checked)
            Dim count As Integer = toPrint.Count

            ' A user click on a new FI unticks it and removes it from the list.
            UserClicksCheckBox(view.treFI, newNode)
            Assert.False(newNode.Checked)
            Assert.Equal(count - 1, toPrint.Count)

            ' A click on a saved FI's box changes nothing.
            UserClicksCheckBox(view.treFI, oldNode)
            Assert.False(oldNode.Checked)
            Assert.DoesNotContain(oldNode.Value, toPrint.Cast(Of Object)())

            Dim participantNode As Node = NodesOf(view, 2).First()
            ' Setting Checked in code on a participant node is undone, so nodes without a box
            ' never tick, and the list stays one down.
            participantNode.Checked = True
            Assert.False(participantNode.Checked)
            Assert.Equal(count - 1, toPrint.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ACodeComboOffersTheActiveCodesAndStillShowsAStoredInactiveOne()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()

            ' Items are read through their AssignedCd property by late binding; the blank first
            ' item stands for no choice.
            Dim offered As List(Of String) = view.cboReason.Items.Cast(Of Object)().Select(Function(c) CStr(CallByName(c, "AssignedCd", CallType.Get))).ToList()
            Assert.Equal({"", "ILL", "TRAN", "WTHR", "DISB"}, offered)
            ' Setting a code that is not offered still shows its description.
            view.cboReason.SelectedValue = "OLD"
            Assert.Equal("Clinic closed (old reason)", view.cboReason.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AModalDialogBlocksUntilItClosesAndRefusesAUserCloseWhileCanCloseIsFalse()
        Using run As New ProgramRun()
            Dim workspace As WindowWorkspace = DirectCast(run.Root.Workspaces("ModalWindows"), WindowWorkspace)
            Dim returned As Boolean = False
            Dim log As New List(Of String)
            ' The handler runs while the dialog shows: it logs whether ChangeMICRPrinter has
            ' returned, tries a user close, lets DoEvents process it, logs whether the form still
            ' shows, and if it does, clicks Save to close it.
            Dim userCloses As Action(Of ChangeMICRPrinterPopup) =
                Sub(p)
                    log.Add("shown, returned " & returned)
                    p.ParentForm.Close()
                    Application.DoEvents()
                    log.Add("open after a user close " & p.ParentForm.Visible)
                    If p.ParentForm.Visible Then p.btnSave.PerformClick()
                End Sub

            ' With CanClose False the user close is refused and the form stays open, so Save must
            ' end the dialog.
            workspace.CanClose = False
            run.OnDialog(userCloses)
            run.Main.ChangeMICRPrinter()
            ' This is set only after the first call returns, so "returned False" in the log shows
            ' the handler ran inside the blocked call.
            returned = True
            ' With CanClose True the user close ends the dialog, and Save is skipped.
            workspace.CanClose = True
            run.OnDialog(userCloses)
            run.Main.ChangeMICRPrinter()

            Assert.Equal({"shown, returned False", "open after a user close True", "shown, returned True", "open after a user close False"}, log)
            ' After both calls, no open form still hosts the popup.
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Controls.OfType(Of ChangeMICRPrinterPopup)().Any())
        End Using
    End Sub

End Class
