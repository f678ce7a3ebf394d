' JaldetiaTools: the maker's own helper library that CalmeLia calls, rewritten from its callers
' (not a stand-in: it is the project's missing logic). This file holds the export of tables and
' charts: the form adds what it can export, the user picks one and a file.

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Namespace JaldetiaTools

    Partial Public Class Project

        ''' <summary>Kinds of exportable objects: the grid kinds are written as tables, the chart kinds as images.</summary>
        Public Enum enExportObject
            ''' <summary>
            ''' IsChart treats only Chart and C1Chart as images; every other member, including any
            ''' added later, is exported as a table by ExportTo.
            ''' </summary>
            RIDataGrid
            FlexGrid
            DataGrid
            Chart
            C1Chart
        End Enum

        ''' <summary>
        ''' Not serialized, so after a project is loaded this is Nothing until the Export property
        ''' creates an empty list on first use.
        ''' </summary>
        <NonSerialized> Private _export As clsExport

        Public ReadOnly Property Export As clsExport
            Get
                If _export Is Nothing Then _export = New clsExport
                Return _export
            End Get
        End Property

        Public Class clsExport

            ''' <summary>
            ''' Each tuple holds the object, its caption and its kind. The list box is filled in
            ''' this order, so a selected index maps straight to an entry here. Adding the same
            ''' object twice lists it twice; callers use Clear before adding a fresh set.
            ''' </summary>
            Friend ReadOnly Options As New List(Of Tuple(Of Object, String, enExportObject))

            Public Sub Clear()
                Options.Clear()
            End Sub

            Public Sub AddExportOption(item As Object, caption As String, kind As enExportObject)
                Options.Add(Tuple.Create(item, caption, kind))
            End Sub

            Private Shared Function IsChart(kind As enExportObject) As Boolean
                Return kind = enExportObject.Chart OrElse kind = enExportObject.C1Chart
            End Function

            ''' <summary>Lets the user pick one of the added objects and a file, and writes it. Export is disabled in trial mode.</summary>
            Public Sub ShowExportDialog(backColor As Drawing.Color, isTrial As Boolean)
                ' The trial check comes before the dialog is built, so nothing is shown but the
                ' message.
                If isTrial Then
                    MsgBox("Export is disabled in Trial Mode!", MsgBoxStyle.Exclamation, "Export")
                    Exit Sub
                End If
                Using f As New Form With {.Text = "Export", .BackColor = backColor, .FormBorderStyle = FormBorderStyle.FixedDialog,
                        .MaximizeBox = False, .MinimizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterParent,
                        .ClientSize = New Drawing.Size(340, 230)}
                    Dim lst As New ListBox With {.Left = 10, .Top = 10, .Width = 320, .Height = 170}
                    For Each o In Options
                        lst.Items.Add(o.Item2 & If(IsChart(o.Item3), " (image)", " (table)"))
                    Next
                    ' With no options the list stays unselected (index -1), and SaveOption then
                    ' does nothing.
                    If lst.Items.Count > 0 Then lst.SelectedIndex = 0
                    Dim btnExport As New Button With {.Text = "Export...", .Left = 170, .Top = 195, .Width = 75}
                    Dim btnClose As New Button With {.Text = "Close", .Left = 255, .Top = 195, .Width = 75, .DialogResult = DialogResult.Cancel}
                    AddHandler btnExport.Click, Sub() SaveOption(lst.SelectedIndex, f)
                    AddHandler lst.DoubleClick, Sub() SaveOption(lst.SelectedIndex, f)
                    ' Both the Export button and a double-click go through SaveOption, and neither
                    ' closes the dialog, so the user can export several objects in one visit; only
                    ' Close (or Escape) ends it.
                    f.Controls.AddRange(New Control() {lst, btnExport, btnClose})
                    f.CancelButton = btnClose
                    f.ShowDialog()
                End Using
            End Sub

            Private Sub SaveOption(index As Integer, owner As Form)
                ' A list with no selection passes -1.
                If index < 0 Then Exit Sub
                Dim o = Options(index)
                Using d As New SaveFileDialog With {.Title = "Export " & o.Item2, .FileName = o.Item2, .OverwritePrompt = True}
                    ' The filter only offers choices; the format is decided later in ExportTo from
                    ' the extension of the chosen name, not from the filter index.
                    d.Filter = If(IsChart(o.Item3), "PNG image|*.png|JPEG image|*.jpg|Bitmap|*.bmp|GIF image|*.gif",
                                  "Excel workbook|*.xlsx|Excel 97-2003 workbook|*.xls|Text, comma separated|*.csv|Text, tab separated|*.txt")
                    If d.ShowDialog(owner) <> DialogResult.OK Then Exit Sub
                    Try
                        ExportTo(index, d.FileName)
                        MsgBox(o.Item2 & " was exported to" & vbCrLf & d.FileName, MsgBoxStyle.Information, "Export")
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Export")
                    End Try
                End Using
            End Sub

            ''' <summary>Writes option index to the file; its extension picks the format.</summary>
            Friend Sub ExportTo(index As Integer, fileName As String)
                Dim o = Options(index)
                Dim item As Object = o.Item1
                ' Lower-cased so that, for example, "REPORT.JPG" still selects JPEG.
                Dim ext As String = Path.GetExtension(fileName).ToLowerInvariant
                If IsChart(o.Item3) Then
                    ' Any extension not matched below, such as ".png" or ".tiff", is saved as PNG.
                    Dim fmt As ImageFormat = ImageFormat.Png
                    If ext = ".jpg" OrElse ext = ".jpeg" Then fmt = ImageFormat.Jpeg
                    If ext = ".bmp" Then fmt = ImageFormat.Bmp
                    If ext = ".gif" Then fmt = ImageFormat.Gif
                    ' The call is bound late on the stored object, so it fails at run time if the
                    ' object has no matching SaveImage. Any error reaches the message box in
                    ' SaveOption.
                    item.SaveImage(fileName, fmt, item.Size)
                Else
                    ' Header (fixed) rows and columns are written too, and hidden rows and columns
                    ' are left out.
                    Dim flags As FileFlags = FileFlags.IncludeFixedCells Or FileFlags.VisibleOnly
                    Select Case ext
                        Case ".xls", ".xlsx"
                            ' Sheet names are at most 31 characters and exclude : \ / ? * [ ]
                            Dim sheet As String = String.Concat(o.Item2.Where(Function(ch) ":\/?*[]".IndexOf(ch) < 0))
                            ' A caption made only of removed characters gives an empty name, so
                            ' "Sheet1" is used. Longer names are cut to their first 31 characters.
                            item.SaveExcel(fileName, Left(If(sheet = "", "Sheet1", sheet), 31), flags)
                        Case ".csv"
                            item.SaveGrid(fileName, FileFormatEnum.TextComma, flags)
                        ' ".txt" and every other extension not handled above get tab-separated
                        ' text.
                        Case Else
                            item.SaveGrid(fileName, FileFormatEnum.TextTab, flags)
                    End Select
                End If
            End Sub

        End Class

    End Class

End Namespace
