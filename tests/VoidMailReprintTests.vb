Imports System.IO
Imports System.Reflection
Imports Xunit
Imports TALMEBEX.FoodBenefitsFI
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation

''' <summary>
''' The Void, Mail and Reprint dialogs run from the Food Benefits view on family 1001, their grids
''' driven as a user drives them (current cell, edit, change, end edit), so the dialogs' own
''' CellContentClick / CellEndEdit / EditingControlShowing / SelectionChangeCommitted handlers run.
''' </summary>
Public Class VoidMailReprintTests

    ''' <summary>
    ''' These are the SPP_ID values that saved signature images are matched on: one for the
    ''' lost-or-stolen void signature, one for the reprint receipt.
    ''' </summary>
    Private Const LostForm As String = "90000000-0000-0000-0000-000000000003"
    Private Const ReceiptForm As String = "90000000-0000-0000-0000-000000000001"

#Region "Jobs"

    <Fact>
    Public Sub VoidSavesEachReasonAndDateAndTheStolenFIsSignature()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim listed As New List(Of String)
            ' Dialog values are read while the dialog is open and asserted after the link returns,
            ' because the dialog is closed by then.
            Dim missingReason, rowReason, bulkResetByRow As String
            Dim closeWhileMissing As Boolean = True
            Dim closed As Boolean = False
            OpenDialog(Of VoidFIPopup)(run, view.llblVoid, Sub(p)
                Dim g As DataGridView = p.grdFIsToVoid
                listed.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(p.txtFINumber.Index).Value)))
                ' Ticking 41004 without a reason puts the required-reason status up and disables
                ' Close.
                Tick(g, RowOf(g, "41004"), p.chkVoid.Index, True)
                missingReason = p.lblBaseStatus.Text
                closeWhileMissing = p.btnClose.Enabled
                Pick(g, RowOf(g, "41004"), p.cboVoidCode.Index, "L")
                rowReason = p.lblBaseStatus.Text
                ' The bulk reason S goes to every ticked row, including 41004. It replaces that
                ' row's earlier L, as the saved reasons show.
                Tick(g, RowOf(g, "41005"), p.chkVoid.Index, True)
                Tick(g, RowOf(g, "41006"), p.chkVoid.Index, True)
                PickForAll(p.cboVoidCodes, "S")
                Tick(g, RowOf(g, "41025"), p.chkVoid.Index, True)
                ' Picking a row reason after the bulk pick clears the bulk combo back to "".
                Pick(g, RowOf(g, "41025"), p.cboVoidCode.Index, "D")
                bulkResetByRow = CStr(p.cboVoidCodes.SelectedValue)
                p.btnClose.PerformClick()
                closed = Not p.Visible
            End Sub)

            ' The grid lists exactly these FIs, in this order.
            Assert.Equal({"41004", "41005", "41006", "41025", "41027", "41028", "41014", "41015"}, listed)
            Assert.Equal("9001 Void Code is required.", missingReason)
            Assert.False(closeWhileMissing)
            Assert.Equal("", rowReason)
            Assert.Equal("", bulkResetByRow)
            Assert.True(closed)
            Dim saved As XDocument = XDocument.Load(run.WorkingCopy)
            For Each nr As String In {"41004", "41005", "41006"}
                Assert.Equal("S", SavedFI(saved, nr).@VoidReasonCd)
            Next
            Assert.Equal("D", SavedFI(saved, "41025").@VoidReasonCd)
            ' VoidDt is saved as an offset string. Its local date must be today.
            Assert.Equal(Date.Today, DateTimeOffset.Parse(SavedFI(saved, "41025").@VoidDt).LocalDateTime.Date)
            ' 41027 was never ticked, so it gets no reason attribute.
            Assert.Null(SavedFI(saved, "41027").@VoidReasonCd)
            ' There is one lost-form signature. Its text names 41004-41006 as a range and leaves
            ' out 41025, which was voided as Damaged.
            Dim signature As XElement = saved...<SignatureImage>.Single(Function(s) s.@SPP_ID = LostForm)
            Assert.Contains("41004-41006", signature.@UserText)
            Assert.DoesNotContain("41025", signature.@UserText)
            Assert.Contains("FI # 41004 - Voided (S)", TreeTexts(view.treFI.Nodes))
            Assert.Contains("FI # 41025 - Voided (D)", TreeTexts(view.treFI.Nodes))

            run.Main.OpenFIHistory()
            Dim history As FIHistoryView = run.View(Of FIHistoryView)()
            ' FI History spreads its rows over several grids in the panel, so all of them are
            ' flattened before the one row is picked.
            Dim row As DataGridViewRow = history.pnlGrids.Controls.OfType(Of DataGridView).SelectMany(Function(h) h.Rows.Cast(Of DataGridViewRow)) _
                .Single(Function(r) CStr(Cell(r, "FI_Nr").Value) = "41025")
            ' The history grid shows the reason's description, Damaged, not the code D.
            Assert.Equal("Damaged", CStr(Cell(row, "VoidReasonDisplay").FormattedValue))
        End Using
    End Sub

    <Fact>
    Public Sub MailSetsTheFlagAndReasonAndTheNextSaveKeepsThem()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim missingReason As String = Nothing
            Dim closeWhileMissing As Boolean = True
            Dim listed As New List(Of String)
            OpenDialog(Of MailedPopup)(run, view.llblUpdateMailed, Sub(p)
                Dim g As DataGridView = p.grdFIsToMark
                listed.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(p.txtFINumber.Index).Value)))
                Tick(g, RowOf(g, "41005"), p.chkMailed.Index, True)
                missingReason = p.lblBaseStatus.Text
                closeWhileMissing = p.btnClose.Enabled
                Pick(g, RowOf(g, "41005"), p.cboMailedReason.Index, "TRAN")
                p.btnClose.PerformClick()
            End Sub)

            ' Every listed FI number has at least five characters.
            Assert.Contains("41001", listed)
            Assert.Contains("41012", listed)
            Assert.DoesNotContain(listed, Function(nr) nr.Length < 5)
            Assert.Equal("9001 Mailed Reason is required.", missingReason)
            Assert.False(closeWhileMissing)
            Assert.Contains("FI # 41005 - Mailed", TreeTexts(view.treFI.Nodes))
            ' Closing the Mail dialog updates the tree but not the file. MailedIn is written only
            ' by the next family save.
            Assert.Null(SavedFI(XDocument.Load(run.WorkingCopy), "41005").@MailedIn)

            run.Main.SaveFamily()
            Dim saved As XElement = SavedFI(XDocument.Load(run.WorkingCopy), "41005")
            ' Compared ignoring case because the saved boolean's casing is not fixed here.
            Assert.Equal("True", saved.@MailedIn, ignoreCase:=True)
            Assert.Equal("TRAN", saved.@CheckMailedRsnCd)
        End Using
    End Sub

    <Fact>
    Public Sub ReprintVoidsTheOriginalsAndPrintsSignedCopiesOnNewNumbers()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim missingReason, withReason As String
            Dim printWhileMissing As Boolean = True
            Dim printWithReason As Boolean = False
            ' A snapshot of the PDF folder is taken so that only files printed by this run are
            ' counted afterwards.
            Dim before As List(Of String) = ProgramRun.PdfFiles()
            OpenDialog(Of ReissueFIPopup)(run, view.llblReprint, Sub(p)
                Dim g As DataGridView = p.grdFIsToReissue
                Tick(g, RowOf(g, "41004"), p.chkReissue.Index, True)
                ' A content click on another row's FI number cell must leave the missing-reason
                ' status from 41004 in place.
                ClickContent(g, RowOf(g, "41025"), p.txtFINumber.Index)
                missingReason = p.lblBaseStatus.Text
                printWhileMissing = p.btnPrint.Enabled
                ' With a reason picked, the status changes to message 10216 and Print is enabled.
                Pick(g, RowOf(g, "41004"), p.cboVoidCode.Index, "D")
                withReason = p.lblBaseStatus.Text
                printWithReason = p.btnPrint.Enabled
                Tick(g, RowOf(g, "41025"), p.chkReissue.Index, True)
                ' The bulk P replaces 41004's D for both ticked originals.
                PickForAll(p.cboVoidCodes, "P")
                p.btnPrint.PerformClick()
            End Sub)

            Assert.Equal("9001 Void Code is required.", missingReason)
            Assert.False(printWhileMissing)
            Assert.StartsWith("10216 ", withReason)
            Assert.True(printWithReason)
            Dim saved As XDocument = XDocument.Load(run.WorkingCopy)
            For Each original As String In {"41004", "41025"}
                Assert.Equal("P", SavedFI(saved, original).@VoidReasonCd)
                Assert.Equal(Date.Today, DateTimeOffset.Parse(SavedFI(saved, original).@VoidDt).LocalDateTime.Date)
                ' Each copy is a new FI whose ReplacedFINumber points at its original and whose
                ' number begins 6000. The copy itself is not voided.
                Dim copy As XElement = saved...<FI>.Single(Function(f) f.@ReplacedFINumber = original AndAlso f.@FI_Nr.StartsWith("6000"))
                Assert.Null(copy.@VoidReasonCd)
                Assert.Contains("FI # " & copy.@FI_Nr & " - Reprint of " & original, TreeTexts(view.treFI.Nodes))
            Next
            ' One of the new files holds the two copies.
            Assert.True(ProgramRun.ChecksPrinted(before, 2))
            ' Exactly one receipt signature is saved, and its text names the new numbers.
            Assert.Single(saved...<SignatureImage>, Function(s) s.@SPP_ID = ReceiptForm AndAlso s.@UserText.Contains("60000"))
        End Using
    End Sub

#End Region

#Region "Error paths"

    <Fact>
    Public Sub ReprintWithoutAPrinterSaysSoAndOpensNoDialog()
        ' With an empty printer setting, the dialog step is registered but should never run. The
        ' message is collected in run.Messages by ProgramRun's timer, which closes message boxes.
        Using run As New ProgramRun(printer:="")
            run.Main.OpenFoodBenefits()
            Dim opened As Boolean = False
            OpenDialog(Of ReissueFIPopup)(run, run.View(Of FoodBenefitsFIView)().llblReprint, Sub(p)
                opened = True
                p.btnCancel.PerformClick()
            End Sub)
            ' Pumps pending messages before asserting, so a dialog opened late would still have
            ' run its step.
            Application.DoEvents()
            Assert.False(opened)
            Assert.Contains(run.Messages, Function(m) m.StartsWith("No MICR printer is set"))
        End Using
    End Sub

    <Fact>
    Public Sub ReprintCancelClearsThePicksAndChangesNothing()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            ' A snapshot of the working copy's text, so that cancel can be shown to leave the file
            ' exactly as it was.
            Dim before As String = File.ReadAllText(run.WorkingCopy)
            Dim picked As cFI = Nothing
            OpenDialog(Of ReissueFIPopup)(run, view.llblReprint, Sub(p)
                Dim g As DataGridView = p.grdFIsToReissue
                Tick(g, RowOf(g, "41004"), p.chkReissue.Index, True)
                Pick(g, RowOf(g, "41004"), p.cboVoidCode.Index, "D")
                ' The bound cFI is kept so its state can be checked after Cancel has closed the
                ' dialog.
                picked = DirectCast(g.Rows(RowOf(g, "41004")).DataBoundItem, cFI)
                p.btnCancel.PerformClick()
            End Sub)

            ' Cancel undoes the tick and the void date and leaves the FI reprintable.
            Assert.False(picked.SelectedToReprint)
            Assert.False(picked.VoidDt.HasValue)
            Assert.True(picked.Reprintable)
            Assert.Equal(before, File.ReadAllText(run.WorkingCopy))
            Assert.DoesNotContain(TreeTexts(view.treFI.Nodes), Function(t) t.Contains("Reprint of 41004"))
        End Using
    End Sub

    ''' <summary>
    ''' Unticking clears the row's reason and date; Close with nothing ticked voids and saves
    ''' nothing and asks no signature.
    ''' </summary>
    <Fact>
    Public Sub VoidWithNothingTickedVoidsAndSavesNothing()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim before As String = File.ReadAllText(run.WorkingCopy)
            Dim unticked As cFI = Nothing
            Dim status As String = Nothing
            OpenDialog(Of VoidFIPopup)(run, view.llblVoid, Sub(p)
                Dim g As DataGridView = p.grdFIsToVoid
                Tick(g, RowOf(g, "41014"), p.chkVoid.Index, True)
                Pick(g, RowOf(g, "41014"), p.cboVoidCode.Index, "L")
                ' Unticking the row clears its reason, its date and the status. Close then has
                ' nothing ticked and writes nothing.
                Tick(g, RowOf(g, "41014"), p.chkVoid.Index, False)
                unticked = DirectCast(g.Rows(RowOf(g, "41014")).DataBoundItem, cFI)
                status = p.lblBaseStatus.Text
                p.btnClose.PerformClick()
            End Sub)

            Assert.True(String.IsNullOrEmpty(unticked.VoidReasonCd))
            Assert.False(unticked.VoidDt.HasValue)
            Assert.Equal("", status)
            Assert.Equal(before, File.ReadAllText(run.WorkingCopy))
            Assert.True(unticked.Voidable)
        End Using
    End Sub

    <Fact>
    Public Sub VoidForAReasonOtherThanLostOrStolenAsksNoSignature()
        Using run As New ProgramRun()
            run.Main.OpenFoodBenefits()
            Dim view As FoodBenefitsFIView = run.View(Of FoodBenefitsFIView)()
            Dim signaturesBefore As Integer = XDocument.Load(run.WorkingCopy)...<SignatureImage>.Count()
            OpenDialog(Of VoidFIPopup)(run, view.llblVoid, Sub(p)
                Dim g As DataGridView = p.grdFIsToVoid
                Tick(g, RowOf(g, "41014"), p.chkVoid.Index, True)
                ' E is neither lost nor stolen, so no signature image is added.
                Pick(g, RowOf(g, "41014"), p.cboVoidCode.Index, "E")
                p.btnClose.PerformClick()
            End Sub)

            Dim saved As XDocument = XDocument.Load(run.WorkingCopy)
            Assert.Equal("E", SavedFI(saved, "41014").@VoidReasonCd)
            Assert.Equal(signaturesBefore, saved...<SignatureImage>.Count())
        End Using
    End Sub

    ''' <summary>The rule the three dialogs check on each ticked FI: a reason is required.</summary>
    <Theory>
    <InlineData("void", Nothing, "Void Code")>
    <InlineData("reprint", "  ", "Void Code")>
    <InlineData("mail", Nothing, "Mailed Reason")>
    <InlineData("void", "L", Nothing)>
    <InlineData("mail", "ILL", Nothing)>
    <InlineData("none", Nothing, Nothing)>
    Public Sub ATickedFINeedsAReason(ticked As String, reason As String, missing As String)
        ' Each case ticks at most one job. "none" ticks nothing, so the reason rule has nothing to
        ' check.
        Dim fi As New cFI With {.SelectedToVoid = ticked = "void", .SelectedToReprint = ticked = "reprint", .SelectedToMail = ticked = "mail"}
        ' A mail reason goes in CheckMailedRsnCd and the other jobs' reasons go in VoidReasonCd. A
        ' reason of only spaces counts as missing.
        If ticked = "mail" Then fi.CheckMailedRsnCd = reason Else fi.VoidReasonCd = reason
        ' The results are cast to WICValidationResult so the message code and its parameters can
        ' be read.
        Dim results As List(Of WICValidationResult) = Validation.Validate(fi).Cast(Of WICValidationResult).ToList()
        If missing Is Nothing Then
            Assert.Empty(results)
        Else
            ' The message is code 9001 with the field's display name as its single parameter. This
            ' matches the "9001 Void Code is required." status the dialogs show.
            Assert.Equal("9001", Assert.Single(results).Message)
            Assert.Equal(missing, results(0).Parameters.Single())
        End If
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Clicks the link and runs the steps in the dialog of type T it opens; a failing step closes
    ''' the dialog and its exception is thrown here once the link returns.
    ''' </summary>
    Private Shared Sub OpenDialog(Of T As Form)(run As ProgramRun, link As LinkLabel, steps As Action(Of T))
        ' The step runs inside ProgramRun's timer tick while the modal dialog blocks ClickLink. An
        ' exception there would not reach the test, so it is stored and rethrown once the link
        ' returns.
        Dim failure As Exception = Nothing
        run.OnDialog(Of T)(Sub(p)
            Try
                steps(p)
            Catch ex As Exception
                failure = ex
            End Try
            ' Closing the dialog ends its modal loop so ClickLink can return. If the step already
            ' closed the dialog, for example with Close, this is skipped.
            If p.Visible Then p.Close()
        End Sub)
        ProgramRun.ClickLink(link)
        If failure IsNot Nothing Then Throw New Exception("A step in the dialog failed", failure)
    End Sub

    ''' <summary>Ticks or unticks a check-box cell as a mouse click does, then leaves the cell.</summary>
    Private Shared Sub Tick(grid As DataGridView, row As Integer, column As Integer, value As Boolean)
        ' BeginEdit works on the current cell, so the cell is made current first.
        grid.CurrentCell = grid(column, row)
        grid.BeginEdit(False)
        ' The value is set through the editing-cell interface, as a mouse click on a check box
        ' sets it.
        DirectCast(grid.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = value
        ' Raises CurrentCellDirtyStateChanged for handlers that commit on the dirty state.
        grid.NotifyCurrentCellDirty(True)
        ' CellContentClick is raised as a real click raises it, before EndEdit commits and raises
        ' CellEndEdit.
        ClickContent(grid, row, column)
        grid.EndEdit()
    End Sub

    ''' <summary>Clicks the content of a cell, as the mouse does.</summary>
    Private Shared Sub ClickContent(grid As DataGridView, row As Integer, column As Integer)
        ' OnCellContentClick is protected, so it is called through reflection.
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(grid, {New DataGridViewCellEventArgs(column, row)})
    End Sub

    ''' <summary>Picks a code in a combo-box cell's drop-down, then leaves the cell.</summary>
    Private Shared Sub Pick(grid As DataGridView, row As Integer, column As Integer, code As String)
        grid.CurrentCell = grid(column, row)
        ' BeginEdit(True) shows the combo editing control, which raises EditingControlShowing. It
        ' returns False when the cell cannot be edited, and the test fails here.
        Assert.True(grid.BeginEdit(True), "the reason cell is editable")
        ' SelectedValue matches the code against the combo's value member, not its display text.
        DirectCast(grid.EditingControl, ComboBox).SelectedValue = code
        grid.NotifyCurrentCellDirty(True)
        grid.EndEdit()
    End Sub

    ''' <summary>Picks a code in the "all selected FIs" combo.</summary>
    Private Shared Sub PickForAll(combo As ComboBox, code As String)
        ' Setting SelectedValue in code does not raise SelectionChangeCommitted, so that handler
        ' is invoked through reflection.
        combo.SelectedValue = code
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(combo, {System.EventArgs.Empty})
    End Sub

    Private Shared Function RowOf(grid As DataGridView, fiNr As String) As Integer
        ' Matches on the trimmed FI number. Single fails when no row or more than one row matches.
        Return grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) DirectCast(r.DataBoundItem, cFI).FI_Nr_Trim = fiNr).Index
    End Function

    Private Shared Function Cell(row As DataGridViewRow, dataProperty As String) As DataGridViewCell
        ' The cell is found by its bound property rather than by column position or name.
        Return row.Cells.Cast(Of DataGridViewCell).Single(Function(c) c.OwningColumn.DataPropertyName = dataProperty)
    End Function

    Private Shared Function SavedFI(saved As XDocument, fiNr As String) As XElement
        ' Searches FI elements at any depth in the saved data. Single fails on a missing or
        ' duplicated number.
        Return saved...<FI>.Single(Function(f) f.@FI_Nr = fiNr)
    End Function

    ''' <summary>
    ''' Collects every node's text depth-first, each parent before its children, so a nested FI node
    ''' is found as well.
    ''' </summary>
    Private Shared Function TreeTexts(nodes As TreeNodeCollection) As List(Of String)
        Dim texts As New List(Of String)
        For Each node As TreeNode In nodes
            texts.Add(node.Text)
            texts.AddRange(TreeTexts(node.Nodes))
        Next
        Return texts
    End Function

#End Region

End Class
