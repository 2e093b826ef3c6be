Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Longitudinal profiles from a workbook of three runs M1..M4, N1..N4, P1..P13, drawn through the dialogs (see
''' DrawingTest) and read in the host's text form.
''' Pick point 100,200; TD_TLN 0.5 and manholes 1 m wide, so pipe M1-M2 (30 m) spans 62 units.
''' </summary>
Public Class ProfileTests
    Inherits DrawingTest

    Public Sub New()
        Dim rows As New List(Of Object()) From {New Object() {"STT"}, New Object() {"-"}, New Object() {"-"}}
        For k = 0 To 17
            ' Run M: 30, 40, 25 m from design level 12.30; run N: 3 x 20 m from 8.60; run P: 12 x 10 m from 9.00.
            Dim run As String = If(k < 3, "M", If(k < 6, "N", "P"))
            Dim j As Integer = If(k < 3, k, If(k < 6, k - 3, k - 6))
            Dim length As Double = If(k < 3, {30.0, 40.0, 25.0}(j), If(k < 6, 20.0, 10.0))
            Dim total As Double = If(k < 3, {30.0, 70.0, 95.0}(j), length * (j + 1))
            Dim top As Double = If(k < 3, 12.3, If(k < 6, 8.6, 9.0)) - 0.2 * j
            rows.Add(PipeRow(k + 1, run, j, length, total, top))
        Next
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Application.SetSystemVariable("TILEMODE", 1)
    End Sub

    Private Shared Function OnLayer(layer As String) As List(Of Dictionary(Of String, String))
        Return Entities.Where(Function(e) e.ContainsKey("Layer") AndAlso e("Layer") = layer).ToList
    End Function

    <Fact>
    Public Sub DrawProfiles_TwoRunsFromWorkbook()
        SetConfig(("TD_Start", "1"), ("TD_End", "6"), ("TD_Item", "2"), ("TD_MSSFixed", "5"))
        Draw()
        ' Run M at 100,200: title over the run (100 + 196/2 - 50/2, 200 + (13 - 5)/0.1 + 15).
        Assert.Equal("173,295", TextAt("TRẮC DỌC ĐỌAN CỐNG M1 ÷ M4"))
        ' Design levels in header row 1 (height 10): at the manhole centres 100, 162, 244, 296.
        Assert.Equal("100,191", TextAt("12.30"))
        Assert.Equal("296,191", TextAt("11.70"))
        Assert.StartsWith("47,195 ", TextAt("Cao độ thiết kế (m)"))
        ' Slope and size of M1-M2 in row 6 (F, rows 1-6 are 66 high): above and below the diagonal.
        Assert.Contains("133,142", TextAt("0.50"))
        Assert.Contains("129,136", TextAt("D600"))
        ' Run N, TD_Offset 200 lower: natural level of N1 in row 2.
        Assert.Equal("138,55", TextAt("TRẮC DỌC ĐỌAN CỐNG N1 ÷ N4"))
        Assert.Equal("100,-19", TextAt("8.30"))
        Assert.Equal("", TextAt("TRẮC DỌC ĐỌAN CỐNG P1 ÷ P13"))
    End Sub

    <Fact>
    Public Sub Trial_EndRow15_Rows7To12Off_NoLayout()
        SetConfig(("TD_Draw", "True"), ("TD_Start", "1"), ("TD_End", "40"), ("TD_Item", "2"), ("TD_Layout", "True"), ("TD_Precision", "0.000"))
        Draw()
        Assert.Equal("15", Config("TD_End"))
        Assert.Equal("False", Config("TD_Draw"))
        Assert.Equal("False", Config("TD_Layout"))
        ' Row 15 is P9-P10, so run P stops there.
        Assert.Equal("174,-85", TextAt("TRẮC DỌC ĐỌAN CỐNG P1 ÷ P10"))
        Assert.Equal(3, Entities("DBText").Where(Function(e) e("TextString").StartsWith("TRẮC DỌC")).Count)
        Assert.Equal(3, TextAt("Đường kính (mm) - Độ dốc (%)").Split(" "c).Length)
        Assert.Equal("", TextAt("Chiều cao hố ga (m)"))
        Assert.Equal("", TextAt("Tên hố ga"))
        Assert.Empty(OnLayer("ZENLATO_Layout_Khung TD"))
        Assert.Equal("100,191", TextAt("12.30"))
        Assert.Equal(3, TextAt("Thoát nước ZENLATO [Phiên bản miễn phí] - https://drainage-profile.example").Split(" "c).Length)
    End Sub

    <Fact>
    Public Sub StartAfterEnd_IsPulledBack()
        SetConfig(("TD_Start", "1"), ("TD_End", "6"), ("TD_Item", "1"))
        Dim start As Decimal
        Draw(Sub(f)
                 Ctl(Of NumericUpDown)(f, "tbEnd").Value = 5
                 Ctl(Of NumericUpDown)(f, "tbStart").Value = 9
                 start = Ctl(Of NumericUpDown)(f, "tbStart").Value
             End Sub)
        Assert.Equal(5D, start)
        Assert.Equal("5", Config("TD_Start"))
        Assert.Equal("96,305", TextAt("TRẮC DỌC ĐỌAN CỐNG N2 ÷ N3"))
        Assert.Single(Entities("DBText").Where(Function(e) e("TextString").StartsWith("TRẮC DỌC")))
    End Sub

    <Fact>
    Public Sub HeaderAndXrefDialogs_SaveAndNextProfileUsesThem()
        SetConfig(("TD_Start", "1"), ("TD_End", "6"), ("TD_Item", "2"))
        ' The profile dialog's menu item saves what was typed and sends the header settings command.
        Using w = FormWatch.Watch(Of Dlg_TDVeTracDoc)(Sub(f)
                                                          Ctl(Of NumericUpDown)(f, "tbMssCoDinh").Value = 5
                                                          CType(f.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems("SettingDauTracDoc").PerformClick()
                                                      End Sub)
            Using f As New Dlg_TDVeTracDoc
                f.ShowDialog()
            End Using
        End Using
        Assert.Equal("ZENLATO_SettingHeader", String.Join(" ", HostSide.CommandQueue))
        HostSide.CommandQueue.Clear()
        Run(Of Dlg_TDDauTracDoc)(Sub(f)
                                     Ctl(Of TextBox)(f, "tbTD_Offset").Text = "300"
                                     Ctl(Of ComboBox)(f, "tbDTD_TextCase").SelectedIndex = 0
                                     Ctl(Of TextBox)(f, "TbDTDRow1").Text = "16"
                                 End Sub)
        Assert.Equal("ZENLATO_DrawProfiles", String.Join(" ", HostSide.CommandQueue))
        HostSide.CommandQueue.Clear()
        Host.Answers.Enqueue("12.5,34")
        Run(Of Dlg_TDXref)(Sub(f)
                               Ctl(Of CheckBox)(f, "CbVeDuongThietKe").Checked = False
                               Ctl(Of Button)(f, "btnXrefClick").PerformClick()
                           End Sub)
        Assert.Equal("ZENLATO_DrawProfiles", String.Join(" ", HostSide.CommandQueue))
        HostSide.CommandQueue.Clear()
        Assert.Equal("5 300 0 16 False 12.5 34", String.Join(" ", Config("TD_MSSFixed"),
                     Config("TD_Offset"), Config("TD_Header_TextCase"), Config("TD_Header_H1Height"), Config("TD_DrawDuongTK"), Config("TD_XrefX"), Config("TD_XrefY")))
        Application.DocumentManager.MdiActiveDocument = New Document(New Database(True, False))
        Draw()
        ' Row 1 is 16 high and names are upper case; run N is 300 lower.
        Assert.StartsWith("47,192 ", TextAt("CAO ĐỘ THIẾT KẾ (M)"))
        Assert.Equal("100,185", TextAt("12.30"))
        Assert.Equal("138,-45", TextAt("TRẮC DỌC ĐỌAN CỐNG N1 ÷ N4"))
        Assert.Empty(OnLayer("ZENLATO_TD_Duong thiet ke").Where(Function(e) e("") = "Polyline"))
        Assert.Equal(2, OnLayer("ZENLATO_TD_Duong tu nhien").Where(Function(e) e("") = "Polyline").Count)
    End Sub

    <Fact>
    Public Sub HeaderDialog_DecimalOffsetAndLengthTyped()
        ' Offset and row length typed key by key, through a trailing decimal point.
        Run(Of Dlg_TDDauTracDoc)(Sub(f)
                                     For Each box In {("tbTD_Offset", "212.5"), ("tbDTD_Length", "45.5")}
                                         Ctl(Of TextBox)(f, box.Item1).Text = ""
                                         For Each c In box.Item2
                                             Ctl(Of TextBox)(f, box.Item1).Text &= c
                                         Next
                                     Next
                                 End Sub)
        Assert.Equal("212.5 45.5", Config("TD_Offset") & " " & Config("TD_Header_Length"))
    End Sub

    <Fact>
    Public Sub XrefDialog_BadFlagInFile_OKStillSaves()
        SetConfig(("TD_DrawDuongTK", ""))
        Run(Of Dlg_TDXref)(Sub(f) Ctl(Of TextBox)(f, "tbXrefX").Text = "7")
        Assert.Equal("7", Config("TD_XrefX"))
    End Sub

    <Fact>
    Public Sub EmptyCell_DialogClosesAndDrwIsReset()
        ' Row 2 of run M has no slope, so row 6 (diameter and slope) cannot be written.
        Dim rows = RunM()
        rows(4)(22) = Nothing
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
        SetConfig(("TD_Start", "1"), ("TD_End", "3"), ("TD_Item", "1"))
        Ulti.WriteVTDinWindowsVersion("DRW", "True")
        Draw()
        Assert.False(Ulti.ReadVTDinWindowsVersion("DRW"))
    End Sub

    <Fact>
    Public Sub SegmentsBand_ShortPartlessAndOpenCells_AllRowsDrawn()
        ' Row 6 shows the pipe segments (L): "AB" is quantity only, the closing "-" ends nothing, and the part with
        ' no distance is left out.
        Dim rows As New List(Of Object()) From {New Object() {"STT"}, New Object() {"-"}, New Object() {"-"}}
        Dim cells = {"AB", "10:BTCT 002-30:BTCT 003-", "BTCT 005-25:BTCT 006"}
        For j = 0 To 2
            rows.Add(PipeRow(j + 1, "M", j, {30.0, 40.0, 25.0}(j), {30.0, 70.0, 95.0}(j), 12.3 - 0.2 * j))
            rows(j + 3)(31) = cells(j)
        Next
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
        SetConfig(("TD_Start", "1"), ("TD_End", "3"), ("TD_Item", "1"), ("TD_Header_Header", "ABCDELGHIJKF"))
        Draw()
        Assert.Equal({"AB", "002", "003", "006"}, {"AB", "002", "003", "006"}.Where(Function(t) TextAt(t) <> "").ToArray)
        Assert.Equal("", TextAt("005"))
        Assert.Equal(12, OnLayer("ZENLATO_TD_Cong thoat nuoc").Count)
    End Sub

    <Fact>
    Public Sub ConnectingSections_RoundPipeBesideBoxIsDrawn()
        ' At M2 a D600 pipe comes in; at M3 and M4 a 1000x800 box and a D600 pipe at the same level.
        Dim rows = RunM()
        rows(4)(6) = 600
        For Each c In {(5, 6, 46, 48, 7, 8, 49), (32, 33, 50, 52, 34, 35, 53)}
            rows(5)(c.Item1) = 9.0 : rows(5)(c.Item2) = 800 : rows(5)(c.Item3) = 1000 : rows(5)(c.Item4) = "1000x800"
            rows(5)(c.Item5) = 9.0 : rows(5)(c.Item6) = 600 : rows(5)(c.Item7) = "T"
        Next
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
        SetConfig(("TD_Start", "1"), ("TD_End", "3"), ("TD_Item", "1"))
        Draw()
        Assert.Equal("162 244 296", String.Join(" ", OnLayer("ZENLATO_TD_Cong bang").Where(Function(e) e("") = "Ellipse").Select(Function(e) XY(e("Center")).Split(","c)(0))))
    End Sub

    <Fact>
    Public Sub Runs_SplitWhereChainBreaks_ShortRunsSkipped()
        ' Rows 2-6: M2-M3-M4 (2 pipes) then N1..N4 (3 pipes); with at least 3 pipes only N is drawn, at the pick point.
        SetConfig(("TD_Start", "2"), ("TD_End", "6"), ("TD_Item", "3"), ("TD_MSSFixed", "5"))
        Draw()
        Assert.Equal("138,255", TextAt("TRẮC DỌC ĐỌAN CỐNG N1 ÷ N4"))
        Assert.Single(Entities("DBText").Where(Function(e) e("TextString").StartsWith("TRẮC DỌC")))
    End Sub

    <Fact>
    Public Sub Datum_FromTypedLevelUpToWholeNumberAboveHighest()
        SetConfig(("TD_Start", "1"), ("TD_End", "6"), ("TD_Item", "2"))
        Draw(Sub(f) Ctl(Of NumericUpDown)(f, "tbMssCoDinh").Value = 5)
        ' Run M (highest 12.30): bands 6.00 to 13.00, one per metre (10 units); run N (8.60) up to 9.00.
        Assert.Equal("92,200 92,0", TextAt("MSS: 5.00"))
        Assert.Equal("92,210 92,10", TextAt("6.00"))
        Assert.Equal("92,280", TextAt("13.00"))
        Assert.Equal("92,240 92,40", TextAt("9.00"))
        ' Levels are measured up from the datum: design level 12.30 of M1 at 200 + 7.3 / 0.1.
        Dim line = OnLayer("ZENLATO_TD_Duong thiet ke").First(Function(e) e("") = "Polyline")
        Assert.Equal("100,273", XY(line("Points").Split(";"c)(0) & ",0"))
    End Sub

    <Fact>
    Public Sub HeaderRows_InTheOrderOfTheirLetters()
        ' Row 1 (12 high) shows the manhole names (J), row 2 (10) the design levels (A).
        SetConfig(("TD_Start", "1"), ("TD_End", "3"), ("TD_Header_Header", "JAFBCDEGHIKL"), ("TD_Header_H1Height", "12"), ("TD_MSSFixed", "5"))
        Draw()
        Assert.Equal("47,194", TextAt("Tên hố ga"))
        Assert.Equal("100,194", TextAt("M1"))
        Assert.Equal("296,194", TextAt("M4"))
        Assert.Equal("47,183", TextAt("Cao độ thiết kế (m)"))
        Assert.Equal("100,179", TextAt("12.30"))
    End Sub
End Class
