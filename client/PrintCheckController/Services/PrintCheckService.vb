Imports System.Drawing.Printing
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.PrintCheckController.Interface.BusinessEntities
Imports TALMEBEX.PrintCheckController.Interface.Services

Namespace PrintCheckController.Services

    ''' <summary>Draws FIs (checks), one per page, on the MICR printer named in the application settings.</summary>
    Public Class PrintCheckService
        Implements IPrintCheckService

        ''' <summary>Message: no MICR printer is set.</summary>
        Private Const NoPrinterMessage As Integer = 10303
        ''' <summary>Message: the MICR printer is not available.</summary>
        Private Const PrinterNotAvailableMessage As Integer = 10305
        ''' <summary>Message: printing failed.</summary>
        Private Const PrintFailedMessage As Integer = 10306

        Public Function GetPrinterName() As String Implements IPrintCheckService.GetPrinterName
            ' The settings object is read from the "AppSettings" cache under the key "Data".
            ' TryCast turns a missing or differently typed entry into Nothing, so this returns an
            ' empty name instead of failing.
            Dim settings As cApplicationSettings = TryCast(CacheFactory.GetCacheManager("AppSettings").GetData("Data"), cApplicationSettings)
            If settings Is Nothing OrElse settings.MICRPrinter Is Nothing Then Return String.Empty
            Return settings.MICRPrinter
        End Function

        Public Function PrintChecks(ByVal batch As cPrintedChecksEntity, ByVal micrLine As Boolean) As Integer Implements IPrintCheckService.PrintChecks
            ' An empty batch counts as done before the printer is looked at, so it never produces
            ' a printer message.
            If batch.PrintedChecks.Count = 0 Then Return 0
            Dim printerName As String = GetPrinterName()
            ' The checks run in a fixed order, so the first one that fails decides the message: no
            ' printer set, then printer not installed or invalid, then any failure while printing.
            If String.IsNullOrEmpty(printerName) Then Return NoPrinterMessage

            Try
                ' The configured name is matched against the installed printers ignoring case,
                ' before any PrintDocument is created.
                If Not PrinterSettings.InstalledPrinters.Cast(Of String)().Contains(printerName, StringComparer.OrdinalIgnoreCase) Then Return PrinterNotAvailableMessage
                Using document As New PrintDocument()
                    document.PrinterSettings.PrinterName = printerName
                    If Not document.PrinterSettings.IsValid Then Return PrinterNotAvailableMessage
                    document.DocumentName = "FIs for family " & batch.FamilyCaseNumber
                    ' StandardPrintController prints without the progress dialog that
                    ' PrintDocument shows by default.
                    document.PrintController = New StandardPrintController()
                    ' The handler closes over pageIndex and prints one page per check. With three
                    ' checks pageIndex goes 1, 2, 3 and HasMorePages is True, True, False. Index 0
                    ' is always valid because an empty batch has already returned.
                    Dim pageIndex As Integer = 0
                    AddHandler document.PrintPage,
                        Sub(sender As Object, e As PrintPageEventArgs)
                            DrawCheck(e.Graphics, e.MarginBounds, batch.PrintedChecks(pageIndex), micrLine)
                            pageIndex += 1
                            e.HasMorePages = pageIndex < batch.PrintedChecks.Count
                        End Sub
                    ' Print raises PrintPage on this thread, so an exception thrown while drawing
                    ' reaches the Catch below and becomes PrintFailedMessage.
                    document.Print()
                End Using
            Catch ex As Exception
                ' The details go only to the trace listeners; the caller gets just the message
                ' number.
                Trace.WriteLine("Printing FIs failed: " & ex.ToString())
                Return PrintFailedMessage
            End Try
            Return 0
        End Function

        ''' <summary>Draws one check inside the page's margins (given in hundredths of an inch).</summary>
        Private Shared Sub DrawCheck(ByVal g As Graphics, ByVal margins As Rectangle, ByVal check As cPrintedCheck, ByVal micrLine As Boolean)
            ' Everything is drawn in points: text and lines then land at the same places on every
            ' printing system (in hundredths of an inch some place text and lines differently).
            g.PageUnit = GraphicsUnit.Point
            ' Margins come in hundredths of an inch, and 72 points make 100 hundredths, hence
            ' 0.72. Example: a left margin of 100 becomes 72 points.
            Dim area As New RectangleF(margins.Left * 0.72F, margins.Top * 0.72F, margins.Width * 0.72F, margins.Height * 0.72F)
            Using titleFont As New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold),
                  textFont As New Font(FontFamily.GenericSansSerif, 10),
                  boldFont As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold),
                  micrFont As New Font(FontFamily.GenericMonospace, 14)
                Dim x As Single = area.Left
                Dim y As Single = area.Top
                ' Each text line advances by the font's height plus a 3 point gap.
                Dim lineHeight As Single = textFont.GetHeight(g) + 3

                g.DrawString("Food Instrument", titleFont, Brushes.Black, x, y)
                Dim numberText As String = "FI # " & check.Number
                ' The FI number is right-aligned by starting it its measured width to the left of
                ' the right edge.
                g.DrawString(numberText, titleFont, Brushes.Black, area.Right - g.MeasureString(numberText, titleFont).Width, y)
                y += titleFont.GetHeight(g) + 9

                g.DrawString("Participant: " & check.ParticipantName, boldFont, Brushes.Black, x, y)
                y += lineHeight
                g.DrawString("Member ID: " & check.MemberId & "    Family ID: " & check.FFFamilyID.ToString() & "    Clinic: " & check.AgencyClinicID, textFont, Brushes.Black, x, y)
                y += lineHeight
                g.DrawString("First day to use: " & check.FirstUseDt.ToString("MM/dd/yyyy") & "    Last day to use: " & check.LastUseDt.ToString("MM/dd/yyyy"), textFont, Brushes.Black, x, y)
                y += lineHeight
                ' The certification end date is shown only on infant or child checks that carry
                ' one.
                If check.InfantOrChildInd AndAlso Not String.IsNullOrEmpty(check.ParticipantCertEndDateString) Then
                    g.DrawString("Certification ends: " & check.ParticipantCertEndDateString, textFont, Brushes.Black, x, y)
                    y += lineHeight
                End If
                If check.CashValueVoucherInd Then
                    g.DrawString("CASH-VALUE VOUCHER", boldFont, Brushes.Black, x, y)
                    y += lineHeight
                End If

                ' 6 points above and below this rule separate it from the header and from the
                ' first food line.
                y += 6
                g.DrawLine(Pens.Black, x, y, area.Right, y)
                y += 6
                For Each item As cPrintedCheckLineItem In check.LineItems
                    g.DrawString(item.Quantity.ToString(), boldFont, Brushes.Black, x, y)
                    ' Descriptions start 36 points (half an inch) right of the quantity. An
                    ' optional food goes on its own line, 50 points in, after "or".
                    g.DrawString(item.Description, textFont, Brushes.Black, x + 36, y)
                    y += lineHeight
                    If item.OptionalItem IsNot Nothing Then
                        g.DrawString("or " & item.OptionalItem.Description, textFont, Brushes.Black, x + 50, y)
                        y += lineHeight
                    End If
                Next
                y += 6
                g.DrawLine(Pens.Black, x, y, area.Right, y)
                ' Two line heights of space are left above the signature line.
                y += lineHeight * 2

                g.DrawString("Signature: ________________________________", textFont, Brushes.Black, x, y)
                If micrLine Then
                    Dim micrText As String = check.Number & "   " & check.AgencyClinicID
                    ' The MICR line is placed up from the bottom of the margin area by the font's
                    ' height, whatever point the content above reached.
                    g.DrawString(micrText, micrFont, Brushes.Black, x, area.Bottom - micrFont.GetHeight(g))
                End If
            End Using
        End Sub

    End Class

End Namespace
