Imports System.Xml
Imports Microsoft.Win32
Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' ZENLATO_EditHeaderName's dialog, opened directly as the command does once DRW passes (the check stays in force),
''' and the three header-row dialogs it opens; the next profile is drawn through Dlg_TDVeTracDoc, opened the same way,
''' from a workbook of one run M1..M4 (30, 40, 25 m; manholes 1 m wide, TD_TLN 0.5: centres at x 100, 162, 244, 296)
''' with LIC as Welcome writes it (False: trial, header rows 1 to 6 only). app.config, the registry values and the
''' host's command queue are put back after each test.
''' </summary>
Public Class EditHeaderTests
    Implements IDisposable

    Private ReadOnly _Config As String = (Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", "InstallDir", "") & "\app.config").Replace("\", "/")
    Private ReadOnly _ConfigText As Byte() = IO.File.ReadAllBytes(_Config)
    Private ReadOnly _Saved As New Dictionary(Of String, Object)
    Private ReadOnly _Book As String = IO.Path.Combine(IO.Path.GetTempPath, "EditHeaderTests.xlsx")
    Private Const Key As String = "HKEY_CURRENT_USER\SOFTWARE\ZENLATO"

    Public Sub New()
        For Each name In {"RecentFile", "SheetName", "LIC", "DRW"}
            _Saved(name) = Registry.GetValue(Key, name, Nothing)
        Next
        Dim rows As New List(Of Object()) From {New Object() {"STT"}, New Object() {"-"}, New Object() {"-"}}
        For j = 0 To 2
            ' Columns as M_General.Col_* number them; 38 and 39 are length and chainage along manhole centres.
            Dim length As Double = {30.0, 40.0, 25.0}(j), total As Double = {30.0, 70.0, 95.0}(j), top As Double = 12.3 - 0.2 * j
            rows.Add(New Object() {j + 1, "M" & (j + 1), "M" & (j + 2), "Ha", "Ha", top - 1.7, 0, top - 1.7, 0, top, top - 0.2,
                                   top - 1.7, top - 1.85, top, top - 0.2, top - 0.3, top - 0.5, top - 1.8, top - 2.0, 600, length, total, 0.5,
                                   0, 0, 0, 0, 1.0, 1.0, 0.05, 1, "BTCT 004", top - 2, 400, top - 2, 0, "H1", "H1", length + 1, total + j + 1, 0,
                                   0, 0, 0, 0, "600", 0, 0, "T", "T", 0, 0, "T", "T"})
        Next
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
        Registry.SetValue(Key, "RecentFile", _Book)
        Registry.SetValue(Key, "SheetName", "Cong")
        Ulti.WriteVTDinWindowsVersion("LIC", "False")
        Host.Start()
        Application.DocumentManager.MdiActiveDocument = New Document(New Database(True, False))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllBytes(_Config, _ConfigText)
        For Each v In _Saved
            If v.Value Is Nothing Then
                Registry.CurrentUser.OpenSubKey("SOFTWARE\ZENLATO", True).DeleteValue(v.Key, False)
            Else
                Registry.SetValue(Key, v.Key, v.Value)
            End If
        Next
        IO.File.Delete(_Book)
        Host.Answers.Clear()
        HostSide.CommandQueue.Clear()
    End Sub

    ''' <summary>Draws the next profile at 100,200 through Dlg_TDVeTracDoc's OK.</summary>
    Private Shared Sub Draw()
        HostSide.CommandQueue.Clear()
        Host.Answers.Enqueue("100,200")
        Using w = FormWatch.Watch(Of Dlg_TDVeTracDoc)(Sub(f) f.AcceptButton.PerformClick())
            Using f As New Dlg_TDVeTracDoc
                f.ShowDialog()
            End Using
        End Using
    End Sub

    ''' <summary>The positions "x,y" of the drawing's texts equal to text, read from the host's text form.</summary>
    Private Shared Function TextAt(text As String) As String
        Dim sw As New IO.StringWriter
        DrawingText.Write(Application.DocumentManager.MdiActiveDocument.Database, sw)
        Return String.Join(" ", From line In sw.ToString.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                                Let fields = line.Split(vbTab)
                                Where fields(0) = "DBText" AndAlso fields.Contains("TextString=" & text)
                                Select String.Join(",", fields.First(Function(x) x.StartsWith("Position=")).Substring(9).Split(","c).Take(2).
                                    Select(Function(v) Math.Round(Double.Parse(v, Globalization.CultureInfo.InvariantCulture), 2))))
    End Function

    Private Function Config(name As String) As String
        Dim doc As New XmlDocument
        doc.Load(_Config)
        Return doc.DocumentElement.SelectSingleNode(name).InnerText
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Presses the row's button on the header dialog; choose() sets the row dialog that opens, which is then closed with the named button.</summary>
    Private Shared Sub RowDialog(Of T As Form)(f As Dlg_editHeader, rowButton As String, choose As Action(Of T), closeWith As String)
        Using w = FormWatch.Watch(Of T)(Sub(d)
                                            choose(d)
                                            Ctl(Of Button)(d, closeWith).PerformClick()
                                        End Sub)
            Ctl(Of Button)(f, rowButton).PerformClick()
            Assert.Equal(1, w.Count)
            Assert.Empty(w.Others)
        End Using
    End Sub

    <Fact>
    Public Sub RenameTwoRows_OK_SavesNamesAndSendsDrawProfiles()
        Using f As New Dlg_editHeader
            f.Show()
            Assert.Equal(Config("TD_Header_Name12"), Ctl(Of TextBox)(f, "tbHeaderName12").Text)
            Ctl(Of TextBox)(f, "tbHeaderName1").Text = "Cao độ mặt đường (m)"
            Ctl(Of TextBox)(f, "tbHeaderName10").Text = "Tên giếng thăm"
            Ctl(Of Button)(f, "OK_Button").PerformClick()
        End Using
        Assert.Equal("Cao độ mặt đường (m)", Config("TD_Header_Name1"))
        Assert.Equal("Tên giếng thăm", Config("TD_Header_Name10"))
        Assert.Equal({"ZENLATO_DrawProfiles"}, HostSide.CommandQueue.ToArray)
        ' Row 1 of the next profile's header carries the new name, 3 units inside the frame edge at 100 - 50 - 5.
        Draw()
        Assert.Equal("47,195", TextAt("Cao độ mặt đường (m)"))
    End Sub

    <Fact>
    Public Sub RowDialogs_OK_SaveSettingAndRowName()
        Using f As New Dlg_editHeader
            f.Show()
            RowDialog(Of Dlg_TD_ConfigChieuDai)(f, "btnConfigChieuDai", Sub(d) Ctl(Of RadioButton)(d, "Rb_ChieuDai3").Checked = True, "OK_Button")
            Assert.Equal("3", Config("TD_ConfigChieuDai"))
            Assert.Equal("Khoảng cách - Khoảng cách cộng dồn theo tim hố ga (m)", Config("TD_Header_Name9"))
            Assert.Equal(Config("TD_Header_Name9"), Ctl(Of TextBox)(f, "tbHeaderName9").Text)

            RowDialog(Of dlg_TD_ConfigDotCong)(f, "btnConfigDotCong", Sub(d) Ctl(Of RadioButton)(d, "Rb_LoaiCong2").Checked = True, "OK_Button")
            Assert.Equal("2", Config("TD_ConfigLoaiCong"))
            Assert.Equal("Số lượng đốt cống", Ctl(Of TextBox)(f, "tbHeaderName12").Text)

            RowDialog(Of Dlg_TD_ConfigChieuCaoHG)(f, "btnConfigChieuCaoHG", Sub(d)
                                                                                Ctl(Of RadioButton)(d, "Rb_ChieuCaoHG2").Checked = True
                                                                                Ctl(Of NumericUpDown)(d, "Num_HDayHG").Value = 0.3D
                                                                            End Sub, "OK_Button")
            Assert.Equal("2", Config("TD_ConfigChieuCaoHG"))
            Assert.Equal("0.3", Config("TD_BeDayBanDayHG"))

            Ctl(Of Button)(f, "OK_Button").PerformClick()
        End Using
        ' The header dialog's own OK keeps the names the row dialogs wrote.
        Assert.Equal("Khoảng cách - Khoảng cách cộng dồn theo tim hố ga (m)", Config("TD_Header_Name9"))
        Assert.Equal("Số lượng đốt cống", Config("TD_Header_Name12"))
        ' The length row (letter I) put in row 6, which the trial draws (rows 1-6 are 66 high): it shows the new name, and
        ' the chainage is the workbook's along manhole centres (column 39: 31, 72, 98), not the pipe totals (30, 70, 95),
        ' in the length precision the profile dialog keeps (0.0).
        Dim doc As New XmlDocument
        doc.Load(_Config)
        doc.DocumentElement.SelectSingleNode("TD_Header_Header").InnerText = "ABCDEIGHFJKL"
        doc.Save(_Config)
        Draw()
        Assert.Equal("47,139", TextAt("Khoảng cách - Khoảng cách cộng dồn theo tim hố ga (m)"))
        Assert.Equal("244,135", TextAt("72.0"))
        Assert.Equal("", TextAt("70.0"))
    End Sub

    <Fact>
    Public Sub Cancel_ChangesNothing()
        Using f As New Dlg_editHeader
            f.Show()
            Ctl(Of TextBox)(f, "tbHeaderName1").Text = "X"
            RowDialog(Of Dlg_TD_ConfigChieuDai)(f, "btnConfigChieuDai", Sub(d) Ctl(Of RadioButton)(d, "Rb_ChieuDai2").Checked = True, "Cancel_Button")
            RowDialog(Of dlg_TD_ConfigDotCong)(f, "btnConfigDotCong", Sub(d) Ctl(Of RadioButton)(d, "Rb_LoaiCong3").Checked = True, "Cancel_Button")
            RowDialog(Of Dlg_TD_ConfigChieuCaoHG)(f, "btnConfigChieuCaoHG", Sub(d) Ctl(Of RadioButton)(d, "Rb_ChieuCaoHG2").Checked = True, "Cancel_Button")
            Ctl(Of Button)(f, "Cancel_Button").PerformClick()
        End Using
        Assert.Equal(_ConfigText, IO.File.ReadAllBytes(_Config))
        ' Like its siblings, the dialog still hands on to the drawing.
        Assert.Equal({"ZENLATO_DrawProfiles"}, HostSide.CommandQueue.ToArray)
    End Sub
End Class
