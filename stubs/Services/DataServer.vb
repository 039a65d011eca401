' Stand-in for the program's web-service back end (server side). It answers from one plain XML
' data file shipped in stubs/Data and writes every save to a working copy, never to the shipped file.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace TALMEBEX.Services

    Public NotInheritable Class DataServer

        Private Shared _document As XDocument
        Private Shared _workingCopy As String

        ''' <summary>
        ''' Opens the data: the working copy when it exists, else a copy of the shipped file whose dates are
        ''' moved by the days from the day it is written for (its root's AsOfDt) to today.
        ''' </summary>
        Public Shared Sub Open(ByVal dataFile As String, ByVal workingCopy As String)
            _workingCopy = workingCopy
            If Not File.Exists(workingCopy) Then
                Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(workingCopy))
                Directory.CreateDirectory(folder)
                Dim data As XDocument = XDocument.Load(dataFile, LoadOptions.PreserveWhitespace)
                MoveDates(data.Root, (Date.Today - ParseDate(data.Root.@AsOfDt)).Days)
                data.Save(workingCopy, SaveOptions.DisableFormatting)
            End If
            _document = XDocument.Load(workingCopy)
        End Sub

        ''' <summary>Moves every date and date-time value by whole days; its form and time of day stay.</summary>
        Private Shared Sub MoveDates(ByVal root As XElement, ByVal days As Integer)
            For Each a As XAttribute In root.DescendantsAndSelf().Attributes()
                Dim m As Match = Regex.Match(a.Value, "^(\d{4}-\d{2}-\d{2})(T.*)?$")
                If m.Success Then a.Value = ParseDate(m.Groups(1).Value).AddDays(days).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & m.Groups(2).Value
            Next
        End Sub

        Private Shared Function ParseDate(ByVal text As String) As Date
            Return Date.ParseExact(text, "yyyy-MM-dd", CultureInfo.InvariantCulture)
        End Function

        Public Shared ReadOnly Property Root As XElement
            Get
                If _document Is Nothing Then Throw New InvalidOperationException("The data server is not open.")
                Return _document.Root
            End Get
        End Property

        ''' <summary>The rows of one table: the child elements of the element of that name under the root.</summary>
        Public Shared Function Table(name As String) As IEnumerable(Of XElement)
            Dim t As XElement = Root.Element(name)
            If t Is Nothing Then Return Enumerable.Empty(Of XElement)()
            Return t.Elements()
        End Function

        ''' <summary>Writes the data to the working copy.</summary>
        Public Shared Sub Save()
            SyncLock Root
                _document.Save(_workingCopy)
            End SyncLock
        End Sub

    End Class

End Namespace
