Imports System.IO
Imports System.Reflection
Imports Xunit
Imports TALMEBEX.Shell

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as the shell joins it, on a fresh working copy of the shipped data, answers the
''' message boxes it shows and runs a test's steps in the modal dialogs it opens.
''' </summary>
Friend NotInheritable Class ProgramRun
    Implements IDisposable

    Public ReadOnly Main As MainForm
    ''' <summary>The root WorkItem the program runs in.</summary>
    Public ReadOnly Root As Microsoft.Practices.CompositeUI.WorkItem
    Public ReadOnly WorkingCopy As String
    ''' <summary>The texts of the message boxes shown and closed so far.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _dialogSteps As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly _timer As New Timer With {.Interval = 50}

    ''' <param name="editData">Changes the shipped data (its root element) before the program starts.</param>
    Public Sub New(Optional family As Integer = 1001, Optional user As String = "supervisor", Optional printer As String = "MICR",
                   Optional editData As Action(Of XElement) = Nothing, Optional workingCopyPath As String = Nothing)
        WorkingCopy = If(workingCopyPath, Path.Combine(Path.GetTempPath(), "talmebex-tests", Guid.NewGuid().ToString("N") & ".xml"))
        If editData IsNot Nothing Then
            Dim data As XDocument = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "TALMEBEXData.xml"))
            editData(data.Root)
            Directory.CreateDirectory(Path.GetDirectoryName(WorkingCopy))
            data.Save(WorkingCopy)
        End If
        AddHandler _timer.Tick, AddressOf OnTick
        _timer.Start()
        Main = ShellApplication.Start(New ShellSettings With {.DataFile = "Data/TALMEBEXData.xml", .WorkingCopy = WorkingCopy,
                                                            .StaffUser = user, .FFFamilyID = family, .MICRPrinter = printer})
        Root = DirectCast(GetType(MainForm).GetField("_rootWorkItem", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), Microsoft.Practices.CompositeUI.WorkItem)
        Main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Runs the step on the next dialog of type T once it shows.</summary>
    Public Sub OnDialog(Of T As Form)(action As Action(Of T))
        _dialogSteps.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(DirectCast(f, T))))
    End Sub

    ''' <summary>The view shown in the main workspace.</summary>
    Public Function View(Of T As Form)() As T
        Return DirectCast(Main.Workspace.ActiveView, T)
    End Function

    ''' <summary>Clicks a link label as a user does.</summary>
    Public Shared Sub ClickLink(link As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    ''' <summary>Picks the entry of a combo box as a user does (SelectionChangeCommitted follows).</summary>
    Public Shared Sub Choose(combo As ComboBox, index As Integer)
        combo.SelectedIndex = index
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(combo, {System.EventArgs.Empty})
    End Sub

    ''' <summary>The PDF files in CUPS-PDF's folder, where the MICR queue writes what it prints.</summary>
    Public Shared Function PdfFiles() As List(Of String)
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        If Not Directory.Exists(folder) Then Return New List(Of String)
        Return Directory.GetFiles(folder, "*.pdf").ToList()
    End Function

    ''' <summary>
    ''' True once a PDF file that is not among <paramref name="before"/> holds that many pages (checks); waits up to
    ''' half a minute. Other runs may print on the queue at the same time.
    ''' </summary>
    Public Shared Function ChecksPrinted(before As List(Of String), pages As Integer) As Boolean
        For i As Integer = 1 To 300
            If PdfFiles().Except(before).Any(Function(pdf) PageCount(pdf) = pages) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    ''' <summary>The number of pages of a PDF file.</summary>
    Public Shared Function PageCount(pdf As String) As Integer
        Return Text.RegularExpressions.Regex.Matches(File.ReadAllText(pdf, Text.Encoding.ASCII), "/Type\s*/Page[^s]").Count
    End Function

    Private Sub OnTick(sender As Object, e As System.EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
                Continue For
            End If
            For Each hosted As Form In f.Controls.OfType(Of Form)().ToList()
                Dim i As Integer = _dialogSteps.FindIndex(Function(s) s.Key Is hosted.GetType())
                If i < 0 OrElse Not hosted.Visible Then Continue For
                Dim dialogStep As Action(Of Form) = _dialogSteps(i).Value
                _dialogSteps.RemoveAt(i)
                dialogStep(hosted)
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        Main.Close()
        Main.Dispose()
        File.Delete(WorkingCopy)
    End Sub

End Class
