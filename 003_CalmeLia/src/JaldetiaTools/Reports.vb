' JaldetiaTools: the maker's own helper library that CalmeLia calls, rewritten from its callers
' (not a stand-in: it is the project's missing logic). This file holds the report helpers: PDF
' from print-preview pages (PDFsharp), chart images, the chart window and the grid look.

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace JaldetiaTools

    Partial Public Class Project

        ''' <summary>Asks for a file name and writes the preview pages to it as a PDF.</summary>
        Public Sub MakePDF(pages As PreviewPageInfo(), pageSettings As PageSettings, title As String, author As String, subject As String)
            If pages Is Nothing OrElse pages.Length = 0 Then
                MsgBox("There are no pages to save.", MsgBoxStyle.Exclamation, "PDF")
                Exit Sub
            End If
            Using d As New SaveFileDialog With {.Title = "Save " & title & " as PDF", .Filter = "PDF files|*.pdf",
                    .DefaultExt = "pdf", .FileName = title & ".pdf", .OverwritePrompt = True}
                If d.ShowDialog <> DialogResult.OK Then Exit Sub
                WritePDF(pages, pageSettings, title, author, subject, d.FileName)
                MsgBox("The report was saved to" & vbCrLf & d.FileName, MsgBoxStyle.Information, "PDF")
            End Using
        End Sub

        ''' <summary>Each page image becomes one PDF page of the page's size (at 150 dpi).</summary>
        Friend Shared Sub WritePDF(pages As PreviewPageInfo(), pageSettings As PageSettings, title As String, author As String, subject As String, fileName As String)
            Using doc As New PdfDocument
                doc.Info.Title = title
                If author <> "" Then doc.Info.Author = author
                If subject <> "" Then doc.Info.Subject = subject
                For Each info As PreviewPageInfo In pages
                    ' PhysicalSize is in hundredths of an inch.
                    Dim size As Size = info.PhysicalSize
                    If size.IsEmpty AndAlso pageSettings IsNot Nothing Then size = If(pageSettings.Landscape, New Size(pageSettings.PaperSize.Height, pageSettings.PaperSize.Width), New Size(pageSettings.PaperSize.Width, pageSettings.PaperSize.Height))
                    If size.IsEmpty Then size = info.Image.Size
                    Dim page As PdfPage = doc.AddPage()
                    page.Width = XUnit.FromPoint(size.Width * 0.72)
                    page.Height = XUnit.FromPoint(size.Height * 0.72)
                    Using bmp As New Bitmap(CInt(size.Width * 1.5), CInt(size.Height * 1.5)), ms As New MemoryStream
                        bmp.SetResolution(150, 150)
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.Clear(Color.White)
                            g.DrawImage(info.Image, New Rectangle(0, 0, bmp.Width, bmp.Height))
                        End Using
                        bmp.Save(ms, ImageFormat.Png)
                        ms.Position = 0
                        Using gfx As XGraphics = XGraphics.FromPdfPage(page), img As XImage = XImage.FromStream(ms)
                            gfx.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
                        End Using
                    End Using
                Next
                doc.Save(fileName)
            End Using
        End Sub

        ''' <summary>The chart drawn into an image of its size times scale; optionally copied to the clipboard too.</summary>
        Public Function GenerateImageFromChart(chart As C1Chart, scale As Single, copyToClipboard As Boolean) As Image
            Dim tmp As String = Path.GetTempFileName
            Dim img As Image
            Try
                chart.SaveImage(tmp, ImageFormat.Png, New Size(System.Math.Max(1, CInt(chart.Width * scale)), System.Math.Max(1, CInt(chart.Height * scale))))
                Using fs As New FileStream(tmp, FileMode.Open, FileAccess.Read), saved As Image = Image.FromStream(fs)
                    img = New Bitmap(saved)
                End Using
            Finally
                File.Delete(tmp)
            End Try
            If copyToClipboard Then Clipboard.SetImage(img)
            Return img
        End Function

        ''' <summary>
        ''' Shows the chart alone in a window, filling it, until the user closes it. The chart is
        ''' moved into the window; callers put it back where it was. tall shapes the window for
        ''' depth logs, otherwise it is wide.
        ''' </summary>
        Public Sub ShowChart(chart As Control, tall As Boolean)
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            Dim owner As Form = chart.FindForm
            Using f As New Form With {.Text = If(owner IsNot Nothing, owner.Text, "Chart"), .ShowInTaskbar = False, .ShowIcon = False,
                    .StartPosition = FormStartPosition.CenterScreen, .MinimizeBox = False,
                    .Size = If(tall, New Size(area.Width * 3 \ 5, area.Height * 9 \ 10), New Size(area.Width * 9 \ 10, area.Height * 7 \ 10))}
                chart.Parent = f
                chart.Location = Point.Empty
                chart.Size = f.ClientSize
                chart.Visible = True
                AddHandler f.Resize, Sub() chart.Size = f.ClientSize
                Try
                    f.ShowDialog()
                Finally
                    ' Taken out before the window is disposed, so the chart survives it.
                    f.Controls.Remove(chart)
                End Try
            End Using
        End Sub

        ''' <summary>Gives a grid the program's common look: blue style, centred bold headers, light alternate rows.</summary>
        Public Shared Sub DecorateFlexGrid(grid As C1FlexGrid, culture As String)
            grid.VisualStyle = VisualStyle.Office2010Blue
            grid.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            grid.Styles.Fixed.Font = New Font(grid.Font, FontStyle.Bold)
            grid.Styles.Alternate.BackColor = Color.FromArgb(240, 245, 255)
            grid.Styles.Highlight.BackColor = Color.FromArgb(255, 230, 150)
            grid.Styles.Highlight.ForeColor = Color.Black
        End Sub

    End Class

End Namespace
