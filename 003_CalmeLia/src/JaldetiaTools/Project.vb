' JaldetiaTools: the maker's own helper library that CalmeLia calls, rewritten from its callers
' (not a stand-in: it is the project's missing logic). This file holds the project data, its
' boreholes, the project info dialog and the settings the program stores.

Imports System.IO
Imports System.Windows.Forms

Namespace JaldetiaTools

    <Serializable>
    Partial Public Class Project

        Public Property JobTitle As String = ""
        Public Property JobCode As String = ""
        Public Property Address As String = ""
        Public Property Client As String = ""
        Public Property Testhole As String = ""
        Public Property CalculatedBy As String = ""
        Public Property CompanyName As String = ""
        Public Property CompanyDescr As String = ""
        Public Property CompanyLogoPath As String = ""

        Public ReadOnly Property Boreholes As New List(Of clsBorehole)

        ''' <summary>Program name under which settings are read and written (set by calls that name it).</summary>
        Private _appName As String = "JaldetiaTools"

        <Serializable>
        Public Class clsCoordinates
            Public Property X As Single
            Public Property Y As Single
            Public Property Z As Single
        End Class

        <Serializable>
        Public Class clsBorehole
            Public Property Title As String = ""
            Public Property TotalDepth As Single
            Public Property Coordinates As New clsCoordinates
        End Class

        ''' <param name="blnReadCompany">True reads the stored company name at once.</param>
        Public Sub New(blnReadCompany As Boolean)
            If blnReadCompany Then ReadCompanyName(_appName)
        End Sub

        ''' <summary>Adds a borehole; values may come as numbers or text. index -1 appends.</summary>
        Public Sub AddBorehole(title As Object, totalDepth As Object, x As Object, y As Object, z As Object, index As Integer)
            Dim bh As New clsBorehole With {.Title = CStr(If(title, "")), .TotalDepth = CSng(Val(totalDepth))}
            bh.Coordinates.X = CSng(Val(x))
            bh.Coordinates.Y = CSng(Val(y))
            bh.Coordinates.Z = CSng(Val(z))
            If index < 0 OrElse index > Boreholes.Count Then Boreholes.Add(bh) Else Boreholes.Insert(index, bh)
        End Sub

        ''' <summary>Reads the company name, description and logo stored for the program.</summary>
        Public Function ReadCompanyName(appName As String) As String
            _appName = appName
            CompanyName = GetSetting(appName, "Company", "Name", CompanyName)
            CompanyDescr = GetSetting(appName, "Company", "Description", CompanyDescr)
            CompanyLogoPath = GetSetting(appName, "Company", "LogoPath", CompanyLogoPath)
            Return CompanyName
        End Function

        ''' <summary>Name of the licence holder stored for the program; no licence is ever recorded.</summary>
        Public Function getCustomer() As String
            Dim s As String = GetSetting(_appName, "License", "Customer", "")
            Return If(s = "", "Unlicensed (trial)", s)
        End Function

        ''' <summary>
        ''' Shows a dialog that edits the project fields. Returns True when the user confirms.
        ''' </summary>
        ''' <param name="showProject">job title, code, address, client, test hole, calculated by</param>
        ''' <param name="showBorehole">first borehole title and X/Y/Z coordinates</param>
        ''' <param name="isMetric">labels the coordinates in m, else in ft</param>
        ''' <param name="showCompany">company name, description and logo (kept in the settings)</param>
        ''' <param name="allowCancel">shows a Cancel button</param>
        Public Function EditProjectInfo(showProject As Boolean, showBorehole As Boolean, isMetric As Boolean, showCompany As Boolean, allowCancel As Boolean) As Boolean
            Dim f As New Form With {.Text = "Project Information", .FormBorderStyle = FormBorderStyle.FixedDialog,
                .MaximizeBox = False, .MinimizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterParent,
                .ControlBox = allowCancel}
            Dim boxes As New Dictionary(Of String, TextBox)
            Dim y As Integer = 10
            Dim add = Sub(key As String, caption As String, value As String)
                          f.Controls.Add(New Label With {.Text = caption, .Left = 10, .Top = y + 3, .Width = 130})
                          Dim t As New TextBox With {.Text = value, .Left = 145, .Top = y, .Width = 260, .Name = key}
                          f.Controls.Add(t)
                          boxes(key) = t
                          y += 28
                      End Sub
            If showProject Then
                add("JobTitle", "Job title:", JobTitle)
                add("JobCode", "Job code:", JobCode)
                add("Address", "Location / address:", Address)
                add("Client", "Client:", Client)
                add("Testhole", "Test hole:", Testhole)
                add("CalculatedBy", "Calculated by:", CalculatedBy)
            End If
            If showBorehole Then
                Dim bh As clsBorehole = If(Boreholes.Count > 0, Boreholes(0), New clsBorehole)
                Dim u As String = If(isMetric, " (m)", " (ft)")
                add("BhTitle", "Borehole:", bh.Title)
                add("BhX", "X" & u & ":", bh.Coordinates.X.ToString)
                add("BhY", "Y" & u & ":", bh.Coordinates.Y.ToString)
                add("BhZ", "Z" & u & ":", bh.Coordinates.Z.ToString)
            End If
            If showCompany Then
                add("CompanyName", "Company name:", CompanyName)
                add("CompanyDescr", "Company description:", CompanyDescr)
                add("CompanyLogoPath", "Company logo file:", CompanyLogoPath)
                boxes("CompanyLogoPath").Width = 225
                Dim browse As New Button With {.Text = "...", .Left = 375, .Top = y - 29, .Width = 30}
                AddHandler browse.Click, Sub()
                                             Using d As New OpenFileDialog With {.Filter = "Images|*.png;*.jpg;*.jpeg;*.bmp;*.gif|All files|*.*"}
                                                 If d.ShowDialog(f) = DialogResult.OK Then boxes("CompanyLogoPath").Text = d.FileName
                                             End Using
                                         End Sub
                f.Controls.Add(browse)
            End If
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Left = 245, .Top = y + 8, .Width = 75}
            f.Controls.Add(ok)
            f.AcceptButton = ok
            If allowCancel Then
                Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Left = 330, .Top = y + 8, .Width = 75}
                f.Controls.Add(cancel)
                f.CancelButton = cancel
            End If
            f.ClientSize = New Drawing.Size(415, y + 42)

            Using f
                If f.ShowDialog() <> DialogResult.OK Then Return False
                If showProject Then
                    JobTitle = boxes("JobTitle").Text
                    JobCode = boxes("JobCode").Text
                    Address = boxes("Address").Text
                    Client = boxes("Client").Text
                    Testhole = boxes("Testhole").Text
                    CalculatedBy = boxes("CalculatedBy").Text
                End If
                If showBorehole Then
                    Boreholes.Clear()
                    AddBorehole(boxes("BhTitle").Text, 0, boxes("BhX").Text, boxes("BhY").Text, boxes("BhZ").Text, -1)
                End If
                If showCompany Then
                    CompanyName = boxes("CompanyName").Text
                    CompanyDescr = boxes("CompanyDescr").Text
                    CompanyLogoPath = boxes("CompanyLogoPath").Text
                    SaveSetting(_appName, "Company", "Name", CompanyName)
                    SaveSetting(_appName, "Company", "Description", CompanyDescr)
                    SaveSetting(_appName, "Company", "LogoPath", CompanyLogoPath)
                End If
            End Using
            Return True
        End Function

    End Class

End Namespace
