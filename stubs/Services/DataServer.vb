' Stand-in for the program's web-service back end (server side). It answers from one plain XML
' data file shipped in stubs/Data and writes every save to a working copy, never to the shipped file.
Imports System.IO

Namespace TALMEBEX.Services

    Public NotInheritable Class DataServer

        Private Shared _document As XDocument
        Private Shared _workingCopy As String

        ''' <summary>Opens the data: the working copy when it exists, else a copy of the shipped file.</summary>
        Public Shared Sub Open(dataFile As String, workingCopy As String)
            _workingCopy = workingCopy
            If Not File.Exists(workingCopy) Then
                Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(workingCopy))
                Directory.CreateDirectory(folder)
                File.Copy(dataFile, workingCopy)
            End If
            _document = XDocument.Load(workingCopy)
        End Sub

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
