''' <summary>
''' The program's entry point.
''' </summary>
Public Module Program

    <STAThread()>
    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' Start does all the wiring and returns the window unshown. Application.Run then shows it
        ' and runs the message loop.
        Dim mainForm As MainForm = ShellApplication.Start(ShellSettings.Read(args))
        Application.Run(mainForm)
    End Sub

End Module
