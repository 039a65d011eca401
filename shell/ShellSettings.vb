Imports System.Configuration

''' <summary>
''' What the shell needs to start: the data, the staff user and the family.
''' </summary>
Public Class ShellSettings

    ''' <summary>The shipped data file; a relative path starts at the program's folder.</summary>
    Public Property DataFile As String

    ''' <summary>The working copy that saves go to; a relative path starts at the program's folder.</summary>
    Public Property WorkingCopy As String

    ''' <summary>The staff user signed in at start.</summary>
    Public Property StaffUser As String

    ''' <summary>The benefit family loaded at start.</summary>
    Public Property FFFamilyID As Integer

    ''' <summary>The MICR check printer put into the application settings; empty when none is chosen.</summary>
    Public Property MICRPrinter As String = String.Empty

    ''' <summary>
    ''' Reads the settings from App.config. A first command-line argument names the family instead.
    ''' </summary>
    Public Shared Function Read(ByVal args As String()) As ShellSettings
        Dim app As System.Collections.Specialized.NameValueCollection = ConfigurationManager.AppSettings
        Dim settings As New ShellSettings With {
            .DataFile = app("DataFile"),
            .WorkingCopy = app("WorkingCopy"),
            .StaffUser = app("StaffUser"),
            .FFFamilyID = CInt(app("FFFamilyID")),
            .MICRPrinter = If(app("MICRPrinter"), String.Empty)}
        If args IsNot Nothing AndAlso args.Length > 0 Then
            settings.FFFamilyID = CInt(args(0))
        End If
        Return settings
    End Function

    ''' <summary>A full path: relative paths start at the program's folder.</summary>
    Friend Shared Function FullPath(ByVal path As String) As String
        Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, path))
    End Function

End Class
