Imports System.IO
Imports Xunit
Imports TALMEBEX.FoodBenefitsFI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ForwardFacingIDController.Interface.Services
Imports TALMEBEX.PrintCheckController.Interface.BusinessEntities
Imports TALMEBEX.PrintCheckController.Interface.Services
Imports TALMEBEX.Services

''' <summary>
''' The data rules the Food Benefits jobs rest on: code lists and system parameters as the presenter
''' reads them, FI numbers, the family's save and load, and the check printer's output.
''' </summary>
Public Class DataRulesTests

    ''' <summary>
    ''' Each full list here differs from its active list only by the trailing OLD code, so the pair
    ''' of assertions checks that an inactive code stays in the full list and is dropped from the
    ''' active one.
    ''' </summary>
    <Fact>
    Public Sub ThePresenterListsEveryCodeAndOffersOnlyTheActiveOnes()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim presenter As FoodBenefitsFIViewPresenter = PresenterOf(run.View(Of FoodBenefitsFIView)())
            ' Joins each code's trimmed AssignedCd with commas, so padding in stored codes does
            ' not matter but order does: a list that comes back reordered fails the comparison.
            Dim codes As Func(Of IEnumerable(Of cCode), String) = Function(list) String.Join(",", list.Select(Function(c) c.AssignedCd.Trim()))

            Assert.Equal("ILL,TRAN,WTHR,DISB,OLD", codes(presenter.MailReasonCodes))
            Assert.Equal("ILL,TRAN,WTHR,DISB", codes(presenter.ActiveMailReasonCodes))
            Assert.Equal("LATE,CERR,TRAN,OTHR,OLD", codes(presenter.ProrationOverrideReasonCodes))
            Assert.Equal("LATE,CERR,TRAN,OTHR", codes(presenter.ActiveProrationOverrideReasonCodes))
            ' For FI levels and no-signature reasons only the active lists are checked.
            Assert.Equal("1,2,3,4,5", codes(presenter.ActiveFILevelToSeeCodes))
            Assert.Equal("MAIL,PADF,REFU", codes(presenter.ActiveNoSignatureReasonList))
        End Using
    End Sub

    ''' <param name="value">The parameter's stored value; Nothing removes the parameter.</param>
    ''' <param name="fi41001Shown">Whether FI 41001 (first used 2026-11-01) is in the tree.</param>
    <Theory>
    <InlineData("ClinicServices.NumberofDaysBeforeArchivingFIData", "30", "NumberofDaysBeforeArchivingFI", "30", False)>
    <InlineData("ClinicServices.NumberofDaysBeforeArchivingFIData", Nothing, "NumberofDaysBeforeArchivingFI", "0", True)>
    <InlineData("Food.InfantExtraOuncesFormulaNoBF", Nothing, "InfantExtraOuncesFormulaNoBF", "0", True)>
    <InlineData("FI.ProrateOverride", "maybe", "FIProrateOverride", "No", True)>
    <InlineData("FI.ProrateOverride", " YES ", "FIProrateOverride", " YES ", True)>
    <InlineData("FI.ProrateAllowed", Nothing, "FIProrateAllowed", "No", True)>
    Public Sub AParameterReadsAsStoredOrAsThePresentersDefault(name As String, value As String, [property] As String, expected As String, fi41001Shown As Boolean)
        ' The row is changed on the data server before the Food Benefits view opens, so the
        ' presenter's first read already sees the edited value or the missing row.
        Using run As New ProgramRun()
            ' Single throws unless exactly one SystemParameters row has this name, so each case's
            ' name must match one row as written.
            Dim row As XElement = DataServer.Table("SystemParameters").Single(Function(r) CStr(r.Attribute("Name")) = name)
            ' Nothing removes the whole row, which tests the presenter's default rather than an
            ' empty stored value.
            If value Is Nothing Then
                row.Remove()
            Else
                ' Writes the row's last attribute as its value; the expected results show "maybe"
                ' reads as "No", while " YES " comes back with its spaces untrimmed.
                row.Attributes().Last().Value = value
            End If
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim presenter As FoodBenefitsFIViewPresenter = PresenterOf(view)

            ' Case Else reads FIProrateAllowed, so a misspelled property name in a new case
            ' quietly reads that parameter.
            Dim read As Object
            Select Case [property]
                Case "NumberofDaysBeforeArchivingFI" : read = presenter.NumberofDaysBeforeArchivingFI
                Case "InfantExtraOuncesFormulaNoBF" : read = presenter.InfantExtraOuncesFormulaNoBF
                Case "FIProrateOverride" : read = presenter.FIProrateOverride
                Case Else : read = presenter.FIProrateAllowed
            End Select
            ' CStr turns a numeric or text property into the text the cases expect, so a number of
            ' days 0 compares equal to "0".
            Assert.Equal(expected, CStr(read))
            ' Level 4 of the tree holds the FI nodes. Only the case with 30 archive days hides FI
            ' 41001; a removed archive parameter reads 0 and FI 41001 stays in the tree.
            Assert.Equal(fi41001Shown, NodesOf(view, 4).Any(Function(n) DirectCast(n.Value, cFI).FI_Nr = "41001"))
        End Using
    End Sub

    <Fact>
    Public Sub FINumbersAreHandedOutOnceAndNoneWhenTheSequenceIsUsedUp()
        Using run As New ProgramRun()
            Dim numbers As IForwardFacingIDService = run.Root.Services.Get(Of IForwardFacingIDService)(True)
            ' Numbers are reserved as blocks: a request for 3 returns 60000 and moves the sequence
            ' to 60003, which is where the request for 2 starts.
            Dim first As Integer = numbers.GetFINumber(3)
            Dim second As Integer = numbers.GetFINumber(2)
            Assert.Equal(60000, first)
            Assert.Equal(60003, second)

            Dim sequence As XElement = DataServer.Table("FINumberSequence").Single()
            ' With two numbers left below 70000, a block of 3 cannot fit and returns 0 without
            ' moving the sequence, a block of 2 then takes 69998 and 69999, and after that even a
            ' single number returns 0.
            sequence.SetAttributeValue("NextNr", 69998)
            Assert.Equal(0, numbers.GetFINumber(3))
            Assert.Equal(69998, numbers.GetFINumber(2))
            Assert.Equal(0, numbers.GetFINumber(1))
            ' Reads the working copy from disk, so the assertion shows the advanced sequence was
            ' written to the file and not only held by the service.
            Assert.Equal("70000", CStr(XDocument.Load(run.WorkingCopy).Root.Element("FINumberSequence").Element("Sequence").Attribute("NextNr")))
        End Using
    End Sub

    <Fact>
    Public Sub ASavedFamilyKeepsItsFIsWhenLoadedAgainAndAfterARestart()
        ' A unique file under the temp folder that outlives the first run, so the second run can
        ' start from the data the first one saved.
        Dim kept As String = Path.Combine(Path.GetTempPath(), "talmebex-tests", Guid.NewGuid().ToString("N") & ".xml")
        Dim newID As Guid
        Dim newItems As String
        ' The void date carries an offset; DateTimeOffset equality compares the instant, so the
        ' saved value must come back as the same moment.
        Dim voidDt As DateTimeOffset = New DateTimeOffset(2026, 12, 14, 9, 30, 0, TimeSpan.FromHours(-5))
        ' The same checks run after saving and reloading in one run and again after a restart from
        ' the copied file.
        Dim check As Action(Of ProgramRun, cBenefitFamily) =
            Sub(run, family)
                Dim fis As List(Of cFI) = family.AllParticipants.SelectMany(Function(p) p.cFIList).ToList()
                Dim printed As cFI = fis.Single(Function(f) f.ID = newID)
                Assert.Equal("60000", printed.FI_Nr.Trim())
                Assert.True(printed.Printed)
                Assert.False(printed.isNew)
                ' Food items are compared as ContainerID x quantity in list order, so a save that
                ' drops, adds or reorders lines fails.
                Assert.Equal(newItems, String.Join(",", printed.FoodItems.Select(Function(i) i.ContainerID.ToString() & "x" & i.ItemQuantity)))
                Dim mailed As cFI = fis.Single(Function(f) f.FI_Nr = "41004")
                Assert.True(mailed.MailedIn)
                Assert.Equal("TRAN", mailed.CheckMailedRsnCd)
                Dim voided As cFI = fis.Single(Function(f) f.FI_Nr = "41005")
                Assert.Equal("D", voided.VoidReasonCd)
                Assert.Equal(voidDt, voided.VoidDt.Value)
                ' FI 41003 is cleared to not mailed before saving; this checks that clearing a
                ' flag also persists.
                Assert.False(fis.Single(Function(f) f.FI_Nr = "41003").MailedIn)
            End Sub

        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim service As IClinicServicesDataModuleService = run.Root.Services.Get(Of IClinicServicesDataModuleService)(True)
            Dim fis As List(Of cFI) = service.BenefitFamily.AllParticipants.SelectMany(Function(p) p.cFIList).ToList()
            ' The first new FI with more than one food item, so the item comparison covers several
            ' lines.
            Dim newFI As cFI = fis.First(Function(f) f.isNew AndAlso f.FoodItems.Count > 1)
            newID = newFI.ID
            newItems = String.Join(",", newFI.FoodItems.Select(Function(i) i.ContainerID.ToString() & "x" & i.ItemQuantity))
            ' With a fresh sequence this takes 60000, the number the check expects.
            newFI.FI_Nr = run.Root.Services.Get(Of IForwardFacingIDService)(True).GetFINumber(1).ToString()
            newFI.Printed = True
            fis.Single(Function(f) f.FI_Nr = "41004").MailedIn = True
            fis.Single(Function(f) f.FI_Nr = "41004").CheckMailedRsnCd = "TRAN"
            fis.Single(Function(f) f.FI_Nr = "41005").VoidReasonCd = "D"
            fis.Single(Function(f) f.FI_Nr = "41005").VoidDt = voidDt
            fis.Single(Function(f) f.FI_Nr = "41003").MailedIn = False

            Dim errorMessage As String = Nothing
            ' On failure the error message filled in by SaveBenefitFamily becomes the assertion's
            ' message.
            Assert.True(service.SaveBenefitFamily(errorMessage), errorMessage)
            check(run, service.LoadBenefitFamily(1001))
            ' After the reload only existing FIs and the printed new one remain; the unprinted new
            ' FIs are not counted.
            Assert.Equal(fis.Where(Function(f) Not f.isNew OrElse f.Printed).Count(), service.BenefitFamily.AllParticipants.Sum(Function(p) p.cFIList.Count))
            ' Copied inside the Using block, before the run is disposed.
            File.Copy(run.WorkingCopy, kept)
        End Using

        Using run As New ProgramRun(workingCopyPath:=kept)
            check(run, FamilyOf(run))
            ' The sequence saved after handing out 60000, so the restarted program continues at
            ' 60001.
            Assert.Equal(60001, run.Root.Services.Get(Of IForwardFacingIDService)(True).GetFINumber(1))
            run.Main.OpenFoodBenefits()
            Dim node As Infrastructure.Control.WICFoodBenefitTreeview.TreeNode = NodesOf(run.View(Of FoodBenefitsFIView)(), 4).Single(Function(n) DirectCast(n.Value, cFI).ID = newID)
            ' The reloaded printed FI's node must be both disabled and unchecked.
            Assert.False(node.Enabled OrElse node.Checked)
        End Using
    End Sub

    ''' <summary>
    ''' The MICR printer case expects a return of 0 and one new PDF per check; an unknown printer
    ''' returns 10305 and the files are not checked.
    ''' </summary>
    <Theory>
    <InlineData("MICR", 3, 0)>
    <InlineData("NoSuchPrinter", 2, 10305)>
    Public Sub APrintedBatchGivesOnePagePerCheck(printer As String, checks As Integer, expected As Integer)
        Using run As New ProgramRun(printer:=printer)
            Dim batch As New cPrintedChecksEntity("1001")
            For i As Integer = 1 To checks
                ' Each check differs only by its number, 60001 upward, and its single line item.
                Dim check As New cPrintedCheck With {.Number = (60000 + i).ToString(), .AgencyClinicID = "07012", .FFFamilyID = 1001, .MemberId = "1",
                    .ParticipantName = "Maria Elena Garcia", .FirstUseDt = #1/1/2027#, .LastUseDt = #1/31/2027#}
                check.LineItems.Add(New cPrintedCheckLineItem(i, "Milk gallon"))
                batch.PrintedChecks.Add(check)
            Next
            ' The PDF list is taken before printing so ChecksPrinted counts only files written by
            ' this batch.
            Dim before As List(Of String) = ProgramRun.PdfFiles()

            Assert.Equal(expected, run.Root.Services.Get(Of IPrintCheckService)(True).PrintChecks(batch, True))

            If expected = 0 Then Assert.True(ProgramRun.ChecksPrinted(before, checks))
        End Using
    End Sub

End Class
