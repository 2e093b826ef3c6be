Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' ZENLATO_EditHeaderName's dialog and the three header-row dialogs it opens; the next profile is drawn through
''' Dlg_TDVeTracDoc (see DrawingTest) from a workbook of one run M1..M4 (30, 40, 25 m; manholes 1 m wide, TD_TLN 0.5:
''' centres at x 100, 162, 244, 296), as a trial (header rows 1 to 6 only).
''' </summary>
Public Class EditHeaderTests
    Inherits DrawingTest

    Public Sub New()
        Dim rows = RunM()
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
    End Sub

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
        SetConfig(("TD_Header_Header", "ABCDEIGHFJKL"))
        Draw()
        Assert.Equal("47,139", TextAt("Khoảng cách - Khoảng cách cộng dồn theo tim hố ga (m)"))
        Assert.Equal("244,135", TextAt("72.0"))
        Assert.Equal("", TextAt("70.0"))
    End Sub

    <Fact>
    Public Sub RowDialogs_SettingMissingFromFile_OKReturnsCancel()
        Dim doc As New Xml.XmlDocument
        doc.Load(_Config)
        For Each name In {"TD_ConfigChieuDai", "TD_ConfigLoaiCong", "TD_BeDayBTLot"}
            doc.DocumentElement.RemoveChild(doc.DocumentElement.SelectSingleNode(name))
        Next
        doc.Save(_Config)
        Dim result As DialogResult
        Using f As New Dlg_editHeader
            f.Show()
            ' The names typed in the header dialog stay, since nothing was saved.
            Ctl(Of TextBox)(f, "tbHeaderName9").Text = "X"
            Ctl(Of TextBox)(f, "tbHeaderName12").Text = "Y"
            RowDialog(Of Dlg_TD_ConfigChieuDai)(f, "btnConfigChieuDai", Sub(d) Ctl(Of RadioButton)(d, "Rb_ChieuDai3").Checked = True, "OK_Button")
            RowDialog(Of dlg_TD_ConfigDotCong)(f, "btnConfigDotCong", Sub(d) Ctl(Of RadioButton)(d, "Rb_LoaiCong2").Checked = True, "OK_Button")
            Assert.Equal("X Y", Ctl(Of TextBox)(f, "tbHeaderName9").Text & " " & Ctl(Of TextBox)(f, "tbHeaderName12").Text)
            Using w = FormWatch.Watch(Of Dlg_TD_ConfigChieuCaoHG)(Sub(d)
                                                                      Ctl(Of Button)(d, "OK_Button").PerformClick()
                                                                      result = d.DialogResult
                                                                  End Sub)
                Ctl(Of Button)(f, "btnConfigChieuCaoHG").PerformClick()
            End Using
        End Using
        Assert.Equal(DialogResult.Cancel, result)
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
