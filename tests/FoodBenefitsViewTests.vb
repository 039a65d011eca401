Imports System.Reflection
Imports Xunit
Imports TALMEBEX.FoodBenefitsFI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports FINode = TALMEBEX.Infrastructure.Control.WICFoodBenefitTreeview.TreeNode

''' <summary>
''' The jobs of the Food Benefits view, each run from the shell's menu as a user runs it.
''' </summary>
Public Class FoodBenefitsViewTests

    ''' <param name="user">A staff user; "supervisor without entries" has no "FD Issue Benefits" or "FD Food Package" rights.</param>
    <Theory>
    <InlineData("supervisor", True, True, True)>
    <InlineData("supervisor without entries", True, False, True)>
    <InlineData("nutritionist", True, False, True)>
    <InlineData("clerk", False, False, False)>
    Public Sub TheViewOpensOnTheFamilyWithTheUsersRights(user As String, packagesChecked As Boolean, issueAllowed As Boolean, editAllowed As Boolean)
        ' The login is the first word of the case label, so "supervisor without entries" logs in
        ' as a supervisor whose data, through the editData callback, has lost its issue-benefits
        ' and food-package rights rows; for the other labels the callback changes nothing.
        Using run As New ProgramRun(1001, user.Split(" "c)(0), editData:=Sub(d)
                                                                             ' A rights row is removed only when its staff ID
                                                                             ' ends in "01" and its unit is one of the two names;
                                                                             ' with what is left, this case can still edit and
                                                                             ' still sees the package check, but cannot print,
                                                                             ' reprint or void.
                                                                             If user.EndsWith("without entries") Then d.Element("SecurityRights").Elements() _
                                                                                 .Where(Function(r) r.@Stfp_ID.EndsWith("01") AndAlso (r.@UnitName = "FD Issue Benefits" OrElse r.@UnitName = "FD Food Package")).Remove()
                                                                         End Sub)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()

            ' In the default issuance grouping the top nodes are periods, newest first: seven
            ' monthly periods, each text built by Period.
            Assert.Equal({Period(2027, 3), Period(2027, 2), Period(2027, 1), Period(2026, 12), Period(2026, 11), Period(2026, 10), Period(2026, 9)},
                         view.treFI.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            ' Under issuance grouping an FI node sits below its package node, which sits below the
            ' participant node, so Parent.Parent is the participant.
            Dim saved As FINode = FoodBenefitsSteps.Node(view, "FI # 41004")
            Assert.Equal({"Maria Elena Garcia", "Postpartum woman"}, {saved.Parent.Parent.Text, saved.Parent.Text})
            ' An FI node's children are its food lines, in the order the FI holds them.
            Assert.Equal({"4 Milk, gallon or 8 Soy beverage, half gallon", "1 Eggs, 1 dozen", "1 Breakfast cereal, 36 oz"},
                         saved.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            ' A saved FI is shown disabled and unticked, so it cannot join the print list.
            Assert.False(saved.Enabled OrElse saved.Checked)
            ' An FI without a package still gets a package-level node, labelled "No Converted
            ' Package", which keeps every FI at the same depth.
            Assert.Equal("No Converted Package", FoodBenefitsSteps.Node(view, "FI # 41033").Parent.Text)

            ' The added FIs are those the view created on opening: 24 of them, three months of
            ' eight each, as the next test checks.
            Dim added As List(Of FINode) = FoodBenefitsSteps.FINodes(view).Where(Function(n) CType(n.Value, cFI).isNew).ToList()
            Assert.Equal(24, added.Count)
            ' Without edit rights the new FIs are shown but not offered for printing.
            Assert.All(added, Sub(n) Assert.Equal(editAllowed, n.Enabled AndAlso n.Checked))
            ' The presenter's print list mirrors the ticks: all 24 FIs with edit rights, none
            ' without.
            Assert.Equal(If(editAllowed, 24, 0), FoodBenefitsSteps.Presenter(view).FIsToPrint.Count)

            ' The package-check message appears only for the cases passing True; it must name the
            ' child's package and its effective date in the current culture's short date form,
            ' with two spaces before "verified".
            Assert.Equal(packagesChecked, run.Messages.Any(Function(m) m.StartsWith("Food packages were created or checked") AndAlso
                                                            m.Contains("Child 1-4 years with an effective date of " & New Date(2025, 6, 5).ToShortDateString() & "  verified successfully")))
            ' Print, reprint and void follow the issue right, while the mailed controls follow the
            ' edit right; the supervisor without entries is the case where the two differ.
            Assert.Equal(issueAllowed, view.btnPrint.Enabled)
            Assert.Equal(issueAllowed, view.llblReprint.Enabled)
            Assert.Equal(issueAllowed, view.llblVoid.Enabled)
            Assert.Equal(editAllowed, view.llblUpdateMailed.Enabled)
            Assert.Equal(editAllowed, view.chkMailed.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Checks what the added FIs hold: their participants, sequence numbers, periods, proration and
    ''' food quantities.
    ''' </summary>
    <Fact>
    Public Sub NewFIsFollowTheFamilysCertificationsPackagesAndIssuanceCodes()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' NewFIs reads the FIs off the tree nodes, so it only sees the FIs the tree shows.
            Dim added As List(Of cFI) = FoodBenefitsSteps.NewFIs(view)

            ' Three periods (issuance code "3") after December, which is already issued; Lucas is over-age.
            For Each month As Integer In {1, 2, 3}
                Dim first As New Date(2027, month, 1)
                ' Selecting by first use date splits the 24 added FIs into months, and each month
                ' must hold the same set.
                Dim ofMonth As List(Of cFI) = added.Where(Function(f) f.FirstUseDtDate = first).ToList()
                ' The "name:sequence" keys are sorted as strings, so the expected list is in that
                ' order: three FIs each for two participants and two for the third.
                Assert.Equal({"Maria:1", "Maria:2", "Maria:3", "Mateo:1", "Mateo:2", "Mateo:3", "Sofia:1", "Sofia:2"},
                             ofMonth.Select(Function(f) f.ParticipantReference.FirstName & ":" & f.FISeqNr).OrderBy(Function(s) s))
                ' Each FI runs to the last day of its month (the first day plus one month, less
                ' one day), its dates equal their as-saved copies, and it has the full proration
                ' code "F".
                Assert.All(ofMonth, Sub(f)
                                        Assert.Equal(first.AddMonths(1).AddDays(-1), f.LastUseDtDate.Value)
                                        Assert.Equal(f.FirstUseDt, f.FirstUseDtAsSaved)
                                        Assert.Equal(f.LastUseDt, f.LastUseDtAsSaved)
                                        Assert.Equal("F", f.ProrationCd)
                                    End Sub)
                ' The child's juice line: one bottle in odd months, three in even months.
                Dim juice As Custom.FIFoodQty = ofMonth.Single(Function(f) f.ParticipantReference.FirstName = "Mateo" AndAlso f.FISeqNr = 2) _
                    .FoodItems.Single(Function(i) i.FIDescription = "Juice, 64 oz bottle")
                ' This is checked inside the loop, so each month's quantity must match on its own.
                Assert.Equal(If(month = 2, 3, 1), CInt(juice.ItemQuantity))
            Next
            ' Eight FIs in each of three months make the 24.
            Assert.Equal(24, added.Count)
            ' Alerts returns empty text while the panel is hidden, so this also proves the panel
            ' shows after opening.
            Assert.Contains("Sofia Garcia has no nutrition interview recorded today.", FoodBenefitsSteps.Alerts(run))
        End Using
    End Sub

    ''' <summary>
    ''' Checks regrouping, the expand-to-see combo and how ticks drive the print list.
    ''' </summary>
    <Fact>
    Public Sub TopLevelViewExpandToSeeAndTicksKeepThePrintListInStep()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' The list is read once and checked after each change, so every count below is on this
            ' same list object, which the presenter updates in place.
            Dim toPrint As ClientList(Of cFI) = FoodBenefitsSteps.Presenter(view).FIsToPrint

            ' Participant grouping puts participants at the top and periods under them, newest
            ' first.
            view.rdoParticipant.Checked = True
            Assert.Equal({"Maria Elena Garcia", "Mateo Garcia", "Sofia Garcia"}, view.treFI.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            Assert.Equal(Period(2027, 3), view.treFI.Nodes(0).Nodes(0).Text)
            ' Regrouping rebuilds the tree but keeps all 24 new FIs in the print list.
            Assert.Equal(24, toPrint.Count)

            ' Index 4 opens the tree down to the FI level: each FI's package is expanded and the
            ' FI itself stays collapsed, so its food lines stay hidden.
            view.cboExpandToSee.SelectedIndex = 4
            Dim fiNodes As List(Of FINode) = FoodBenefitsSteps.FINodes(view)
            Assert.All(fiNodes, Sub(n) Assert.True(n.Parent.IsExpanded AndAlso Not n.IsExpanded))
            ' Index 3 stops one level higher, so packages close while their parents stay open.
            view.cboExpandToSee.SelectedIndex = 3
            Assert.All(fiNodes, Sub(n) Assert.True(n.Parent.Parent.IsExpanded AndAlso Not n.Parent.IsExpanded))
            Assert.Null(view.treFI.SelectedNode)

            ' Only new FIs are ticked, so the first ticked node is a new FI.
            Dim first As FINode = fiNodes.First(Function(n) n.Checked)
            first.Checked = False
            ' One untick takes exactly that FI out, so 24 becomes 23, and ticking it again puts it
            ' back.
            Assert.Equal(23, toPrint.Count)
            Assert.DoesNotContain(CType(first.Value, cFI), toPrint)
            first.Checked = True
            Assert.Equal(24, toPrint.Count)
            For Each n As FINode In fiNodes.Where(Function(x) x.Checked)
                n.Checked = False
            Next
            ' With nothing ticked, the view posts message 10223 to the shell's message list at
            ' once, before any print.
            Assert.Empty(toPrint)
            Assert.Contains("10223 Select at least one FI for the family before printing.", FoodBenefitsSteps.ScreenMessages(run))

            ' Switching back to issuance grouping rebuilds the tree with every new FI ticked
            ' again, so the list returns to 24 even after all were unticked.
            view.rdoIssuance.Checked = True
            Assert.Equal(Period(2027, 3), view.treFI.Nodes(0).Text)
            Assert.Equal(24, toPrint.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Print refuses, and nothing is numbered or saved, for each reason the view checks. The checks show
    ''' their screen messages as the choices change; with none, the alerts come to the front.
    ''' </summary>
    <Theory>
    <InlineData(1001, "no printer", "No MICR printer is set for this workstation.", "")>
    <InlineData(1001, "mailed without reason", "Mailed Reason Code is required.", "9001 Mailed Reason is required.")>
    <InlineData(1002, "override without reason", "Proration Override Reason is required.", "9001 Override Reason is required.")>
    <InlineData(1001, "no FI ticked", "Select at least one FI for the family before printing.", "10223 Select at least one FI for the family before printing.")>
    Public Sub PrintRefuses(family As Integer, refusal As String, message As String, screenMessage As String)
        ' Only the "no printer" case runs without a printer name; every other case has one, so
        ' that a different check does the refusing.
        Using run As New ProgramRun(family, printer:=If(refusal = "no printer", "", "MICR"))
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' The alert panel is hidden first, so in the case with no screen message, finding it
            ' visible proves the view brought it back.
            FoodBenefitsSteps.AlertPanel(run).Visible = False
            Select Case refusal
                Case "no printer"
                    ' Ticking Mailed with a reason chosen leaves no screen message, so only the
                    ' missing printer can refuse.
                    view.chkMailed.Checked = True
                    ProgramRun.Choose(view.cboReason, 2)
                Case "mailed without reason"
                    view.chkMailed.Checked = True
                Case "override without reason"
                    ' Family 1002 opens with Mailed ticked by default, so unticking it removes the
                    ' mailed-reason message and leaves the override reason as the only one.
                    view.rdoOverrideProration.Checked = True
                    view.chkMailed.Checked = False
                Case "no FI ticked"
                    FoodBenefitsSteps.FINodes(view).ForEach(Sub(n) n.Checked = False)
            End Select
            ' Joining with "|" makes the comparison exact: one extra or one missing message fails
            ' the case.
            Assert.Equal(screenMessage, String.Join("|", FoodBenefitsSteps.ScreenMessages(run)))
            If screenMessage = "" Then Assert.True(FoodBenefitsSteps.AlertPanel(run).Visible)
            ' Clearing here means the count below holds only what the print click produced.
            run.Messages.Clear()

            view.btnPrint.PerformClick()

            ' Exactly one refusal, the new FI still carries its unnumbered "New FI 1" text, and no
            ' FI numbered 60000 or above was saved, so a refusal leaves nothing behind.
            Assert.Equal(1, run.Messages.Count)
            Assert.StartsWith(message, run.Messages(0))
            Assert.Contains("New FI 1", FoodBenefitsSteps.FINodes(view).Select(Function(n) n.Text))
            Assert.Empty(FoodBenefitsSteps.PrintedFIs(run, family))
        End Using
    End Sub

    ''' <summary>
    ''' The normal print of family 1001 with all 24 new FIs ticked.
    ''' </summary>
    <Fact>
    Public Sub PrintNumbersSavesPrintsAndSignsTheTickedFIs()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' The PDF list is taken before printing so that ChecksPrinted counts only the files
            ' this print adds.
            Dim before As List(Of String) = ProgramRun.PdfFiles()

            view.btnPrint.PerformClick()

            Dim saved As List(Of XElement) = FoodBenefitsSteps.PrintedFIs(run, 1001)
            ' The 24 FIs get the consecutive numbers 60000 to 60023; string ordering works here
            ' because every number has five digits.
            Assert.Equal(Enumerable.Range(60000, 24).Select(Function(n) n.ToString()), saved.Select(Function(f) f.@FI_Nr).OrderBy(Function(n) n))
            ' Each printed FI is saved as printed, not mailed, and with its food items.
            Assert.All(saved, Sub(f) Assert.True(CBool(f.@Printed) AndAlso Not CBool(f.@MailedIn) AndAlso f.Elements("FoodItem").Any()))
            Dim family As XElement = FoodBenefitsSteps.SavedFamily(run, 1001)
            ' The print adds its signature record last; its text holds the number range, and its
            ' no-signature reason is empty because nothing was mailed.
            Dim signature As XElement = family.Elements("SignatureImage").Last()
            Assert.Contains("60000-60023", signature.@UserText)
            Assert.Equal("", signature.@NoSignatureReasonCd)
            ' A print without mailing gives the family's appointment status "C"; the mailed test
            ' expects "S".
            Assert.Equal("C", FoodBenefitsSteps.Appointment(run, "f1001000-0000-0000-0000-000000000000").@StatusCd)
            Assert.True(ProgramRun.ChecksPrinted(before, 24))

            ' The tree is reloaded: the FIs are printed and no new FI is left to print.
            Assert.Contains("FI # 60000", FoodBenefitsSteps.FINodes(view).Select(Function(n) n.Text))
            ' After the reload no FI is new, so nothing is ticked and Print is disabled.
            Assert.DoesNotContain(FoodBenefitsSteps.FINodes(view), Function(n) CType(n.Value, cFI).isNew)
            Assert.False(view.btnPrint.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Family 1002 prints its FIs as mailed.
    ''' </summary>
    <Fact>
    Public Sub MailedFIsArePrintedWithTheirReasonAndNoSignature()
        Using run As New ProgramRun(1002)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' Every FI of the family is new: the tree opens at the FI level.
            Assert.Equal("4   ", view.cboExpandToSee.SelectedValue)
            ' Level 4 means each FI's package is open and the FI itself is closed.
            Assert.All(FoodBenefitsSteps.FINodes(view), Sub(n) Assert.True(n.Parent.IsExpanded AndAlso Not n.IsExpanded))
            ' A precertified participant's FIs are mailed by default; the reason is required.
            Assert.True(view.chkMailed.Checked)
            Assert.Contains("9001 Mailed Reason is required.", FoodBenefitsSteps.ScreenMessages(run))
            ' Index 1 of the reason combo is "ILL", the first offered code after the blank;
            ' choosing it clears the mailed-reason message.
            ProgramRun.Choose(view.cboReason, 1)
            Assert.Empty(FoodBenefitsSteps.ScreenMessages(run))

            view.btnPrint.PerformClick()

            Dim saved As List(Of XElement) = FoodBenefitsSteps.PrintedFIs(run, 1002)
            ' Four FIs are printed here, against six when the same family prints with its
            ' proration overridden.
            Assert.Equal(4, saved.Count)
            ' Each FI is saved as mailed, with the chosen reason code.
            Assert.All(saved, Sub(f) Assert.True(CBool(f.@MailedIn) AndAlso f.@CheckMailedRsnCd = "ILL"))
            ' The single signature record gets "MAIL" as its no-signature reason, and the
            ' appointment gets "S" rather than the "C" of an unmailed print.
            Assert.Equal("MAIL", FoodBenefitsSteps.SavedFamily(run, 1002).Elements("SignatureImage").Single().@NoSignatureReasonCd)
            Assert.Equal("S", FoodBenefitsSteps.Appointment(run, "f1002000-0000-0000-0000-000000000000").@StatusCd)
        End Using
    End Sub

    ''' <summary>
    ''' Ana Torres' certification starts within December: her FIs are prorated unless the user
    ''' overrides with a reason, which is stored on the FIs printed.
    ''' </summary>
    <Fact>
    Public Sub ProrateOrOverrideWithItsReason()
        Using run As New ProgramRun(1002)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' The new-issuance group shows and is enabled for this family, with Prorate chosen by
            ' default.
            Assert.True(view.grpNewIssuance.Visible AndAlso view.grpNewIssuance.Enabled AndAlso view.rdoProrate.Checked)
            ' Under Prorate, the participant whose certification starts late has two new FIs, both
            ' with proration code "2".
            Assert.Equal({"2", "2"}, FoodBenefitsSteps.NewFIs(view).Where(Function(f) f.ParticipantReference.FirstName = "Ana").Select(Function(f) f.ProrationCd))

            ' Override replaces them with three full FIs coded "F", so the number of new FIs
            ' changes with the choice.
            view.rdoOverrideProration.Checked = True
            Assert.Equal({"F", "F", "F"}, FoodBenefitsSteps.NewFIs(view).Where(Function(f) f.ParticipantReference.FirstName = "Ana").Select(Function(f) f.ProrationCd))
            ' Override enables its reason combo and posts message 9001 until a reason is chosen.
            Assert.True(view.cboOverrideReason.Enabled)
            Assert.Contains("9001 Override Reason is required.", FoodBenefitsSteps.ScreenMessages(run))

            ' A print refused for the missing override reason leaves the FIs as they were: printed
            ' after Mailed is unticked, they are not mailed.
            ProgramRun.Choose(view.cboReason, 1)
            ' The mailed reason is chosen first, so the refusal below comes from the missing
            ' override reason alone.
            view.btnPrint.PerformClick()
            Assert.StartsWith("Proration Override Reason is required.", run.Messages.Last())
            ' The refused print left the FIs new and printable, so unticking Mailed now makes them
            ' print unmailed.
            view.chkMailed.Checked = False
            ' Index 1 of the override reason combo is saved as "LATE", as the check on each
            ' non-voucher FI below shows.
            ProgramRun.Choose(view.cboOverrideReason, 1)
            Assert.Empty(FoodBenefitsSteps.ScreenMessages(run))
            view.btnPrint.PerformClick()

            Dim saved As List(Of XElement) = FoodBenefitsSteps.PrintedFIs(run, 1002)
            ' Six FIs print, all full and unmailed.
            Assert.Equal(6, saved.Count)
            Assert.All(saved, Sub(f) Assert.True(Not CBool(f.@MailedIn) AndAlso f.@ProrationCd = "F"))
            ' The reason goes on every FI but the cash-value vouchers.
            Assert.Equal({"LATE", "LATE", "LATE", "LATE", "", ""},
                         saved.OrderBy(Function(f) CBool(If(f.@CashValueVoucherIn, "False"))).Select(Function(f) If(f.@ProrationOverrideCd, "")))
            ' Without mailing, the signature record carries an empty no-signature reason.
            Assert.Equal("", FoodBenefitsSteps.SavedFamily(run, 1002).Elements("SignatureImage").Single().@NoSignatureReasonCd)
        End Using
    End Sub

    <Fact>
    Public Sub ProrateDisablesTheOverrideReason()
        Using run As New ProgramRun(1002)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            view.rdoOverrideProration.Checked = True
            ' Going back to Prorate after Override must undo all of it: the reason combo is
            ' disabled, its message is gone and the two prorated FIs are back.
            view.rdoProrate.Checked = True
            Assert.False(view.cboOverrideReason.Enabled)
            Assert.DoesNotContain("9001 Override Reason is required.", FoodBenefitsSteps.ScreenMessages(run))
            Assert.Equal({"2", "2"}, FoodBenefitsSteps.NewFIs(view).Where(Function(f) f.ParticipantReference.FirstName = "Ana").Select(Function(f) f.ProrationCd))
        End Using
    End Sub

    ''' <summary>
    ''' Maria's package is replaced from December 10 while her December FIs stand: the reissuance
    ''' choice shows, and Original needs its reason.
    ''' </summary>
    <Fact>
    Public Sub CurrentOrOriginalWithItsReason()
        ' The editData callback gives the participant a second, replacing package record, and that
        ' makes the view show the reissuance choice.
        Using run As New ProgramRun(1001, editData:=AddressOf FoodBenefitsSteps.ReplaceMariasPackageInDecember)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' Current is the default choice.
            Assert.True(view.grpReissuance.Visible AndAlso view.grpReissuance.Enabled AndAlso view.rdbCurrent.Checked)

            view.rdbOriginal.Checked = True
            ' Original enables its reason combo and posts message 9001 until a reason is chosen.
            Assert.True(view.cboOriginalReason.Enabled)
            Assert.Contains("9001 Original Reason is required.", FoodBenefitsSteps.ScreenMessages(run))
            ProgramRun.Choose(view.cboOriginalReason, 2)
            Assert.DoesNotContain("9001 Original Reason is required.", FoodBenefitsSteps.ScreenMessages(run))

            ' Returning to Current disables the combo and leaves no screen message at all.
            view.rdbCurrent.Checked = True
            Assert.False(view.cboOriginalReason.Enabled)
            Assert.Empty(FoodBenefitsSteps.ScreenMessages(run))
        End Using
    End Sub

#Region "Shell menu and base class"

    ''' <summary>
    ''' Saving from the shell menu while the view is open.
    ''' </summary>
    <Fact>
    Public Sub SaveSavesTheFamilyWithoutTheAddedFIsAndReloads()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' Mail status set in the Mail popup is saved only with the family.
            FoodBenefitsSteps.Service(run).BenefitFamily.AllParticipants.SelectMany(Function(p) p.cFIList).Single(Function(f) f.FI_Nr = "41004").MailedIn = True

            run.Main.SaveFamily()

            ' The mail flag, set directly on the loaded FI, reaches the saved file.
            Assert.True(CBool(FoodBenefitsSteps.SavedFIs(run, 1001).Single(Function(f) f.@FI_Nr = "41004").@MailedIn))
            ' No FI numbered under 10 is saved, so the added, unnumbered FIs stayed out of the
            ' save.
            Assert.Empty(FoodBenefitsSteps.SavedFIs(run, 1001).Where(Function(f) CInt(f.@FI_Nr) < 10))
            ' After the reload the tree shows the mailed status in the FI's text, and the view
            ' adds its 24 new FIs again, all ticked.
            Assert.Contains("FI # 41004 - Mailed", FoodBenefitsSteps.FINodes(view).Select(Function(n) n.Text))
            Assert.Equal(24, FoodBenefitsSteps.NewFIs(view).Count)
            Assert.Equal(24, FoodBenefitsSteps.Presenter(view).FIsToPrint.Count)
        End Using
    End Sub

    ''' <summary>
    ''' A print whose save fails.
    ''' </summary>
    <Fact>
    Public Sub AFailedSaveStopsThePrint()
        ' The FI number sequence hands out a number already in use, so the server refuses the save.
        Using run As New ProgramRun(1001, editData:=Sub(d) d.Element("FINumberSequence").Element("Sequence").@NextNr = "41001")
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()

            view.btnPrint.PerformClick()

            ' The server's refusal is shown as a message.
            Assert.Contains("FI number 41001 is already in use.", run.Messages)
            ' The failed save leaves no new signature record and no second FI 41001, so no part of
            ' the print was stored.
            Assert.Single(FoodBenefitsSteps.SavedFamily(run, 1001).Elements("SignatureImage"))
            Assert.Equal(1, FoodBenefitsSteps.SavedFIs(run, 1001).Count(Function(f) f.@FI_Nr = "41001"))
        End Using
    End Sub

    ''' <summary>
    ''' Refresh reloads the family from the server.
    ''' </summary>
    <Fact>
    Public Sub RefreshFamilyShowsTheFamilyAsTheServerHasIt()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' The server data is changed without the program knowing, so only a real reload can
            ' show the void.
            Global.TALMEBEX.Services.DataServer.Root.Descendants("FI").Single(Function(f) f.@FI_Nr = "41004").@VoidReasonCd = "D"
            run.Messages.Clear()

            run.Main.RefreshFamily()

            ' The refreshed tree shows the void with its code, the package check runs again, and
            ' the 24 new FIs are added and ticked again.
            Assert.Contains("FI # 41004 - Voided (D)", FoodBenefitsSteps.FINodes(view).Select(Function(n) n.Text))
            Assert.Contains(run.Messages, Function(m) m.StartsWith("Food packages were created or checked"))
            Assert.Equal(24, FoodBenefitsSteps.NewFIs(view).Count)
            Assert.Equal(24, FoodBenefitsSteps.Presenter(view).FIsToPrint.Count)
        End Using
    End Sub

    ''' <summary>
    ''' The shell menu item toggles whether the FIs of over-age and deceased members are shown.
    ''' </summary>
    <Fact>
    Public Sub ShowOverAgeAndDeceasedAddsTheirFIs()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' This is a function because the tree is rebuilt on each toggle and the node list must
            ' be read again; in issuance grouping, Parent.Parent is the participant.
            Dim lucasShown As Func(Of Boolean) = Function() FoodBenefitsSteps.FINodes(view).Any(Function(n) n.Parent.Parent.Text = "Lucas Garcia")
            Assert.False(lucasShown())

            run.Main.ShowOverAgeAndDeceased()
            Assert.True(lucasShown())
            ' Showing the over-age member adds only that member's saved FIs; the count of new FIs
            ' stays at 24.
            Assert.Contains("FI # 41043", FoodBenefitsSteps.FINodes(view).Select(Function(n) n.Text))
            Assert.Equal(24, FoodBenefitsSteps.NewFIs(view).Count)

            ' A second call toggles back and hides that member's FIs again.
            run.Main.ShowOverAgeAndDeceased()
            Assert.False(lucasShown())
        End Using
    End Sub

    ''' <summary>Closing the view, or leaving for another area, removes the added FIs and hides the alerts.</summary>
    <Theory>
    <InlineData("close view")>
    <InlineData("change area")>
    Public Sub LeavingTheViewRemovesTheAddedFIs(how As String)
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' The alert panel shows as soon as the view opens.
            Assert.True(FoodBenefitsSteps.AlertPanel(run).Visible)

            ' Opening FI history is the "change area" case: another view replaces this one.
            If how = "close view" Then run.Main.CloseView() Else run.Main.OpenFIHistory()

            ' Leaving takes every new FI out of the loaded family, hides the alerts and clears the
            ' view's extBase.
            Assert.DoesNotContain(FoodBenefitsSteps.Service(run).BenefitFamily.AllParticipants.SelectMany(Function(p) p.cFIList), Function(f) f.isNew)
            Assert.False(FoodBenefitsSteps.AlertPanel(run).Visible)
            Assert.Null(view.extBase)
            ' Only the area change leaves the FI history view active.
            Assert.Equal(how = "change area", TypeOf run.Main.Workspace.ActiveView Is FIHistoryView)
            ' The closed view's presenter no longer answers the shell.
            run.Main.SaveFamily()
            ' A save after leaving must not bring the new FIs back.
            Assert.DoesNotContain(FoodBenefitsSteps.Service(run).BenefitFamily.AllParticipants.SelectMany(Function(p) p.cFIList), Function(f) f.isNew)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheProgramRemovesTheAddedFIs()
        ' Closing the whole program also removes the new FIs from the loaded family.
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            run.Main.Close()
            Assert.DoesNotContain(FoodBenefitsSteps.Service(run).BenefitFamily.AllParticipants.SelectMany(Function(p) p.cFIList), Function(f) f.isNew)
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Builds a period's text as the tree shows it: the first of the month, " - ", then the last
    ''' day, found as the first of the next month less one day, both in the current culture's short
    ''' date form; for a non-leap February the last day comes out as the 28th.
    ''' </summary>
    Private Shared Function Period(year As Integer, month As Integer) As String
        Dim first As New Date(year, month, 1)
        Return first.ToShortDateString() & " - " & first.AddMonths(1).AddDays(-1).ToShortDateString()
    End Function

End Class

''' <summary>What the Food Benefits tests read from the view, the shell and the saved data.</summary>
Friend Module FoodBenefitsSteps

    ''' <summary>
    ''' Reads the view's private presenter field by reflection; if the field is renamed, GetField
    ''' returns Nothing and this call throws.
    ''' </summary>
    Public Function Presenter(view As FoodBenefitsFIView) As FoodBenefitsFIViewPresenter
        Return CType(GetType(FoodBenefitsFIView).GetField("_presenter", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), FoodBenefitsFIViewPresenter)
    End Function

    ''' <summary>
    ''' Category 4 is the FI level of the tree, so this lists every FI node under either grouping.
    ''' </summary>
    Public Function FINodes(view As FoodBenefitsFIView) As List(Of FINode)
        Return view.treFI.CategoricalNodes(4).Cast(Of FINode)().ToList()
    End Function

    ''' <summary>
    ''' Single throws when no node, or more than one, has the text, so a duplicated FI fails the
    ''' test.
    ''' </summary>
    Public Function Node(view As FoodBenefitsFIView, text As String) As FINode
        Return FINodes(view).Single(Function(n) n.Text = text)
    End Function

    ''' <summary>
    ''' Only FIs shown in the tree are returned; the FIs of hidden members are not.
    ''' </summary>
    Public Function NewFIs(view As FoodBenefitsFIView) As List(Of cFI)
        Return FINodes(view).Select(Function(n) CType(n.Value, cFI)).Where(Function(f) f.isNew).ToList()
    End Function

    Public Function Service(run As ProgramRun) As IClinicServicesDataModuleService
        Return run.Root.Services.Get(Of IClinicServicesDataModuleService)(True)
    End Function

    ''' <summary>
    ''' Searches the shell's whole control tree for the message list; if the control is missing, the
    ''' index throws.
    ''' </summary>
    Public Function ScreenMessages(run As ProgramRun) As List(Of String)
        Dim list As ListBox = CType(run.Main.Controls.Find("lstMessages", True)(0), ListBox)
        Return list.Items.Cast(Of Object)().Select(Function(m) m.ToString()).ToList()
    End Function

    Public Function AlertPanel(run As ProgramRun) As Control
        Return run.Main.Controls.Find("pnlAlerts", True)(0)
    End Function

    ''' <summary>The text of the alert panel while it shows.</summary>
    Public Function Alerts(run As ProgramRun) As String
        If Not AlertPanel(run).Visible Then Return String.Empty
        Return run.Main.Controls.Find("txtAlerts", True)(0).Text
    End Function

    ''' <summary>
    ''' Loads the working copy from file on each call, so it shows what was saved rather than what
    ''' the program holds in memory.
    ''' </summary>
    Public Function SavedFamily(run As ProgramRun, family As Integer) As XElement
        Return XDocument.Load(run.WorkingCopy).Root.Element("Families").Elements("Family").Single(Function(f) f.@FFFamilyID = family.ToString())
    End Function

    ''' <summary>
    ''' Descendants takes FIs at any depth under the family element.
    ''' </summary>
    Public Function SavedFIs(run As ProgramRun, family As Integer) As IEnumerable(Of XElement)
        Return SavedFamily(run, family).Descendants("FI")
    End Function

    ''' <summary>The saved FIs numbered by a print (the sequence starts at 60000).</summary>
    Public Function PrintedFIs(run As ProgramRun, family As Integer) As List(Of XElement)
        ' FI_Nr is parsed with CInt, so every saved FI must have a numeric number.
        Return SavedFIs(run, family).Where(Function(f) CInt(f.@FI_Nr) >= 60000).ToList()
    End Function

    ''' <summary>
    ''' The appointment is matched by family ID and one fixed appointment date; Single throws unless
    ''' exactly one record matches.
    ''' </summary>
    Public Function Appointment(run As ProgramRun, familyID As String) As XElement
        Return XDocument.Load(run.WorkingCopy).Root.Element("Appointments").Elements() _
            .Single(Function(a) a.@BFam_ID = familyID AndAlso CDate(a.@AppointmentDt) = New Date(2026, 12, 15))
    End Function

    ''' <summary>Maria Garcia gets a new package from December 10, 2026 (her December FIs are on the old one).</summary>
    Public Sub ReplaceMariasPackageInDecember(data As XElement)
        Dim package As XElement = data.Descendants("ParticipantRX").Single(Function(r) r.@ID = "c1001000-0000-0000-0000-000000000001")
        ' The XElement copy constructor copies the package with all its content, so the
        ' replacement has the same food lines.
        Dim replacement As New XElement(package)
        ' A new ID and a later begin date make it a second package; AddAfterSelf keeps the
        ' original, so the earlier FIs still refer to it.
        replacement.@ID = "c1001000-0000-0000-0000-000000000021"
        replacement.@EffectiveBegDt = "2026-12-10"
        package.AddAfterSelf(replacement)
    End Sub

End Module
