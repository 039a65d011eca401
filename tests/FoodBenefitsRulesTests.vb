Imports Xunit
Imports TALMEBEX.FoodBenefitsFI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports FINode = TALMEBEX.Infrastructure.Control.WICFoodBenefitTreeview.TreeNode

''' <summary>
''' The rules the Food Benefits view's new FIs and screen checks rest on, each seen through the view
''' opened on the data file's families (changed where a case needs it).
''' </summary>
Public Class FoodBenefitsRulesTests

    ''' <summary>
    ''' Each case expects the distinct first..last use periods of the participant's new FIs in
    ''' first-use order; the unchanged family 1001 gives Mateo three calendar-month periods.
    ''' </summary>
    <Theory>
    <InlineData(1001, "", "Mateo", "2027-01-01..2027-01-31 2027-02-01..2027-02-28 2027-03-01..2027-03-31")>
    <InlineData(1001, "certification ends", "Maria", "2027-01-01..2027-01-31 2027-02-01..2027-02-28")>
    <InlineData(1001, "FI without package", "Mateo", "2027-01-01..2027-01-31 2027-03-01..2027-03-31")>
    <InlineData(1002, "rolling cycle, day 31", "Ana", "2026-12-15..2026-12-27")>
    <InlineData(1001, "rolling cycle, day 31", "Mateo", "2027-01-28..2027-02-27 2027-02-28..2027-03-27")>
    Public Sub PeriodsAndUseDates(family As Integer, change As String, participant As String, periods As String)
        ' Edit returns Nothing for the empty change, so the baseline case opens the data file as
        ' it is.
        Using run As New ProgramRun(family, editData:=Edit(change))
            run.Main.OpenFoodBenefits()
            ' Distinct collapses the several FIs of one period into one entry; Issued has already
            ' sorted them by first use date.
            Assert.Equal(periods, String.Join(" ", Issued(run, participant).Select(Function(f) f.FirstUseDtDate.Value.ToString("yyyy-MM-dd") & ".." &
                                                                                              f.LastUseDtDate.Value.ToString("yyyy-MM-dd")).Distinct()))
        End Using
    End Sub

    ''' <summary>A food line with no odd/even code is issued every month.</summary>
    <Fact>
    Public Sub EveryMonthFoodLinesReachEachNewFI()
        Using run As New ProgramRun(1001, editData:=Edit("eggs every month"))
            run.Main.OpenFoodBenefits()
            ' FISeqNr 1 picks one FI per period, so three periods give exactly three FIs.
            Dim firstFIs As List(Of cFI) = Issued(run, "Mateo").Where(Function(f) f.FISeqNr = 1).ToList()
            Assert.Equal(3, firstFIs.Count)
            ' Single requires exactly one egg line with quantity 1 in every period, which shows
            ' the removed second line does not return and no month is skipped.
            Assert.All(firstFIs, Sub(f) Assert.Equal(1, CInt(f.FoodItems.Single(Function(i) i.FIDescription = "Eggs, 1 dozen").ItemQuantity)))
        End Using
    End Sub

    ''' <summary>
    ''' The package share of the period a certification starts in (counted from today, December 15)
    ''' or out-of-state VOC benefits end in: more than 2/3 of it full, more than 1/3 two thirds, else
    ''' one third.
    ''' </summary>
    <Theory>
    <InlineData("Ana", "2026-12-10", "2026-12-15:2")>
    <InlineData("Ana", "2026-12-01", "2026-12-01:F")>
    <InlineData("Diego", "2027-01-05", "2027-01-01:F")>
    <InlineData("Diego", "2027-01-19", "2027-01-01:2")>
    <InlineData("Diego", "2027-01-25", "2027-01-01:1")>
    Public Sub ProrationChoice(participant As String, startOrEnd As String, proration As String)
        ' Ana's case edits her certification start date, Diego's his VOC benefit end date, both in
        ' family 1002.
        Dim change As Action(Of XElement) =
            Sub(d)
                If participant = "Ana" Then
                    d.Descendants("Participant").Single(Function(p) p.@ID = "b1002000-0000-0000-0000-000000000001").Element("Certification").@CertificationStartDt = startOrEnd
                Else
                    d.Descendants("Participant").Single(Function(p) p.@ID = "b1002000-0000-0000-0000-000000000002").Element("Application").@VOCBenefitEndDtDate = startOrEnd
                End If
            End Sub
        Using run As New ProgramRun(1002, editData:=change)
            run.Main.OpenFoodBenefits()
            ' Each case expects one first-use date with its proration code. Diego's codes fit
            ' counting from the VOC end day to the month's end: from day 19 that is 13 of 31 days,
            ' over 1/3 but not 2/3, giving 2; from day 25 only 7 days, giving 1.
            Assert.Equal(proration, String.Join(" ", Issued(run, participant).Select(Function(f) f.FirstUseDtDate.Value.ToString("yyyy-MM-dd") & ":" & f.ProrationCd).Distinct()))
        End Using
    End Sub

    ''' <summary>
    ''' A period whose package goes over a food rule's limit in force then, or whose new FIs would
    ''' (with what the month already has), gets no FIs and an alert; a limit of 0 is no limit.
    ''' </summary>
    <Theory>
    <InlineData("milk limit lowered from February", "Mateo", "2027-01", "Food Package 'Child 1-4 years' - The package gives 16 a month under food rule 'Milk', more than its limit of 12.")>
    <InlineData("package replaced in December", "Maria", "2027-01 2027-02 2027-03", "Maria Elena Garcia: Dry beans 1 lb or peanut butter 18 oz under food rule 'Legumes' is over the limit of 1.00 item(s) for ")>
    <InlineData("package replaced in December, FI 41004 on it", "Maria", "2027-01 2027-02 2027-03", "Maria Elena Garcia: Juice, 64 oz bottle under food rule 'Juice' is over the limit of 96.00 oz for ")>
    <InlineData("juice without limit", "Mateo", "2027-01 2027-02 2027-03", "")>
    Public Sub FoodRuleLimits(change As String, participant As String, months As String, alert As String)
        ' A month missing from the expected list is a period that got no FIs; the first case keeps
        ' only the first month, because the lowered limit of 12 is in force from the second month
        ' and the package gives 16.
        Using run As New ProgramRun(1001, editData:=Edit(change))
            run.Main.OpenFoodBenefits()
            Assert.Equal(months, String.Join(" ", Issued(run, participant).Select(Function(f) f.FirstUseDtDate.Value.ToString("yyyy-MM")).Distinct().OrderBy(Function(m) m)))
            ' An empty alert asserts that no food-rule alert is raised at all. The expected Maria
            ' alerts stop mid-sentence, so they are matched as parts of the alert text.
            If alert = "" Then Assert.DoesNotContain("food rule", FoodBenefitsSteps.Alerts(run)) Else Assert.Contains(alert, FoodBenefitsSteps.Alerts(run))
        End Using
    End Sub

    ''' <summary>
    ''' A package without profile fails verification and gets no new FI; one without its 1/3
    ''' package leaves that share's FIs without foods. Either way the view loads.
    ''' </summary>
    <Theory>
    <InlineData("PPro_ID", 0)>
    <InlineData("SRx1_ID", 9)>
    Public Sub APackageMissingAnIDStillLoads(missing As String, newFIs As Integer)
        ' Removes one ID from the ParticipantRX row whose package the verification message names
        ' as 'Child 1-4 years'.
        Using run As New ProgramRun(1001, editData:=Sub(d) d.Descendants("ParticipantRX").Single(Function(r) r.@ID = "c1001000-0000-0000-0000-000000000003").Attribute(missing).Remove())
            run.Main.OpenFoodBenefits()
            ' Without PPro_ID no FIs are issued; without SRx1_ID the nine new FIs are still
            ' issued.
            Assert.Equal(newFIs, Issued(run, "Mateo").Count)
            ' The expected message has two spaces before "did not verify" and a culture-formatted
            ' date, so both must stay exactly as the program writes them.
            Assert.Equal(missing = "PPro_ID", run.Messages.Any(Function(m) m.Contains("No FIs can be issued from a food package that did not verify.") AndAlso
                                                                      m.Contains("Child 1-4 years with an effective date of " & New Date(2025, 6, 5).ToShortDateString() & "  did not verify.")))
            Dim nodes As List(Of FINode) = FoodBenefitsSteps.FINodes(run.View(Of FoodBenefitsFIView)())
            ' FI 41025 keeps its food nodes in both cases, so only the 1/3 share's FI 41031 loses
            ' its foods.
            Assert.NotEmpty(nodes.Single(Function(n) n.Text = "FI # 41025").Nodes)
            Assert.Equal(missing = "SRx1_ID", nodes.Single(Function(n) n.Text = "FI # 41031").Nodes.Count = 0)
        End Using
    End Sub

    ''' <summary>Where proration is not allowed the New Issuance choice is hidden and asks for no reason.</summary>
    <Fact>
    Public Sub WithoutProrationNoOverrideReasonIsAsked()
        ' Sets the FI.ProrateAllowed parameter to "No" before the view opens.
        Using run As New ProgramRun(1001, editData:=Sub(d) d.Descendants("SystemParameter").Single(Function(p) p.@Name = "FI.ProrateAllowed").@CharacterValue = "No")
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Assert.False(view.grpNewIssuance.Visible)
            Assert.Empty(FoodBenefitsSteps.ScreenMessages(run))
            ' Messages are cleared so that the following empty check covers only what Print
            ' raises, which includes any prompt for a reason.
            run.Messages.Clear()
            view.btnPrint.PerformClick()
            Assert.Empty(run.Messages)
            ' Family 1001 prints 24 FIs without any override reason being asked.
            Assert.Equal(24, FoodBenefitsSteps.PrintedFIs(run, 1001).Count)
        End Using
    End Sub

    ''' <summary>The participant's new FIs in the view.</summary>
    Private Shared Function Issued(run As ProgramRun, participant As String) As List(Of cFI)
        ' Matches on first name only, so the participant's first name must be unique in the
        ' family; sorting by first use date gives callers their periods in order.
        Return FoodBenefitsSteps.NewFIs(run.View(Of FoodBenefitsFIView)()).Where(Function(f) f.ParticipantReference.FirstName = participant) _
            .OrderBy(Function(f) f.FirstUseDtDate).ToList()
    End Function

    ''' <summary>
    ''' Maps each case name to an edit of the data file; any other name, including the empty one,
    ''' returns Nothing.
    ''' </summary>
    Private Shared Function Edit(change As String) As Action(Of XElement)
        Select Case change
            Case "certification ends"
                ' Sets the end date of Maria's certification, the participant with this ID.
                Return Sub(d) d.Descendants("Participant").Single(Function(p) p.@ID = "b1001000-0000-0000-0000-000000000001") _
                           .Element("Certification").@CertificationEndDt = "2027-02-14"
            Case "FI without package"
                Return Sub(d)
                           ' FI 41033 is moved to the second month's use dates.
                           Dim fi As XElement = d.Descendants("FI").Single(Function(f) f.@FI_Nr = "41033")
                           fi.@FirstUseDt = "2027-02-01"
                           fi.@LastUseDt = "2027-02-28"
                       End Sub
            Case "rolling cycle, day 31"
                Return Sub(d)
                           ' Switches the issuance cycle to Rolling and sets every family's
                           ' floating day to 31.
                           d.Descendants("SystemParameter").Single(Function(p) p.@Name = "FI.FoodIssuanceCycle").@CharacterValue = "Rolling"
                           For Each family As XElement In d.Descendants("Family")
                               family.@FamilyFloatingDayToUse = "31"
                           Next
                       End Sub
            Case "eggs every month"
                Return Sub(d)
                           ' The egg rows with this SFI_ID in category 3; indexing assumes at
                           ' least two of them.
                           Dim eggs As List(Of XElement) = d.Element("PackageFoodItems").Elements() _
                               .Where(Function(i) i.@SFI_ID = "5f000000-0000-0000-0000-000000070001" AndAlso i.@CategoryNr = "3").ToList()
                           ' Clearing the first row's odd/even code makes it an every-month line,
                           ' and removing the second leaves it the only egg line.
                           eggs(0).@OddEvenCd = ""
                           eggs(1).Remove()
                       End Sub
            Case "milk limit lowered from February"
                Return Sub(d)
                           Dim limit As XElement = ChildLimit(d, "01")
                           limit.@EffectiveEndDt = "2027-01-31"
                           ' A copy keeps the original row's other values; the original then ends
                           ' with the first month, and the copy starts the next day, has no end
                           ' date and a limit of 12.
                           Dim lowered As New XElement(limit)
                           lowered.@EffectiveBegDt = "2027-02-01"
                           lowered.Attribute("EffectiveEndDt").Remove()
                           lowered.@MaxConstraintNr = "12"
                           limit.AddAfterSelf(lowered)
                       End Sub
            Case "package replaced in December"
                ' AddressOf turns the shared step into the Action(Of XElement) the run applies.
                Return AddressOf FoodBenefitsSteps.ReplaceMariasPackageInDecember
            Case "package replaced in December, FI 41004 on it"
                ' FIs 41005 and 41006 of December stay on the old package, so their sequences are reissued.
                Return Sub(d)
                           FoodBenefitsSteps.ReplaceMariasPackageInDecember(d)
                           ' After the shared replacement, FI 41004 is pointed at another
                           ' ParticipantRX row by its ID.
                           d.Descendants("FI").Single(Function(f) f.@FI_Nr = "41004").@PRX_ID = "c1001000-0000-0000-0000-000000000021"
                       End Sub
            Case "juice without limit"
                ' A limit of 0 counts as no limit, so all three months are issued with no alert.
                Return Sub(d) ChildLimit(d, "06").@MaxConstraintNr = "0"
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>The child (24-59 months) profile's limit of food rule NN.</summary>
    Private Shared Function ChildLimit(data As XElement, rule As String) As XElement
        ' The rule number is appended as the ID's last two characters, so it must be two digits;
        ' Single throws unless exactly one profile limit matches.
        Return data.Element("ProfileFoodRules").Elements().Single(Function(r) r.@PPro_ID = "50000000-0000-0000-0000-000000000007" AndAlso
                                                                        r.@FDR_ID = "40000000-0000-0000-0000-0000000000" & rule)
    End Function

End Class
