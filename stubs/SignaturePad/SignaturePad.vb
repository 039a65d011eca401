' Stand-in for the signature pad device: every request is answered with a blank (white) signature image and a captured status.
Imports System.Drawing.Imaging
Imports System.IO

Namespace TALMEBEX.Devices

    ''' <summary>What the pad returns for one request.</summary>
    Public Class SignaturePadCapture
        ''' <summary>The signature image as PNG bytes.</summary>
        Public Property Image As Byte()
        ''' <summary>True when a signature was captured.</summary>
        Public Property Captured As Boolean
        ''' <summary>The person type the signer chose on the pad.</summary>
        Public Property PersonType As String
        ''' <summary>The position of the signer in the list of signers offered; -1 when none was offered.</summary>
        Public Property SignerIndex As Integer = -1
    End Class

    ''' <summary>The signature pad.</summary>
    Public NotInheritable Class SignaturePad

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Shows the text on the pad and waits for a signature. The signer is the first of the signers
        ''' offered, picks the first non-blank person type offered and signs; the image is blank.
        ''' </summary>
        Public Shared Function Capture(ByVal text As String, ByVal personTypes As IEnumerable(Of String), ByVal signers As IEnumerable(Of String)) As SignaturePadCapture
            Dim result As New SignaturePadCapture()
            If personTypes IsNot Nothing Then
                result.PersonType = personTypes.FirstOrDefault(Function(p) Not String.IsNullOrWhiteSpace(p))
            End If
            If signers IsNot Nothing AndAlso signers.Any() Then result.SignerIndex = 0
            Using picture As New Bitmap(400, 120)
                Using g As Graphics = Graphics.FromImage(picture)
                    g.Clear(Color.White)
                End Using
                Using stream As New MemoryStream()
                    picture.Save(stream, ImageFormat.Png)
                    result.Image = stream.ToArray()
                End Using
            End Using
            result.Captured = True
            Return result
        End Function

    End Class

End Namespace
