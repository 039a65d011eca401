Imports Xunit
Imports TALMEBEX.FoodBenefitsFI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TreeNode = TALMEBEX.Infrastructure.Control.WICFoodBenefitTreeview.TreeNode

''' <summary>
''' The FI Detail and Participant Detail dialogs opened from the Food Benefits tree, the FI History
''' view with and without the archive, and the Change MICR Printer dialog.
''' </summary>
Public Class DetailHistoryPrinterTests

    Private Const FILevel As Integer = 4
    Private Const ParticipantLevel As Integer = 2

    ''' <summary>
    ''' Selects the node through the tree as a user's click does (the view's BeforeSelect handler
    ''' runs outside the view's own automatic selections) and runs the step in the dialog it opens.
    ''' Returns whether it opened; the handler cancels the selection, so the node never stays selected.
    ''' </summary>
    Private Shared Function Click(Of T As Form)(run As ProgramRun, view As FoodBenefitsFIView, node As TreeNode, dialogStep As Action(Of T)) As Boolean
        Dim shown As Boolean = False
        run.OnDialog(Of T)(Sub(d)
                               shown = True
                               dialogStep(d)
                           End Sub)
        view.treFI.SelectedNode = node
        Application.DoEvents()
        Assert.NotSame(node, view.treFI.SelectedNode)
        Return shown
    End Function

    Private Shared Function FINode(view As FoodBenefitsFIView, number As String) As TreeNode
        Return view.treFI.CategoricalNodes(FILevel).Cast(Of TreeNode)().Single(Function(n) DirectCast(n.Value, cFI).FI_Nr = number)
    End Function

    ''' <summary>The texts of the FI Detail dialog's value labels, by label name, for one FI clicked in the tree.</summary>
    Private Shared Function DetailOf(run As ProgramRun, view As FoodBenefitsFIView, number As String) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        Assert.True(Click(Of FIDetailPopup)(run, view, FINode(view, number),
            Sub(p)
                For Each label As Label In LabelsOf(p).Where(Function(l) l.Name.EndsWith("Value"))
                    values(label.Name.Substring(3, label.Name.Length - 8)) = label.Text
                Next
                p.btnClose.PerformClick()
            End Sub), "FI Detail did not open for " & number)
        Return values
    End Function

    Private Shared Function LabelsOf(parent As Control) As IEnumerable(Of Label)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is Label, {DirectCast(c, Label)}, LabelsOf(c)))
    End Function

    <Fact>
    Public Sub ClickingAPrintedFIShowsAllItsValuesWithTheVendorFromVendorManagement()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()

            Dim redeemed = DetailOf(run, view, "41001")
            Assert.Equal("41001", redeemed("FINumber"))
            Assert.Equal("07/012 Northside WIC Clinic", redeemed("LAIDClinic"))
            Assert.Equal("1001", redeemed("FamilyID"))
            Assert.Equal("Maria Elena Garcia", redeemed("EndorsersName"))
            Assert.Equal("Maria Elena Garcia", redeemed("ParticipantName"))
            Assert.Equal(#11/1/2026#.ToShortDateString(), redeemed("FirstDateToUse"))
            Assert.Equal(#11/30/2026#.ToShortDateString(), redeemed("LastDateToUse"))
            Assert.Equal("Full Package", redeemed("Proration"))
            Assert.Equal("supervisor", redeemed("StaffMember"))
            Assert.Equal("$38.52", redeemed("RedeemedAmount"))
            Assert.Equal(String.Join(Environment.NewLine, "1201", "Corner Market", "120 Main Street", "Springfield, IL 62701-1203", "(217) 555-0142"), redeemed("Vendor"))
            Assert.Equal("Yes", redeemed("VendorUsesACH"))
            Assert.Equal("", redeemed("RejectedCode"))

            ' No vendor: the dialog still opens, with the rejection and its code described (table 169).
            Dim rejected = DetailOf(run, view, "41002")
            Assert.Equal("", rejected("Vendor"))
            Assert.Equal("$12.40", rejected("RejectedAmount"))
            Assert.Equal("Vendor not authorized", rejected("RejectedCode"))

            Assert.Equal("Damaged", DetailOf(run, view, "41012")("VoidCode"))
            Assert.Equal("Participant ill", DetailOf(run, view, "41003")("MailedReason"))
            Dim prorated = DetailOf(run, view, "41031")
            Assert.Equal("1/3 Package", prorated("Proration"))
            Assert.Equal("Late certification", prorated("OverrideReason"))
            Dim reprint = DetailOf(run, view, "41015")
            Assert.Equal("Yes", reprint("ReissuedToParticipant"))
            Assert.Equal("41013", reprint("OriginalFINumber"))
            Assert.Equal("clerk", reprint("StaffMember"))

            Assert.DoesNotContain(run.Messages, Function(m) m.Contains("rror"))
        End Using
    End Sub

    <Fact>
    Public Sub ClickingAParticipantShowsThatParticipantsDetail()
        Using run As New ProgramRun(1001)
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim node As TreeNode = view.treFI.CategoricalNodes(ParticipantLevel).Cast(Of TreeNode)() _
                .First(Function(n) DirectCast(n.Value, FIParticipant).TheParticipant.FullNameFirstNameFirst = "Sofia Garcia")
            Dim shown As New List(Of String)

            Assert.True(Click(Of ParticipantDetailPopup)(run, view, node,
                Sub(p)
                    shown.AddRange({p.lblNameValue.Text, p.lblBirthDateValue.Text, p.lblParticipantTypeValue.Text, p.lblPackagesValue.Text})
                    p.btnClose.PerformClick()
                End Sub))

            Assert.Equal({"Sofia Garcia", #10/20/2026#.ToShortDateString(), "I", "Infant formula 0-5 months"}, shown)
        End Using
    End Sub

    ''' <summary>Each name bar of the history panel with the FI numbers and void codes of the grid below it.</summary>
    Private Shared Function HistoryOf(view As FIHistoryView) As List(Of String)
        Dim panel As New List(Of String)
        For Each c As Control In view.pnlGrids.Controls
            If TypeOf c Is Label Then panel.Add(c.Text)
            Dim grid As DataGridView = TryCast(c, DataGridView)
            If grid Is Nothing Then Continue For
            For Each row As DataGridViewRow In grid.Rows
                Dim fi As cFI = DirectCast(row.DataBoundItem, cFI)
                panel.Add("  " & fi.FI_Nr & If(String.IsNullOrEmpty(fi.VoidReasonDisplay), "", " " & fi.VoidReasonDisplay) &
                          If(String.IsNullOrEmpty(fi.ReIssuedFIDisplay), "", " of " & fi.ReIssuedFIDisplay))
            Next
        Next
        Return panel
    End Function

    ''' <summary>
    ''' Without the archive only the FIs first used within the archive days; newest first use date first,
    ''' then the higher FI number. Include Archive adds the older ones, and an FI without a first use date
    ''' before the others.
    ''' </summary>
    <Fact>
    Public Sub FIHistoryShowsEachParticipantsFIsNewestFirstAndIncludeArchiveAddsTheOlderOnes()
        Using run As New ProgramRun(1001, editData:=Sub(d) d.Descendants("FI").Single(Function(f) f.@FI_Nr = "41042").Attribute("FirstUseDt").Remove())
            run.Main.OpenFIHistory()
            Dim view As FIHistoryView = run.View(Of FIHistoryView)()
            Dim recent As List(Of String) = HistoryOf(view)

            Assert.True(view.chkIncludeArchive.Enabled)
            Assert.Equal({"Maria Elena Garcia", "Maria Elena Garcia", "Lucas Garcia", "Mateo Garcia", "Sofia Garcia"},
                         recent.Where(Function(line) Not line.StartsWith(" ")))
            Assert.Equal({"Lucas Garcia", "  41043", "Mateo Garcia", "  41028 of 41026", "  41027", "  41026 Reprint", "  41025",
                          "  41024 of 41022", "  41023", "  41022 Stolen", "  41021", "  41032", "  41031", "  41033", "Sofia Garcia"},
                         recent.Skip(recent.IndexOf("Lucas Garcia")).Take(15))

            view.chkIncludeArchive.Checked = True
            Application.DoEvents()
            Dim all As List(Of String) = HistoryOf(view)

            ' FI 41041 was first used in October 2025, more than the 365 archive days ago.
            Assert.Equal({"Lucas Garcia", "  41042", "  41043", "  41041", "Mateo Garcia"}, all.Skip(all.IndexOf("Lucas Garcia")).Take(5))
            Assert.Equal(recent.Count + 2, all.Count)
        End Using
    End Sub

    <Fact>
    Public Sub IncludeArchiveIsDisabledForADisconnectedLogin()
        Using run As New ProgramRun(1002, "nutritionist")
            run.Main.OpenFIHistory()
            Dim view As FIHistoryView = run.View(Of FIHistoryView)()

            Assert.False(view.chkIncludeArchive.Enabled)
            Assert.Equal({"Emma Torres", "  42302 Damaged", "  42301", "  42202", "  42201"}, HistoryOf(view))
        End Using
    End Sub

    <Fact>
    Public Sub TheMICRPrinterSavedInTheDialogIsTheOnePrintUses()
        Using run As New ProgramRun(1002)
            ' The cache holds no settings yet.
            CacheFactory.GetCacheManager("AppSettings").Flush()
            Dim listed As New List(Of String)
            run.OnDialog(Of ChangeMICRPrinterPopup)(Sub(p)
                                                        listed.AddRange(p.cboMICRPrinter.Items.Cast(Of String)())
                                                        p.cboMICRPrinter.SelectedItem = "MICR"
                                                        p.btnSave.PerformClick()
                                                    End Sub)
            run.Main.ChangeMICRPrinter()

            Assert.Contains("MICR", listed)
            Assert.Equal("MICR", DirectCast(CacheFactory.GetCacheManager("AppSettings").GetData("Data"), cApplicationSettings).MICRPrinter)

            ' Opened again, the dialog shows the saved choice.
            Dim shown As String = Nothing
            run.OnDialog(Of ChangeMICRPrinterPopup)(Sub(p)
                                                        shown = p.cboMICRPrinter.Text
                                                        p.btnSave.PerformClick()
                                                    End Sub)
            run.Main.ChangeMICRPrinter()
            Assert.Equal("MICR", shown)

            ' Print then finds the printer (no 10303 "no MICR printer") and the checks reach the queue.
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            view.chkMailed.Checked = False
            Dim ticked As Integer = view.treFI.CategoricalNodes(FILevel).Cast(Of TreeNode)().Count(Function(n) n.Checked)
            Dim before As List(Of String) = ProgramRun.PdfFiles()
            view.btnPrint.PerformClick()
            Application.DoEvents()

            Assert.DoesNotContain(run.Messages, Function(m) m.Contains("MICR printer"))
            Assert.True(ProgramRun.ChecksPrinted(before, ticked))
        End Using
    End Sub

End Class
