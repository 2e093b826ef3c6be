Imports System.Xml
Imports Microsoft.Win32
Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' ZENLATO_EditHeaderName's dialog, opened directly as the command does once DRW passes (the check stays in force),
''' and the three header-row dialogs it opens. app.config and the host's command queue are put back after each test.
''' </summary>
Public Class EditHeaderTests
    Implements IDisposable

    Private ReadOnly _Config As String = (Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", "InstallDir", "") & "\app.config").Replace("\", "/")
    Private ReadOnly _ConfigText As Byte() = IO.File.ReadAllBytes(_Config)

    Public Sub New()
        Host.Start()
        Application.DocumentManager.MdiActiveDocument = New Document(New Database(True, False))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllBytes(_Config, _ConfigText)
        HostSide.CommandQueue.Clear()
    End Sub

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
