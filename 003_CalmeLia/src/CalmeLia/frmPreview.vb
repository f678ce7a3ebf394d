' Builds a multi-page report on a PrintDocument, which is shown in a preview control, sent to a
' printer, or rendered to PDF. Each PrintPage call draws exactly one page and picks it from shared
' state. The choices are: a paged penetrometer log when IsWildcat or IsDCP is set, otherwise a
' cover page of assumption tables and images, then correlation tables paged through a temporary
' text file, then four-per-page correlation chart images, then an optional depth correlation
' chart. The counters m_PageNum, _n_corrCHpage and LastLine carry progress between calls, so the
' print, PDF and page-setup handlers zero them before each run. Chart images and table text are
' read from the "print" folder under the user's application data.
Namespace CalmeLia
Public Class frmPreview

    ''' <summary>
    ''' Pages already emitted in the current run. At 0 the cover page comes next, and after a full
    ''' render it is the page total shown by the navigation label. Log pages increment it before
    ''' drawing, so log page 1 covers depth 0 to the log depth.
    ''' </summary>
    Private m_PageNum As Integer
    ''' <summary>
    ''' Running number for non-assumption tables, put in place of "Table :" in their titles. It is
    ''' reset only when the form loads.
    ''' </summary>
    Private m_TableIndex As Integer

    'OPTIONS:
    Dim sngGraphHeight = 260


    Public Tables As New List(Of C1.Win.C1FlexGrid.C1FlexGrid)
    Public Images As New List(Of Image)
    Public Titles As New List(Of String)
    ''' <summary>
    ''' The cover page draws items 0, 1 and 2 as tables i to iii, and the Tag of item 0 is drawn as
    ''' text on the cover and in the page footer.
    ''' </summary>
    Public Assumptions As New List(Of C1.Win.C1FlexGrid.C1FlexGrid)


    ''' <summary>
    ''' Drawn side by side with CNimage on the cover page, each 20% of the margin width wide and 60%
    ''' of its height tall.
    ''' </summary>
    Public SPTimage As Image
    Public CNimage As Image
    ''' <summary>
    ''' Drawn at its natural size on the depth correlation page.
    ''' </summary>
    Public DepthCorrelationImage As Image
    Public LayersImage As Image


    ''' <summary>
    ''' Highest index of the _corr_N.txt tables and the _param_N/_stat_N chart images. The loops run
    ''' from 0 through it inclusive, so there are _CorrFiles + 1 of each.
    ''' </summary>
    Public _CorrFiles As Int16
    ''' <summary>
    ''' Chart pages drawn so far. Chart page k shows image indices (k-1)*4 through (k-1)*4+3.
    ''' </summary>
    Public _n_corrCHpage As Int16
    ''' <summary>
    ''' Index, in _page_split.txt, of the first line of the next table page. Every table page
    ''' re-reads the file from the start and skips the lines below this index.
    ''' </summary>
    Public LastLine As Int16
    Public _HasDepthCorrChart As Boolean
    Public _HasCorrCharts As Boolean

    Private TitleFont As New Font("verdana", 10, FontStyle.Bold, GraphicsUnit.Pixel)
    ''' <summary>
    ''' Set once the last table page has been drawn, so that the next PrintPage call enters the
    ''' chart branch. It is cleared after the last chart page.
    ''' </summary>
    Private IsCorrCharts As Boolean
    Private IsDepthCorrelation As Boolean
    ''' <summary>
    ''' Shared by the drawing helpers. DrawTable sets it to 14 or 21 and PrintPage sets 19 before
    ''' table rows, so its value depends on which of them ran last.
    ''' </summary>
    Private sngRowHeight As Single = 20


    ''' <summary>
    ''' Draws a double rule at the top with a project line and page number, and a double rule at the
    ''' bottom with version, licence, print time and assumption text. sngY_Top serves as both the
    ''' left x and the top y of these lines, and sngW is the right edge.
    ''' </summary>
    Private Sub DrawPageHeaderFooter(ByVal g As Graphics, ByVal sngY_Top As Single, ByVal sngW As Single, ByVal sngY_Bottom As Single)
        ' Any statement that fails, for example on a missing logo file or an empty list, is
        ' skipped and the rest of the header and footer still draws.
        On Error Resume Next

        g.DrawLine(Pens.Gray, sngY_Top, sngY_Top - 3, sngW, sngY_Top - 3)
        g.DrawLine(Pens.LightGray, sngY_Top + 2, sngY_Top - 1, sngW, sngY_Top - 1)

        If IO.File.Exists(myProject.CompanyLogoPath) Then
            ' The logo sits in a 60 x 30 box just above the top rule, and the leading spaces in
            ' the text below push it to the right of the logo.
            g.DrawImage(Image.FromFile(myProject.CompanyLogoPath), New RectangleF(sngY_Top + 1, sngY_Top - 33, 60, 30))
            g.DrawString("                  " & _
                         "Project: " & myProject.JobTitle & " | Job No.: " & myProject.JobCode & " | Location: " & myProject.Address & " | Client: " & myProject.Client & _
                         If(myProject.Boreholes.Count > 0, " | Borehole:" & myProject.Boreholes(0).Title, ""), New Font("Calibri", 8), Brushes.Black, sngY_Top, sngY_Top - 16)
        Else
            ' Without a logo there is room for the first borehole's X, Y and Z coordinates, which
            ' are appended in braces.
            g.DrawString("Project: " & myProject.JobTitle & " | Job No.: " & myProject.JobCode & " | Location: " & myProject.Address & " | Client: " & myProject.Client & _
                         If(myProject.Boreholes.Count > 0, " | Borehole:" & myProject.Boreholes(0).Title & "{" & myProject.Boreholes(0).Coordinates.X & "," & myProject.Boreholes(0).Coordinates.Y & "," & myProject.Boreholes(0).Coordinates.Z & "}", ""), New Font("Calibri", 8), Brushes.Black, sngY_Top, sngY_Top - 16)
        End If


        g.DrawString("Page " & m_PageNum, Me.Font, Brushes.Black, sngW - 40, sngY_Top - 16)

        g.DrawLine(Pens.Gray, sngY_Top, sngY_Bottom, sngW, sngY_Bottom)
        g.DrawLine(Pens.LightGray, sngY_Top + 2, sngY_Bottom - 2, sngW, sngY_Bottom - 2)

        ' The footer is two lines: the version, customer and print time, then the first
        ' assumptions Tag with the word "Following " removed.
        g.DrawString("CalmeLia " + My.Application.Info.Version.ToString() + "; " + _
                 "Licensed to: " + myProject.getCustomer + " printed on " & Now.Date & " @ " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & vbCrLf & _
                 Assumptions(0).Tag.ToString.Replace("Following ", ""), Me.Font, Brushes.Black, sngY_Top, sngY_Bottom)

    End Sub

    ''' <summary>
    ''' Dispatch order matters: log modes first, then chart pages, then the depth correlation page,
    ''' then the cover page, then correlation table pages. Each branch sets HasMorePages to decide
    ''' whether the framework calls this method again.
    ''' </summary>
    Private Sub prnDoc1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prnDoc1.PrintPage

        ' The default is another page; each branch below lowers it when the document ends.
        e.HasMorePages = True

        If IsWildcat Then
            m_PageNum += 1
            ' The page count comes from the z value of row Count-2, read as the deepest point. For
            ' example, a deepest z of 12 with a log depth of 5 gives 2.4, so pages 1 and 2 ask for
            ' more and page 3, since 3 < 2.4 is false, ends the document after showing 10 to 15.
            If m_PageNum < Val(dgWildcat.Rows(dgWildcat.Rows.Count - 2).Item("z").ToString) / WildcatLogDepth Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
            ' PlotWildcatLog reads m_PageNum after the increment to choose its depth window.
            PlotWildcatLog(e)
            Exit Sub

        ElseIf IsDCP Then
            m_PageNum += 1
            ' Same page rule as the other log mode, using the DCP grid and DCPLogDepth.
            If m_PageNum < Val(dgDCP.Rows(dgDCP.Rows.Count - 2).Item("z").ToString) / DCPLogDepth Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
            PlotDCPLog(e)
            Exit Sub
        End If


        If IsCorrCharts Then
            If _HasCorrCharts Then

                m_PageNum += 1

                Dim Loc1, Loc2 As New Point
                _n_corrCHpage += 1

                ' More chart pages remain while four images per page times pages drawn is under
                ' the file count. With _CorrFiles = 5 there are 6 files: page 1 gives 4 < 6 and
                ' continues, while page 2 gives 8 < 6, which is false, so it ends the chart run.
                If _n_corrCHpage * 4 < _CorrFiles + 1 Then
                Else
                    e.HasMorePages = False
                End If

                '' In Correlation Charts has over 4 boreholes, more than one page is needed to show their correlation charts
                DrawPageHeaderFooter(e.Graphics, e.MarginBounds.Top, e.MarginBounds.Width + e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height)
                '  4 correlation are plotted one next to the other on the page
                Dim _CNC, _IndexCorr As Int16

                For _CNC = 1 To 4
                    ' Page-wide image index; on chart page 2 the columns take indices 4, 5, 6 and
                    ' 7.
                    _IndexCorr = (_n_corrCHpage - 1) * 4 + _CNC - 1
                    Dim PathParams As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "/print/_param_" & _IndexCorr & ".png"
                    Dim PathStats As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "/print/_stat_" & _IndexCorr & ".png"
                    ' Each of the four columns is a quarter of the margin width wide. The
                    ' parameter image is drawn at the top and the statistics image from half the
                    ' margin height down.
                    Loc1 = New Point(e.MarginBounds.Left + (e.MarginBounds.Width / 4) * (_CNC - 1), e.MarginBounds.Top)
                    Loc2 = New Point((e.MarginBounds.Left + (e.MarginBounds.Width / 4) * (_CNC - 1)), e.MarginBounds.Top + (e.MarginBounds.Height / 2))

                    ' Indices past the last file have no parameter image, which leaves their
                    ' column empty on the final chart page.
                    If IO.File.Exists(PathParams) Then
                        ' Using disposes each image right after drawing, which releases the file.
                        Using img As Image = Image.FromFile(PathParams)
                            e.Graphics.DrawImage(img, Loc1)
                        End Using
                        Using img As Image = Image.FromFile(PathStats)
                            e.Graphics.DrawImage(img, Loc2)
                        End Using
                    End If

                Next
                ' More chart pairs go on the next page: IsCorrCharts stays set, HasMorePages True.
                If _n_corrCHpage * 4 < _CorrFiles + 1 Then Exit Sub
            End If

            ' Reached after the last chart page, or directly when there are no charts.
            IsCorrCharts = False

            ' After the last chart page this decides HasMorePages, whatever was set above.
            ' Clearing IsCorrCharts ends the chart branch after this page.
            If _HasDepthCorrChart Then
                IsDepthCorrelation = True
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
            Exit Sub
        End If

DrawDepthCorrelation:
        ' Entered from the chart branch's flag on a later call, or by the GoTo from the table
        ' section within the same call.
        If IsDepthCorrelation Then

            m_PageNum += 1

            DrawPageHeaderFooter(e.Graphics, e.MarginBounds.Top, e.MarginBounds.Width + e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height)

            Try

                If _HasDepthCorrChart Then 'Calculate, DepthCorrelationImage can be Nothing even though Depth Correlations chart is plotted
                    ' The image is placed 10 units inside the top-left margin corner. A failure is
                    ' reported in a message box, and the page still ends the document.
                    e.Graphics.DrawImage(DepthCorrelationImage, New Point(e.MarginBounds.Left + 10, e.MarginBounds.Top + 10))
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "PrintPage")
            End Try

            ' The depth correlation chart is always the last page.
            e.HasMorePages = False
            IsDepthCorrelation = False
            Exit Sub

        End If

        ' If it is not correlation charts, then plot other charts + parameters

        Dim RectSz As New SizeF
        ' These defaults are used by the cover page, which then overrides the width for each
        ' table.
        Dim LocX As Single = e.MarginBounds.Left + e.MarginBounds.Width * 0.05
        RectSz.Width = e.MarginBounds.Width * 0.9
        RectSz.Height = e.MarginBounds.Height * 0.45

        'Draw Assumptions Table
        Select Case m_PageNum
            ' The cover page is drawn only while no page has been emitted yet.
            Case 0

                If IO.File.Exists(myProject.CompanyLogoPath) Then
                    e.Graphics.DrawImage(Image.FromFile(myProject.CompanyLogoPath), New RectangleF(e.MarginBounds.Location, New SizeF(150, 72)))
                End If
                e.Graphics.DrawString(SoftwareName + " " + My.Application.Info.Version.ToString + vbCrLf + _
                                      "Licensed to : " + myProject.getCustomer, Me.Font, Brushes.Black, e.MarginBounds.Left + 250, e.MarginBounds.Top)


                RectSz.Width = e.MarginBounds.Width * 0.4
                ' Table i is placed 15% down the margin and is 40% of the width wide. Its Tag text
                ' is drawn just above it, at 13%.
                DrawTable(Assumptions(0), New PointF(e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height * 0.15), RectSz.Width, e, "Table i : Input Data and Assumptions", Nothing, True)
                e.Graphics.DrawString(Assumptions(0).Tag, Me.Font, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height * 0.13)

                RectSz.Width = e.MarginBounds.Width * 0.535
                ' Table ii starts at 43% of the width and is 53.5% wide, so it ends about 3.5%
                ' before the right margin.
                DrawTable(Assumptions(1), New PointF(e.MarginBounds.Left + e.MarginBounds.Width * 0.43, e.MarginBounds.Top + e.MarginBounds.Height * 0.15), RectSz.Width, e, "Table ii : Soil Layers From Existing Grade", Nothing, True)

                RectSz.Width = e.MarginBounds.Width * 0.4
                DrawTable(Assumptions(2), New PointF(e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height * 0.38), RectSz.Width, e, "Table iii : In-situ SPT/DCPT Test Results", Nothing, True)

                ' RectSz.Width is now 0.4 of the margin width, so the SPT image starts at
                ' Left+0.4W, the CN image at Left+0.6W (×1.5) and the stratigraphy bitmap at
                ' Left+0.8W (×2.0). The first two are 20% wide and the bitmap is 17% wide.
                e.Graphics.DrawImage(SPTimage, New RectangleF(New PointF(e.MarginBounds.Left + RectSz.Width, e.MarginBounds.Top + e.MarginBounds.Height * 0.35), New SizeF(e.MarginBounds.Width * 0.2, e.MarginBounds.Height * 0.6)))
                e.Graphics.DrawImage(CNimage, New RectangleF(New PointF(e.MarginBounds.Left + RectSz.Width * 1.5, e.MarginBounds.Top + e.MarginBounds.Height * 0.35), New SizeF(e.MarginBounds.Width * 0.2, e.MarginBounds.Height * 0.6)))
                e.Graphics.DrawImage(Image.FromFile(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "/print/_stratigraphy.bmp"), New RectangleF(New PointF(e.MarginBounds.Left + RectSz.Width * 2.0, e.MarginBounds.Top + e.MarginBounds.Height * 0.35), New SizeF(e.MarginBounds.Width * 0.17, e.MarginBounds.Height * 0.6)))

                ' Incrementing here means the next call sees m_PageNum = 1 and skips the cover
                ' case, while HasMorePages stays True.
                m_PageNum += 1
                Exit Sub

        End Select

        ' Row pitch for correlation table rows. It is set here because DrawTable on the cover
        ' changed the shared value.
        sngRowHeight = 19

        ' Draw CORRELATION CHARTS -------------------------------------
        If Not _HasCorrCharts Then
            ' Without correlation tables, the report after the cover is only the depth correlation
            ' page, or nothing.
            IsCorrCharts = False
            ' The GoTo draws the depth correlation page in this same call instead of leaving this
            ' page blank.
            If _HasDepthCorrChart Then
                IsDepthCorrelation = True
                e.HasMorePages = True
                GoTo DrawDepthCorrelation
            Else
                e.HasMorePages = False
            End If
            Exit Sub
        End If

        ' Rows that fit below the top margin, less one. For example, a margin height of 750 gives
        ' 750/19 − 1 ≈ 38.47, which is stored in an Int16 as 38.
        Dim maxrowinpage As Int16 = e.MarginBounds.Height / sngRowHeight - 1

        ' Collecting all rows for correlation charts in temp files
        Dim FilesPath As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\print\"
        ' The split file is rebuilt from the source tables on every table page. Its content is the
        ' same each time, so LastLine indices stay valid between calls.
        Dim swPS As New IO.StreamWriter(FilesPath & "_page_split.txt")


        Dim _count, _n_rowpage As Int16

        ' The loop is inclusive, so files 0 through _CorrFiles are read, matching the chart count
        ' used above.
        For _count = 0 To _CorrFiles
            Dim Sr As New IO.StreamReader(FilesPath & "_corr_" & _count & ".txt")
            Dim Str_Title1 As String
            Dim Str_Title2 As String
            Dim line As String

            ' The counter starts at 2 to account for the header lines copied below.
            _n_rowpage = 2

            With Sr

                ' The first three lines, two titles and one more, are copied as they are. The
                ' third is kept in line and is repeated under the "continued" title after every
                ' break.
                Str_Title1 = .ReadLine
                swPS.WriteLine(Str_Title1)
                Str_Title2 = .ReadLine
                swPS.WriteLine(Str_Title2)
                line = .ReadLine
                swPS.WriteLine(line)

                Do While Not .EndOfStream
                    _n_rowpage += 1

                    If (_n_rowpage > maxrowinpage) Then
                        _n_rowpage = 1
                        ' The separator marks a page break that the reading loop below looks for.
                        swPS.WriteLine("****** ******")
                        swPS.WriteLine(Str_Title1 & " ... continued")
                        swPS.WriteLine(line)
                    End If
                    swPS.WriteLine(.ReadLine)

                Loop
                .Close()
            End With
            ' A separator after each file makes every table start on a new page.
            swPS.WriteLine("****** ******")
        Next
        swPS.Close()

        Dim Sr1 As New IO.StreamReader(FilesPath & "_page_split.txt")
        Dim Str As String
        Dim _linecount As Int16
        ' Vertical row slot for drawing. Starting at -1 puts the first drawn row in slot 0, at the
        ' top margin.
        Dim rowsECount As Int16 = -1
        Dim varColsX(0) As Single
        Dim arrLngt() As Object
        varColsX(0) = e.MarginBounds.Left

        _linecount = -1


        ' The file is read from its first line on every page, and lines before LastLine are only
        ' counted, not drawn.
        While Sr1.EndOfStream = False
            _linecount += 1


            Str = Sr1.ReadLine
            ' The page ends at the first separator at or after LastLine, and LastLine moves just
            ' past it for the next call.
            If _linecount >= LastLine And Str.StartsWith("******") Then
                LastLine = _linecount + 1
                Exit While
            End If

            ' arrLngt is local, so on every page the column positions come from the first "<<<"
            ' line in the file, whether or not it lies before LastLine.
            If arrLngt Is Nothing And Str.StartsWith("<<<") Then
                rowsECount += 1
                Str = Str.Replace("<<<", "")
                arrLngt = Str.Split(",")
                ReDim varColsX(arrLngt.Length - 1)
                Dim sngTwidth As Single

                ' Column 1 is forced to 140 and any width of -1 becomes 150 before the total is
                ' taken.
                arrLngt(1) = "140"
                For i As Int16 = 0 To arrLngt.Length - 1
                    If Val(arrLngt(i)) = -1 Then arrLngt(i) = "150"
                    sngTwidth += Val(arrLngt(i))
                Next

                ' Column x positions are proportional to the widths against the total less 15. For
                ' example, widths "50,80,-1" become 50, 140, 150 with total 325, so on a 1000-unit
                ' margin x1 = Left+430.8 and x2 = x1+461.5.
                sngTwidth -= 15
                varColsX(0) = e.MarginBounds.Left
                For j As Int16 = 1 To arrLngt.Length - 1
                    varColsX(j) = varColsX(j - 1) + (Val(arrLngt(j)) / sngTwidth) * Val(e.MarginBounds.Width)
                Next
                ' Reading the next line here keeps the widths line itself from being drawn.
                _linecount += 1
                Str = Sr1.ReadLine
            End If

            If _linecount >= LastLine Then

                rowsECount += 1

                ' Later "<<<" lines give back their slot so they leave no gap.
                If Str.StartsWith("<<<") Then rowsECount -= 1
                DrawRow_Correlation(Str, e.Graphics, varColsX, e.MarginBounds.Top + rowsECount * sngRowHeight)

                ' The first line of the file gives back its slot, so the line after it is drawn at
                ' the same y.
                If _linecount = 0 Then rowsECount -= 1
            End If

        End While

        ' More pages are always requested here; the chart or depth correlation branch on a later
        ' call ends the document.
        m_PageNum += 1
        e.HasMorePages = True

        DrawPageHeaderFooter(e.Graphics, e.MarginBounds.Top, e.MarginBounds.Width + e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height)

        ' Once the split file has been read to its end, the next call switches to chart pages.
        If Sr1.EndOfStream Then IsCorrCharts = True

        Sr1.Close()
    End Sub

    ''' <summary>
    ''' Draws one table line. Lines starting with "&gt;&gt;&gt;" are titles, lines starting with
    ''' "~~~" are headers, and other lines are "|"-separated fields placed at varColsX. Lines that
    ''' are neither titles nor contain "|" are dropped.
    ''' </summary>
    Private Sub DrawRow_Correlation(ByVal strRow As String, ByVal g As Graphics, ByVal varColsX() As Single, ByVal sngY As Single)
        On Error Resume Next

        ' Static keeps the shading flag across calls and pages, so row shading alternates through
        ' the whole table run.
        Static blnShadeRow As Boolean

        blnShadeRow = Not blnShadeRow

        Dim IsHeader, IsTitle As Boolean

        If strRow.StartsWith(">>>") Then IsTitle = True
        If strRow.StartsWith("~~~") Then IsHeader = True

        If Not (strRow.Contains("|") Or IsTitle) Then Exit Sub

        If IsHeader Then

            g.FillRectangle(Brushes.LightGray, varColsX(0), sngY - 2, varColsX(UBound(varColsX)) - varColsX(0), sngRowHeight + 1)
            strRow = strRow.Replace("~~~", "")
            sngY -= 2
            ' Setting the flag means the row after a header toggles to unshaded.
            blnShadeRow = True
        ElseIf IsTitle Then
            g.DrawString(strRow.Replace(">>>", ""), TitleFont, Brushes.Brown, varColsX(0), sngY - 1)
            Exit Sub
        ElseIf blnShadeRow Then
            g.FillRectangle(New SolidBrush(Color.FromArgb(255, 240, 240, 255)), varColsX(0), sngY - 2, varColsX(UBound(varColsX)) - varColsX(0), sngRowHeight + 1)
        End If

        Dim stm As String
        ' The last entry of varColsX is used only as the right edge of the shading, so fields are
        ' drawn for the columns before it.
        For j As Int16 = 0 To varColsX.Length - 2
            ' A field is drawn only when it differs from the field before and its column starts
            ' further right, so repeated adjacent values appear once. A single-space field is
            ' always drawn.
            If strRow.Split("|")(j) = " " Or (strRow.Split("|")(j) <> strRow.Split("|")(j - 1) And varColsX(j) > varColsX(j - 1)) Then
                stm = strRow.Split("|")(j)
                ' A tab field prints "*" and a single-space field prints "~".
                If stm = vbTab Then
                    g.DrawString("*", Me.Font, Brushes.Black, varColsX(j), sngY)
                ElseIf stm = " " Then
                    g.DrawString("~", Me.Font, Brushes.Black, varColsX(j), sngY)
                Else
                    ' In the last column of non-header rows the text names a PNG under EQ beside
                    ' the executable. It is scaled to the row height with its aspect kept: a 40 x
                    ' 20 image at a row height of 19 draws 38 x 19. Without the file the text is
                    ' drawn instead.
                    If j = varColsX.Length - 2 And Not IsHeader Then
                        Dim path As String = Application.StartupPath & "/EQ/" & stm & ".png"
                        If IO.File.Exists(path) Then
                            Using img As Image = Image.FromFile(path)
                                g.DrawImage(img, varColsX(j), sngY, img.Width * sngRowHeight / img.Height, sngRowHeight)
                            End Using
                        Else
                            g.DrawString(stm, IIf(IsHeader, TitleFont, Me.Font), IIf(IsHeader, Brushes.Navy, Brushes.Black), varColsX(j), sngY, StringFormat.GenericTypographic)
                        End If
                    Else
                        g.DrawString(stm, IIf(IsHeader, TitleFont, Me.Font), IIf(IsHeader, Brushes.Navy, Brushes.Black), varColsX(j), sngY, StringFormat.GenericTypographic)
                    End If

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' StartPage is zero-based and the label is one-based. The total comes from m_PageNum as left
    ''' by the last render.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        btnPrev.Enabled = True
        btnNext.Enabled = True
        If prnPreview.StartPage > 0 Then prnPreview.StartPage -= 1
        If prnPreview.StartPage < 1 Then btnPrev.Enabled = False
        lblPage.Text = "Page " & (prnPreview.StartPage + 1) & " / " & m_PageNum
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        btnPrev.Enabled = True
        btnNext.Enabled = True
        ' The page advances only up to the last rendered page, and Next is disabled once the last
        ' page is shown.
        If prnPreview.StartPage < m_PageNum Then prnPreview.StartPage += 1
        If prnPreview.StartPage + 1 >= m_PageNum Then btnNext.Enabled = False
        lblPage.Text = "Page " & (prnPreview.StartPage + 1) & " / " & m_PageNum

    End Sub

    ''' <summary>
    ''' Draws grid g as a table at loc: a numbered title, a header band from row 0, alternating row
    ''' shading, and columns sized by fixed fractions of tablew. It sets the shared row height to 14
    ''' for assumption tables and to 21 otherwise.
    ''' </summary>
    Private Sub DrawTable(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal loc As PointF, ByVal tablew As Single, ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal Title As String, Optional ByVal img As Image = Nothing, Optional ByVal IsAssumption As Boolean = False)

        ' Shows a wait cursor while the table is drawn.
        Me.Cursor = Cursors.WaitCursor

        If Not IsAssumption Then m_TableIndex += 1

        'end row Index 0
        sngRowHeight = IIf(IsAssumption, 14, IIf(Title.ToLower.Contains("shear wave"), 21, 21))


        Dim sngColwidth As Single
        Dim _recSz As New RectangleF
        Dim ForeColor As Color = Color.Blue
        Dim Fnt As New Font(Me.Font.Name, 6, FontStyle.Regular)
        Dim DarkGrayBrush As Brush = New SolidBrush(Color.FromArgb(50, 200, 200, 200))
        Dim SideBrush As Brush = New SolidBrush(Color.FromArgb(50, 235, 235, 230))
        Dim BlackBrush As Brush = New SolidBrush(Color.FromArgb(255, 30, 30, 30))
        Dim BlueBrush As Brush = New SolidBrush(Color.FromArgb(255, 45, 90, 175))

        ' Draw Table Name
        e.Graphics.DrawString(Title.Replace("Table :", "Table " & m_TableIndex & " :") + ".", Me.Font, Brushes.Black, loc.X, loc.Y)
        ' The title takes 15 units, then a 3-unit rule and a header band one row plus 8 tall.
        loc.Y += 15
        e.Graphics.DrawLine(New Pen(Color.DarkGray, 3), New PointF(loc.X, loc.Y), New PointF(loc.X + tablew, loc.Y))
        e.Graphics.FillRectangle(DarkGrayBrush, New RectangleF(loc.X, loc.Y, tablew, sngRowHeight + 8))
        e.Graphics.DrawLine(New Pen(Color.DarkGray, 3), New PointF(loc.X, loc.Y + sngRowHeight + 8), New PointF(loc.X + tablew, loc.Y + sngRowHeight + 8))

        ' DRAW COLUMNS: column headers
        Dim init_col As Short = IIf(IsAssumption, 0, 1)
        Dim i, j As Integer
        For i = 0 To g.Rows.Count - 1
            ' From row 1 on, rows move 8 down to clear the taller header band.
            If i = 1 Then loc.Y += 8
            ' Even rows get a faint shade, and every row gets a thin top line.
            If i Mod 2 = 0 Then e.Graphics.FillRectangle(SideBrush, loc.X, loc.Y + i * sngRowHeight, tablew, sngRowHeight)
            e.Graphics.DrawLine(New Pen(Color.LightGray, 1), New PointF(loc.X, loc.Y + i * sngRowHeight), New PointF(loc.X + tablew, loc.Y + i * sngRowHeight))

            _recSz = New RectangleF(loc.X, loc.Y + i * sngRowHeight, 0, sngRowHeight)
            For j = init_col To g.Cols.Count - 1
                ' Widths are fractions of tablew by position after init_col. A three-column
                ' assumption table gets 0.25, 0.15 and 0.295.
                Select Case j
                    Case init_col
                        ' A two-column assumption table gets 0.75 for its first column, giving 0.9
                        ' of tablew with the second column's 0.15.
                        If IsAssumption And g.Cols.Count = 2 Then
                            sngColwidth = 0.75
                        Else : sngColwidth = 0.25
                        End If
                    Case init_col + 1 : sngColwidth = 0.15
                    Case init_col + 2 : sngColwidth = 0.295
                    Case init_col + 3 : sngColwidth = 0.095
                    Case init_col + 4 : sngColwidth = 0.095
                    Case init_col + 5 : sngColwidth = 0.095
                    Case init_col + 6 : sngColwidth = 0.095
                End Select

                ' Non-assumption tables start at column 1 and then override by absolute index:
                ' column 1 becomes 0.125 (0.25 halved), column 2 is hidden at width 0, column 3 is
                ' 0.15, column 4 is 0.45 and column 5 keeps 0.095.
                If Not IsAssumption Then
                    If j = 1 Then sngColwidth *= 0.5
                    If j = 2 Then sngColwidth = 0.0
                    If j = 3 Then sngColwidth = 0.15
                    If j = 4 Then sngColwidth = 0.45
                End If

                _recSz.Width = sngColwidth * tablew
                If i = 0 Then ' print headers
                    ' Header cells get two row heights so their text can wrap onto a second line.
                    _recSz.Height += sngRowHeight
                    If j >= 1 Then
                        ' Equal adjacent header cells print once, which lets one header span
                        ' several columns.
                        If g.Rows(0).Item(j) <> g.Rows(0).Item(j - 1) Then
                            e.Graphics.DrawString(g.Rows(0).Item(j), Fnt, Brushes.Black, _recSz)
                        End If
                    Else
                        e.Graphics.DrawString(g.Rows(0).Item(j), Fnt, Brushes.Black, _recSz)
                    End If
                    _recSz.Height -= sngRowHeight
                Else
                    If IsAssumption = False Then Stop
                    ' Body rows use the form font, with column 1 in blue and the rest in
                    ' near-black.
                    e.Graphics.DrawString(g.Rows(i).Item(j), Me.Font, IIf(i = 0, Brushes.DarkBlue, IIf(j = 1, BlueBrush, BlackBrush)), _recSz)
                End If

                ' The next cell starts where this one ends.
                _recSz.X += _recSz.Width
            Next

        Next

        ' print image
        If Not img Is Nothing Then e.Graphics.DrawImage(img, New RectangleF(New Point(loc.X, loc.Y + i * sngRowHeight - 10), New Size(tablew, sngGraphHeight)))


        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Preset zoom factors, where 1.0 is actual size.
    ''' </summary>
    Private Sub btnZoom_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom.ButtonClick, btnZ100.Click
        prnPreview.Zoom = 1.0
    End Sub

    Private Sub btnZ50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZ50.Click
        prnPreview.Zoom = 0.5
    End Sub

    Private Sub btnZ200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZ200.Click
        prnPreview.Zoom = 1.5
    End Sub

    ''' <summary>
    ''' Printing is refused in trial mode; otherwise the page counters are reset and the document
    ''' goes to the chosen printer.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            If IsTrialVersion Then
                MsgBox("Printing and Export to PDF is Disabled in Trial Mode!", MsgBoxStyle.Exclamation, "Print")
                Exit Sub
            End If

            ' PrintPage draws the cover only at page 0 and resumes tables and charts from LastLine
            ' and _n_corrCHpage, so these must start at zero.
            _n_corrCHpage = 0
            LastLine = 0
            m_PageNum = 0

            prnPrintDialog.AllowSomePages = True
            ' The dialog opens on the document's current settings, and its choice is copied back
            ' only on OK.
            prnPrintDialog.PrinterSettings = prnDoc1.PrinterSettings
            prnPrintDialog.UseEXDialog = True

            If prnPrintDialog.ShowDialog = DialogResult.OK Then
                prnDoc1.PrinterSettings = prnPrintDialog.PrinterSettings
                prnDoc1.Print()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Print")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the report font, title and window layout, and page settings: portrait for the log
    ''' modes, landscape for the report, and margins on every side.
    ''' </summary>
    Private Sub frmPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next

        With prnPreview

            Me.Font = New Font("Verdana", 7, FontStyle.Regular, GraphicsUnit.Point)


            ' PrintDocument margins are in hundredths of an inch, so half of this is 50, or half
            ' an inch.
            Const sngMargin As Single = 100
            ' ------------ Hide the Help Button form the Title Bar ------------
            HelpButton = blnShowHelpButton
            MinimizeBox = Not blnShowHelpButton
            Me.Text = SoftwareName + " " + My.Application.Info.Version.ToString + " - Report Preview"
            '-----------------------------------------------------------------

            m_TableIndex = 0

            .Columns = 1
            .Zoom = 1.0
            If IsWildcat Or IsDCP Then
                prnDoc1.DefaultPageSettings.Landscape = False
            Else
                prnDoc1.DefaultPageSettings.Landscape = True
            End If

            ' Requests the printer's high resolution setting.
            prnDoc1.DefaultPageSettings.PrinterResolution.Kind = Printing.PrinterResolutionKind.High
            prnDoc1.DefaultPageSettings.Margins.Top = sngMargin / 2
            prnDoc1.DefaultPageSettings.Margins.Bottom = sngMargin / 2
            prnDoc1.DefaultPageSettings.Margins.Left = sngMargin / 2
            prnDoc1.DefaultPageSettings.Margins.Right = sngMargin / 2

            'SET THE SHORTCUT KEYS INFORMATION..
            btnPrev.ToolTipText = "Previous Page" + vbCrLf + "Shortcut: (Page Down)"
            btnNext.ToolTipText = "Next Page" + vbCrLf + "Shortcut: (Page Up)"
            lblShortcuts.Text = "Zoom In: (Ctrl + Up) " + vbCrLf + "Zoom Out: (Ctrl + Down)"


            ' The form covers the primary screen's working area.
            Me.Location = New Point(0, 0)
            Me.Size = New Size(Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)


        End With
    End Sub

    Private Sub frmPreview_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Show_JaldetiaHelp(Me, "80")
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
        ' Each step scales the zoom by the factor, so ten zoom-ins from 1.0 give about 2.59.
        prnPreview.Zoom *= 0.9
    End Sub

    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        prnPreview.Zoom *= 1.1
    End Sub

    Private Sub btnPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageSetup.Click

        prnPageSetupDialog.PageSettings = prnDoc1.DefaultPageSettings

        ' A cancelled dialog leaves both the settings and the preview unchanged.
        If prnPageSetupDialog.ShowDialog = DialogResult.Cancel Then Exit Sub

        ' The counters are reset before the preview re-renders, so rendering starts again at the
        ' cover.
        _n_corrCHpage = 0
        LastLine = 0
        m_PageNum = 0

        prnDoc1.DefaultPageSettings = prnPageSetupDialog.PageSettings
        ' Invalidating the preview makes it run PrintPage again with the new page settings.
        prnPreview.InvalidatePreview()
    End Sub


    ''' <summary>
    ''' Preview layouts of one, two or four pages, each with a zoom that fits it.
    ''' </summary>
    Private Sub btn1Page_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1Page.Click
        prnPreview.Columns = 1 : prnPreview.Rows = 1
        prnPreview.Zoom = 0.85
    End Sub

    Private Sub btn2page_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2page.Click
        prnPreview.Columns = 2 : prnPreview.Rows = 1
        prnPreview.Zoom = 0.7
    End Sub


    Private Sub btn4page_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4page.Click
        prnPreview.Columns = 2 : prnPreview.Rows = 2
        prnPreview.Zoom = 0.5
    End Sub


    Public WildcatInfo As String

    ''' <summary>
    ''' Scale maxima: each of the Qd and N charts maps 0 to its maximum across 153 units.
    ''' </summary>
    Public Wildcat_QdChartMax As Single
    Public Wildcat_NChartMax As Single

    ''' <summary>
    ''' Depth covered by one log page, in the same unit as the grid's z column.
    ''' </summary>
    Public WildcatLogDepth As Int16 = 5
    ''' <summary>
    ''' Read by column name: z, qd, nd, n60, cons_fine and cons_coarse. Row Count-2 is taken as the
    ''' deepest point.
    ''' </summary>
    Public dgWildcat As C1.Win.C1FlexGrid.C1FlexGrid
    Public IsWildcat As Boolean
    ''' <summary>
    ''' Draws one log page for depths (m_PageNum-1)*D through m_PageNum*D. It shows a header with
    ''' project details, a table of depth, blow count, Qd, N(60) and consistency, and two line
    ''' charts for Qd and for Nd with N(60).
    ''' </summary>
    Private Sub PlotWildcatLog(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim FontName As String = "Georgia"
        Dim fnt1 As New Font(FontName, 24, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Pixel)
        Dim fnt2 As New Font(FontName, 12, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim fnt3 As New Font(FontName, 10, FontStyle.Regular, GraphicsUnit.Pixel)

        Dim penDash As New Pen(Color.Gray, 1)
        penDash.DashStyle = Drawing2D.DashStyle.Dash

        With e.Graphics
            Dim Left As Single = e.MarginBounds.Left
            Dim Right As Single = e.MarginBounds.Width + Left
            Dim xWidth As Single = Right - Left
            ' The header area takes the top 200 units. The table frame runs from there down to the
            ' margin height, with a 40-unit column-title band.
            Dim yDepth As Single = 200
            Dim Bottom As Single = e.MarginBounds.Height
            Dim yHight As Single = Bottom - yDepth

            .DrawString("WILDCAT  DYNAMIC  PENETROMETER  LOG", fnt1, Brushes.Chocolate, e.MarginBounds.Width / 2 - 235, e.MarginBounds.Top)

            Dim info, info2 As String
            info = info + "Job Title : " + myProject.JobTitle + vbCrLf
            info = info + "Job Code : " + myProject.JobCode + vbCrLf
            info = info + "Client : " + myProject.Client + vbCrLf
            info = info + "Address : " + myProject.Address
            info2 = info2 + info + vbCrLf + "Borehole : " + If(myProject.Boreholes.Count > 0, myProject.Boreholes(0).Title, myProject.Testhole) + vbCrLf
            info2 = info2 + "Logged By : " + myProject.CalculatedBy

            .DrawString(info2, fnt2, Brushes.Black, e.MarginBounds.Width / 2 - 50, e.MarginBounds.Top + 50)
            .DrawString("DCP Specifications:" + vbCrLf + WildcatInfo, fnt2, Brushes.Black, e.MarginBounds.Width - 200, e.MarginBounds.Top + 50)

            If System.IO.File.Exists(myProject.CompanyLogoPath) Then .DrawImage(Image.FromFile(myProject.CompanyLogoPath), e.MarginBounds.Left, e.MarginBounds.Top + 50, 100, 50)
            .DrawString(myProject.CompanyName + vbCrLf + myProject.CompanyDescr, fnt2, Brushes.DarkBlue, e.MarginBounds.Left, e.MarginBounds.Top + 101)
            .DrawRectangle(Pens.Black, New Rectangle(Left, yDepth, xWidth, yHight))
            .DrawLine(New Pen(Color.Black, 1), Left, yDepth + 40, Right, yDepth + 40)
            .FillRectangle(Brushes.LightGray, Left, yDepth, xWidth, 40)

            Dim xLoc As Single = Left + xWidth * 0.1
            .DrawLine(New Pen(Color.Black, 1), xLoc, yDepth, xLoc, Bottom)
            .DrawString("Depth", fnt2, Brushes.Black, Left + 17, yDepth)
            .DrawString(" (m)         (ft)", fnt2, Brushes.Black, Left, yDepth + 20)

            xLoc = Left + xWidth * 0.07
            .DrawLine(New Pen(Color.Black, 1), xLoc + 80, yDepth, xLoc + 80, Bottom)
            .DrawString("Blows" + vbCrLf + "/ 10cm", fnt2, Brushes.Black, xLoc + 29, yDepth + 5)

            xLoc = Left + xWidth * 0.15
            .DrawLine(New Pen(Color.Black, 1), xLoc + 120, yDepth, xLoc + 120, Bottom)
            .DrawString("Cone Resistance", fnt2, Brushes.Black, xLoc + 24, yDepth)
            .DrawString("Qd (MPa)", fnt2, Brushes.Black, xLoc + 37, yDepth + 20)

            xLoc = Left + xWidth * 0.19
            .DrawLine(New Pen(Color.Black, 1), xLoc + 160, yDepth, xLoc + 160, Bottom)
            .DrawString("Inferred", fnt2, Brushes.Black, xLoc + 100, yDepth + 3)
            .DrawString("SPT N(60)", fnt2, Brushes.Black, xLoc + 95, yDepth + 21)

            xLoc = Left + xWidth * 0.19
            .DrawLine(New Pen(Color.Black, 1), xLoc + 285, yDepth, xLoc + 285, Bottom)
            .DrawLine(New Pen(Color.Black, 1), xLoc + 225, yDepth + 16, xLoc + 225, Bottom)
            .DrawString("Inferred Consistency", fnt2, Brushes.Black, xLoc + 163, yDepth + 2)
            .DrawString("Fine" + vbCrLf + "grained", fnt3, Brushes.Black, xLoc + 165, yDepth + 17)
            .DrawString("Coarse" + vbCrLf + "grained", fnt3, Brushes.Black, xLoc + 230, yDepth + 17)

            xLoc = Left + xWidth * 0.19
            .DrawString("Cone Resistance", fnt2, Brushes.Black, xLoc + 320, yDepth + 2)
            .DrawString("Qd (MPa)", fnt2, Brushes.Black, xLoc + 333, yDepth + 22)

            Dim penDash2 As New Pen(Color.Blue, 2)
            penDash2.DashStyle = Drawing2D.DashStyle.Dash
            xLoc = Left + xWidth * 0.19
            .DrawLine(penDash2, xLoc + 450, yDepth + 10, xLoc + 475, yDepth + 10)
            .DrawString("Wildcat Blows Nd", fnt2, Brushes.Black, xLoc + 485, yDepth + 2)
            penDash2.DashStyle = Drawing2D.DashStyle.DashDot
            penDash2.Color = Color.Orange
            .DrawLine(penDash2, xLoc + 450, yDepth + 30, xLoc + 475, yDepth + 30)
            .DrawString("Inferred SPT N(60)", fnt2, Brushes.Black, xLoc + 485, yDepth + 22)

            ' Data starts 50 below the frame top, under the title band, and ends 10 above the
            ' frame bottom.
            yDepth += 50
            Bottom -= 10

            Dim xLoc1, xLoc2, xLoc3 As Single
            Dim IsStartPlot As Boolean
            Dim Lastnd, lastn60, lastz, lastqd As Single

            ' Layout
            ' DEPTH COLUMN SCALE
            For xLoc1 = yDepth To Bottom Step (Bottom - yDepth) / WildcatLogDepth / 10
                .DrawLine(New Pen(Color.DarkBlue, 1), Left + 2, xLoc1, Left + 6, xLoc1)
            Next
            ' Labels every half unit, offset by earlier pages. With a depth of 5, page 2 is
            ' labelled 5.0, 5.5 and so on up to 10.0.
            For xLoc1 = yDepth To Bottom Step (Bottom - yDepth) / WildcatLogDepth / 2
                .DrawLine(New Pen(Color.Green, 1), Left + 2, xLoc1, Left + 10, xLoc1)

                .DrawLine(penDash, Left + 435, xLoc1, Right - 8, xLoc1)
                .DrawString(Math.Round((xLoc1 - yDepth) / (Bottom - yDepth) * WildcatLogDepth + (m_PageNum - 1) * WildcatLogDepth, 1), fnt2, Brushes.Black, Left + 10, xLoc1 - 8)
            Next

            ' Foot ticks start at the first whole foot after the page top and stop at the last
            ' whole foot before its bottom, both as page-relative metres. For page 2 with a depth
            ' of 5, 5/0.3048 = 16.4 gives 17 ft at 0.18 m, and 10/0.3048 = 32.8 gives 32 ft at
            ' 4.75 m.
            xLoc1 = (Fix((m_PageNum - 1) * WildcatLogDepth / 0.3048) + 1) * 0.3048 - (m_PageNum - 1) * WildcatLogDepth
            xLoc2 = (Fix((m_PageNum) * WildcatLogDepth / 0.3048)) * 0.3048 - (m_PageNum - 1) * WildcatLogDepth

            xLoc = 0.1 * xWidth
            For xLoc1 = xLoc1 To xLoc2 Step 0.3048
                xLoc3 = yDepth + (xLoc1 * (Bottom - yDepth) / (WildcatLogDepth))
                .DrawLine(New Pen(Color.Green, 1), Left + xLoc, xLoc3, Left + xLoc - 5, xLoc3)
                .DrawString(Math.Round((xLoc1 + (m_PageNum - 1) * WildcatLogDepth) / 0.3048), fnt2, Brushes.Black, Left + xLoc - 20, xLoc3 - 8)
            Next


            Dim L_QD As Single
            Dim pY As Single


            '''''================ PLOT MAIN DATA =================
            ' Plot Guide Lines & blow counts          
            L_QD = Left + 435
            pY = yDepth
            Dim ZSteptemp As Single = (Bottom - yDepth) / WildcatLogDepth

            ' Units per Qd unit, so Qd from 0 to the maximum spans 153 units.
            Dim tlen As Single = 153 / Wildcat_QdChartMax

            ' Vertical divider between the Qd chart and the N chart at L_QD + 153.
            .DrawLine(Pens.Black, L_QD + tlen * Wildcat_QdChartMax, yDepth - 50, L_QD + tlen * Wildcat_QdChartMax, Bottom + 10)


            ' Header SCALE of Qd and N
            For i = 0 To 5
                ' Grid lines at fifths of each maximum, with vertical value labels. The fifth
                ' line, at the maximum, has no label.
                xLoc = L_QD + (Wildcat_QdChartMax * i / 5) * tlen
                .DrawLine(penDash, xLoc, pY, xLoc, pY + ZSteptemp * WildcatLogDepth)
                If i <> 5 Then .DrawString(i * Wildcat_QdChartMax / 5, fnt3, Brushes.Black, xLoc, pY, New StringFormat(StringFormatFlags.DirectionVertical))
                .DrawLine(penDash, xLoc + Wildcat_QdChartMax * tlen, pY, xLoc + Wildcat_QdChartMax * tlen, pY + ZSteptemp * WildcatLogDepth)
                If i <> 5 Then .DrawString(i * Wildcat_NChartMax / 5, fnt3, Brushes.Black, xLoc + Wildcat_QdChartMax * tlen, pY, New StringFormat(StringFormatFlags.DirectionVertical))

            Next

            ' Data rows start at index 2 and end at Count-2, the row also used for the page count.
            For j = 2 To dgWildcat.Rows.Count - 2
                xLoc2 = Val(dgWildcat.Rows(j).Item("z").ToString)
                ' Both ends are inclusive, so a point exactly on a page boundary appears on both
                ' pages.
                If xLoc2 >= (m_PageNum - 1) * WildcatLogDepth And xLoc2 <= m_PageNum * WildcatLogDepth Then
                    xLoc2 -= (m_PageNum - 1) * WildcatLogDepth

                    ' Segments join each point to the previous one on this page, so the first
                    ' point only sets the start.
                    If IsStartPlot Then
                        tlen = 153 / Wildcat_QdChartMax
                        Dim valX As Single = Val(dgWildcat.Rows(j).Item("qd").ToString)

                        .DrawLine(New Pen(Color.Purple, 2), L_QD + tlen * lastqd, pY + ZSteptemp * lastz, L_QD + tlen * valX, pY + xLoc2 * ZSteptemp)
                        tlen = 153 / Wildcat_NChartMax
                        ' The N chart starts 153 units to the right. The origin is shifted for the
                        ' Nd and N(60) lines and put back afterwards.
                        L_QD += Wildcat_NChartMax * tlen

                        valX = Val(dgWildcat.Rows(j).Item("nd").ToString)
                        penDash = New Pen(Color.Blue, 2)
                        penDash.DashStyle = Drawing2D.DashStyle.Dash

                        .DrawLine(penDash, L_QD + tlen * Lastnd, pY + ZSteptemp * lastz, L_QD + tlen * valX, pY + xLoc2 * ZSteptemp)

                        valX = Val(dgWildcat.Rows(j).Item("n60").ToString)
                        penDash = New Pen(Color.Orange, 2)
                        penDash.DashStyle = Drawing2D.DashStyle.DashDot

                        .DrawLine(penDash, L_QD + tlen * lastn60, pY + ZSteptemp * lastz, L_QD + tlen * valX, pY + xLoc2 * ZSteptemp)
                        L_QD -= Wildcat_NChartMax * tlen


                    End If


                    ' Text values are aligned with the point's depth, raised 8 units to centre
                    ' them on the line.
                    xLoc3 = yDepth + (xLoc2 * (Bottom - yDepth) / (WildcatLogDepth))

                    .DrawString(dgWildcat.Rows(j).Item("nd").ToString, fnt2, Brushes.Black, Left + xWidth * 0.12, xLoc3 - 8)
                    .DrawString(dgWildcat.Rows(j).Item("qd").ToString, fnt2, Brushes.Black, Left + xWidth * 0.22, xLoc3 - 8)

                    .DrawString(dgWildcat.Rows(j).Item("n60").ToString, fnt2, Brushes.Black, Left + xWidth * 0.35, xLoc3 - 8)
                    .DrawString(dgWildcat.Rows(j).Item("cons_fine").ToString, fnt3, Brushes.Black, Left + xWidth * 0.41, xLoc3 - 8)
                    .DrawString(dgWildcat.Rows(j).Item("cons_coarse").ToString, fnt3, Brushes.Black, Left + xWidth * 0.4905, xLoc3 - 8)

                    ' The previous point is kept in page-relative depth for the next segment.
                    lastz = xLoc2
                    lastn60 = Val(dgWildcat.Rows(j).Item("n60").ToString)
                    Lastnd = Val(dgWildcat.Rows(j).Item("nd").ToString)
                    lastqd = Val(dgWildcat.Rows(j).Item("qd").ToString)

                    IsStartPlot = True

                End If
            Next
        End With

        ' The footer sits 2 units below the margin height, with the page number near the right
        ' margin.
        e.Graphics.DrawString(SoftwareName + " " + My.Application.Info.Version.ToString + vbCrLf + "http://www.vendor.example", fnt3, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Height + 2)
        e.Graphics.DrawString("Page " & m_PageNum, fnt2, Brushes.Black, e.MarginBounds.Right - 50, e.MarginBounds.Height + 2)

    End Sub

    Public DCP_NChartMax As Single
    ''' <summary>
    ''' Depth covered by one DCP log page, in the unit of the grid's z column.
    ''' </summary>
    Public DCPLogDepth As Int16 = 5
    ''' <summary>
    ''' Read by column name: z, dcp, n60, n160 and cons.
    ''' </summary>
    Public dgDCP As C1.Win.C1FlexGrid.C1FlexGrid
    Public IsDCP As Boolean
    ''' <summary>
    ''' Draws one DCP log page for depths (m_PageNum-1)*D through m_PageNum*D. It uses the same
    ''' depth and foot scales as the other log, columns for blows, N(60), N1(60) and consistency,
    ''' and one chart for blows and N(60).
    ''' </summary>
    Private Sub PlotDCPLog(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim FontName As String = "Georgia"
        Dim fnt1 As New Font(FontName, 24, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Pixel)
        Dim fnt2 As New Font(FontName, 12, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim fnt3 As New Font(FontName, 10, FontStyle.Regular, GraphicsUnit.Pixel)

        Dim penDash As New Pen(Color.Gray, 1)
        penDash.DashStyle = Drawing2D.DashStyle.Dash

        With e.Graphics
            Dim Left As Single = e.MarginBounds.Left
            Dim Right As Single = e.MarginBounds.Width + Left
            Dim xWidth As Single = Right - Left
            Dim yDepth As Single = 200
            Dim Bottom As Single = e.MarginBounds.Height
            Dim yHight As Single = Bottom - yDepth

            .DrawString("DYNAMIC  CONE  PENETROMETER  (DCP)  LOG", fnt1, Brushes.Chocolate, e.MarginBounds.Width / 2 - 250, e.MarginBounds.Top)

            Dim info, info2 As String
            info = info + "Job Title : " + myProject.JobTitle + vbCrLf
            info = info + "Job Code : " + myProject.JobCode + vbCrLf
            info = info + "Client : " + myProject.Client + vbCrLf
            info = info + "Address : " + myProject.Address
            info2 = info2 + info + vbCrLf + "Borehole : " + myProject.Testhole + vbCrLf
            info2 = info2 + "Logged By : " + myProject.CalculatedBy

            .DrawString(info2, fnt2, Brushes.Black, e.MarginBounds.Width / 2 - 50, e.MarginBounds.Top + 50)
            .DrawString("DCP Specifications:" + vbCrLf + "... info here ...", fnt2, Brushes.Black, e.MarginBounds.Width - 200, e.MarginBounds.Top + 50)

            If System.IO.File.Exists(myProject.CompanyLogoPath) Then .DrawImage(Image.FromFile(myProject.CompanyLogoPath), e.MarginBounds.Left, e.MarginBounds.Top + 50, 100, 50)
            .DrawString(myProject.CompanyName + vbCrLf + myProject.CompanyDescr, fnt2, Brushes.DarkBlue, e.MarginBounds.Left, e.MarginBounds.Top + 101)
            .DrawRectangle(Pens.Black, New Rectangle(Left, yDepth, xWidth, yHight))
            .DrawLine(New Pen(Color.Black, 1), Left, yDepth + 40, Right, yDepth + 40)
            .FillRectangle(Brushes.LightGray, Left, yDepth, xWidth, 40)

            Dim xLoc As Single = Left + xWidth * 0.1
            .DrawLine(New Pen(Color.Black, 1), xLoc, yDepth, xLoc, Bottom)
            .DrawString("Depth", fnt2, Brushes.Black, Left + 17, yDepth)
            .DrawString(" (m)         (ft)", fnt2, Brushes.Black, Left, yDepth + 20)

            xLoc = Left + xWidth * 0.1
            .DrawLine(New Pen(Color.Black, 1), xLoc + 75, yDepth, xLoc + 75, Bottom)
            .DrawString("  Blows /" + vbCrLf + "Increment", fnt2, Brushes.Black, xLoc + 9, yDepth + 5)

            xLoc = Left + xWidth * 0.19
            .DrawLine(New Pen(Color.Black, 1), xLoc + 86, yDepth, xLoc + 86, Bottom)
            .DrawString("Equiv.", fnt2, Brushes.Black, xLoc + 26, yDepth + 3)
            .DrawString("SPT N(60)", fnt2, Brushes.Black, xLoc + 18, yDepth + 21)

            xLoc = Left + xWidth * 0.29
            .DrawLine(New Pen(Color.Black, 1), xLoc + 86, yDepth, xLoc + 86, Bottom)
            .DrawString("Equiv.", fnt2, Brushes.Black, xLoc + 28, yDepth + 3)
            .DrawString("SPT N1(60)", fnt2, Brushes.Black, xLoc + 17, yDepth + 21)

            xLoc = Left + xWidth * 0.35
            .DrawLine(New Pen(Color.Black, 1), xLoc + 320, yDepth, xLoc + 320, Bottom)
            .DrawString("Inferred Soil Consistency", fnt2, Brushes.Black, xLoc + 100, yDepth + 12)

            Dim penDash2 As New Pen(Color.Blue, 2)
            penDash2.DashStyle = Drawing2D.DashStyle.Dash
            xLoc = Left + xWidth * 0.19

            .DrawLine(penDash2, xLoc + 450, yDepth + 10, xLoc + 475, yDepth + 10)
            .DrawString("DCP Blows N", fnt2, Brushes.Black, xLoc + 485, yDepth + 2)
            penDash2.DashStyle = Drawing2D.DashStyle.DashDot
            penDash2.Color = Color.Orange
            .DrawLine(penDash2, xLoc + 450, yDepth + 30, xLoc + 475, yDepth + 30)
            .DrawString("Inferred SPT N(60)", fnt2, Brushes.Black, xLoc + 485, yDepth + 22)

            yDepth += 50
            Bottom -= 10

            Dim xLoc1, xLoc2, xLoc3 As Single
            Dim IsStartPlot As Boolean
            Dim Lastnd, lastn60, lastz As Single

            ' Layout
            ' DEPTH COLUMN SCALE
            For xLoc1 = yDepth To Bottom Step (Bottom - yDepth) / DCPLogDepth / 10
                .DrawLine(New Pen(Color.DarkBlue, 1), Left + 2, xLoc1, Left + 6, xLoc1)
            Next
            For xLoc1 = yDepth To Bottom Step (Bottom - yDepth) / DCPLogDepth / 2
                .DrawLine(New Pen(Color.Green, 1), Left + 2, xLoc1, Left + 10, xLoc1)

                .DrawLine(penDash, Left + 590, xLoc1, Right - 8, xLoc1)
                .DrawString(Math.Round((xLoc1 - yDepth) / (Bottom - yDepth) * DCPLogDepth + (m_PageNum - 1) * DCPLogDepth, 1), fnt2, Brushes.Black, Left + 10, xLoc1 - 8)
            Next


            ' Foot ticks between the first and last whole foot inside this page's depth window, as
            ' in the other log.
            xLoc1 = (Fix((m_PageNum - 1) * DCPLogDepth / 0.3048) + 1) * 0.3048 - (m_PageNum - 1) * DCPLogDepth
            xLoc2 = (Fix((m_PageNum) * DCPLogDepth / 0.3048)) * 0.3048 - (m_PageNum - 1) * DCPLogDepth

            xLoc = 0.1 * xWidth
            For xLoc1 = xLoc1 To xLoc2 Step 0.3048
                xLoc3 = yDepth + (xLoc1 * (Bottom - yDepth) / (DCPLogDepth))
                .DrawLine(New Pen(Color.Green, 1), Left + xLoc, xLoc3, Left + xLoc - 5, xLoc3)
                .DrawString(Math.Round((xLoc1 + (m_PageNum - 1) * DCPLogDepth) / 0.3048), fnt2, Brushes.Black, Left + xLoc - 20, xLoc3 - 8)
            Next


            Dim L_QD As Single
            Dim pY As Single


            '''''================ PLOT MAIN DATA =================
            ' Plot Guide Lines & blow counts          
            L_QD = Left + 437
            pY = yDepth
            Dim ZSteptemp As Single = (Bottom - yDepth) / DCPLogDepth

            ' Units per N unit, so N from 0 to DCP_NChartMax spans 153 units.
            Dim tlen As Single = 153 / DCP_NChartMax

            ' Header SCALE of Qd and N
            For i = 0 To 5
                ' Only the N chart grid is drawn, starting 153 units right of L_QD.
                xLoc = L_QD + (DCP_NChartMax * i / 5) * tlen
                .DrawLine(penDash, xLoc + DCP_NChartMax * tlen, pY, xLoc + DCP_NChartMax * tlen, pY + ZSteptemp * DCPLogDepth)
                If i <> 5 Then .DrawString(i * DCP_NChartMax / 5, fnt3, Brushes.Black, xLoc + DCP_NChartMax * tlen, pY, New StringFormat(StringFormatFlags.DirectionVertical))

            Next

            ' DCP data rows start at index 1, one earlier than the other log.
            For j = 1 To dgDCP.Rows.Count - 2
                xLoc2 = Val(dgDCP.Rows(j).Item("z").ToString)
                If xLoc2 >= (m_PageNum - 1) * DCPLogDepth And xLoc2 <= m_PageNum * DCPLogDepth Then
                    xLoc2 -= (m_PageNum - 1) * DCPLogDepth

                    If IsStartPlot Then

                        tlen = 153 / DCP_NChartMax
                        ' Both DCP blows and N(60) are plotted on the N chart, offset 153 units
                        ' from L_QD.
                        L_QD += DCP_NChartMax * tlen

                        Dim valX As Single = Val(dgDCP.Rows(j).Item("dcp").ToString)
                        penDash = New Pen(Color.Blue, 2)
                        penDash.DashStyle = Drawing2D.DashStyle.Dash

                        .DrawLine(penDash, L_QD + tlen * Lastnd, pY + ZSteptemp * lastz, L_QD + tlen * valX, pY + xLoc2 * ZSteptemp)

                        valX = Val(dgDCP.Rows(j).Item("n60").ToString)
                        penDash = New Pen(Color.Orange, 2)
                        penDash.DashStyle = Drawing2D.DashStyle.DashDot

                        .DrawLine(penDash, L_QD + tlen * lastn60, pY + ZSteptemp * lastz, L_QD + tlen * valX, pY + xLoc2 * ZSteptemp)
                        L_QD -= DCP_NChartMax * tlen


                    End If


                    xLoc3 = yDepth + (xLoc2 * (Bottom - yDepth) / (DCPLogDepth))

                    .DrawString(dgDCP.Rows(j).Item("dcp").ToString, fnt2, Brushes.Black, Left + xWidth * 0.14, xLoc3 - 8)

                    .DrawString(dgDCP.Rows(j).Item("n60").ToString, fnt2, Brushes.Black, Left + xWidth * 0.24, xLoc3 - 8)
                    .DrawString(dgDCP.Rows(j).Item("n160").ToString, fnt2, Brushes.Black, Left + xWidth * 0.34, xLoc3 - 8)
                    .DrawString(dgDCP.Rows(j).Item("cons").ToString, fnt3, Brushes.Black, Left + xWidth * 0.42, xLoc3 - 8)

                    lastz = xLoc2
                    lastn60 = Val(dgDCP.Rows(j).Item("n60").ToString)
                    Lastnd = Val(dgDCP.Rows(j).Item("dcp").ToString)

                    IsStartPlot = True

                End If
            Next
        End With

        e.Graphics.DrawString(SoftwareName + " " + My.Application.Info.Version.ToString + vbCrLf + "http://www.vendor.example", fnt3, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Height + 2)
        e.Graphics.DrawString("Page " & m_PageNum, fnt2, Brushes.Black, e.MarginBounds.Right - 50, e.MarginBounds.Height + 2)

    End Sub

    ''' <summary>
    ''' Renders every page in memory with the same PrintPage logic and passes the page images to the
    ''' project's PDF writer; this is refused in trial mode.
    ''' </summary>
    Private Sub btnPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDF.Click
        Try
            Try
                If IsTrialVersion Then
                    MsgBox("Printing and Export to PDF is Disabled in Trial Mode!", MsgBoxStyle.Exclamation, "Print")
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor

                ' PreviewPrintController renders pages to images in memory rather than to a
                ' printer. The original controller is put back before the PDF is made, also when a
                ' page fails, so later printing goes to the printer.
                Dim originalController As Drawing.Printing.PrintController = prnDoc1.PrintController
                Dim controller As New Drawing.Printing.PreviewPrintController

                ' Page counters are reset so that rendering starts at the cover, as for printing.
                _n_corrCHpage = 0
                LastLine = 0
                m_PageNum = 0
                prnDoc1.PrintController = controller
                Try
                    prnDoc1.Print()
                Finally
                    prnDoc1.PrintController = originalController
                End Try


                ' GetPreviewPageInfo holds one rendered image per page, in order, and the page
                ' settings go with them for the PDF page size.
                myProject.MakePDF(controller.GetPreviewPageInfo, prnDoc1.DefaultPageSettings, "CalmeLia Analysis Report", "", "")

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

        Finally
            ' The outer Finally restores the cursor on every path, including the early return in
            ' trial mode.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
