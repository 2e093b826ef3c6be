Imports Microsoft.Win32
Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Plan view: each test writes its own workbook (pipe sheet "Cong", manhole sheet "HoGa"), sets LIC as Welcome writes
''' it (False, so the trial limits hold), opens Dlg_BDVeBinhDo / Dlg_BDUpdate behind the DRW check, presses OK and reads
''' the drawing in the host's text form. Run H: H1 (0,0) - H2 (30,0) - H3 (65.5,0) - H4 (65.5,40), the last pipe a box
''' culvert 2000x1500; run K: K1, K2... 10 m apart on y = 100, the first pipe a box of two cells 2x2000x1500.
''' The support copy of ZENLATO.mln is put back after each test too (see DrawingTest).
''' </summary>
Public Class PlanTests
    Inherits DrawingTest

    Private _Mln As String

    Public Sub New()
        Registry.SetValue(Key, "SheetManhole", "HoGa")
        _Mln = HostSide.SupportPath.Split(";"c)(0).Replace("\", "/") & "/ZENLATO.mln"
        If IO.File.Exists(_Mln) Then _Mln = Nothing
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        If _Mln IsNot Nothing Then IO.File.Delete(_Mln)
    End Sub

    ''' <summary>Design and bottom level of manhole n of its run: 5.2 - 0.1 (n - 1) and 3.3 - 0.1 (n - 1).</summary>
    Private Shared Function Level(name As String, bottom As Boolean) As Double
        Return Math.Round(If(bottom, 3.3, 5.2) - 0.1 * (CInt(name.Substring(1)) - 1), 2)
    End Function

    ''' <summary>One pipe row of the sheet, in the columns M_General.Col_* name (the rest stay empty).</summary>
    Private Shared Function Pipe(stt As Integer, d As String, c As String, x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                 dk As Double, length As Double, slope As Double, Optional size As String = Nothing) As Object()
        Dim r(53) As Object
        r(0) = stt : r(1) = d : r(2) = c : r(3) = "H" & If(d.StartsWith("H"), "a", "b") : r(4) = "Hb"
        r(13) = Level(d, False) : r(14) = Level(c, False) : r(17) = Level(d, True) : r(18) = Level(c, True)
        r(19) = dk : r(20) = length : r(22) = slope : r(23) = x1 : r(24) = y1 : r(25) = x2 : r(26) = y2
        r(29) = If(size Is Nothing, 0.06, 0.1) : r(30) = 1 : r(31) = "10 đốt H30"
        r(40) = If(size Is Nothing, 0, 1) : r(45) = If(size, CObj(dk))
        Return r
    End Function

    ''' <summary>Writes the workbook: run H, then run K of kPipes pipes; pipe H2-H3 is length23 long, H3-H4 a box of size
    ''' box; the manhole sheet lists every manhole but those in missing, with level H2 given by h2.</summary>
    Private Sub Book(kPipes As Integer, Optional length23 As Double = 35.5, Optional h2 As Object = 5.1, Optional missing As String = "",
                     Optional box As String = "2000x1500")
        Dim rows As New List(Of Object()) From {New Object() {"STT"}, New Object() {"-"}, New Object() {"-"},
            Pipe(1, "H1", "H2", 0, 0, 30, 0, 600, 30, 0.25), Pipe(2, "H2", "H3", 30, 0, 65.5, 0, 600, length23, 0.2),
            Pipe(3, "H3", "H4", 65.5, 0, 65.5, 40, 1500, 40, 0.15, box)}
        Dim manholes As New List(Of Object()) From {New Object() {"HoGa"}, New Object() {"-"}}
        For k = 1 To kPipes
            rows.Add(Pipe(3 + k, "K" & k, "K" & (k + 1), 10 * k, 100, 10 * k + 10, 100, 400, 10, 0.3, If(k = 1, "2x2000x1500", Nothing)))
        Next
        For Each name In {"H1", "H2", "H3", "H4"}.Concat(Enumerable.Range(1, kPipes + 1).Select(Function(k) "K" & k))
            Dim m(14) As Object
            m(0) = name : m(1) = If(name = "H2", h2, Level(name, False)) : m(14) = Level(name, True) - If(name = "H2", 0.05, 0)
            If Not missing.Split(" "c).Contains(name) Then manholes.Add(m)
        Next
        XlsxFile.Write(_Book, ("Cong", rows.ToArray), ("HoGa", manholes.ToArray))
    End Sub

    ''' <summary>The blocks named name: "P2-P3" of a pipe label or HG of a level tag, to P1 or "CD1/CD2".</summary>
    Private Shared Function Labels(name As String) As Dictionary(Of String, String)
        Return Entities("BlockReference").Where(Function(b) b("Name") = name).ToDictionary(
            Function(b) If(name = "ZENLATO_BD_P", b("Attr.P2") & "-" & b("Attr.P3"), b("Attr.HG")),
            Function(b) If(name = "ZENLATO_BD_P", b("Attr.P1"), b("Attr.CD1") & "/" & b("Attr.CD2")))
    End Function

    <Fact>
    Public Sub DrawPlanning_Trial_DrawsRunsUpToRow15WithDLLabels()
        Book(13)
        Run(Of Dlg_BDVeBinhDo)()
        ' Rows 1 to 15: both runs, pipe K13-K14 (row 16) left out. One multiline per pipe in style ZENLATO, as wide as
        ' the pipe and its walls: D600 0.72, box 2000x1500 2.2, two cells 2x2000x1500 4.2.
        Dim mlines = Entities("Mline")
        Assert.Equal(15, mlines.Count)
        Assert.All(mlines, Sub(m) Assert.Equal("ZENLATO", m("Style")))
        Assert.Equal({"0.72", "0.72", "2.2", "4.2"}, mlines.Take(4).Select(Function(m) m("Scale")))
        Assert.Equal("65.5,0,0;65.5,40,0", mlines(2)("Points"))
        ' A manhole block at each manhole, the start of run K too; the end of H3-H4 is turned along the pipe.
        Dim manholes = Entities("BlockReference").Where(Function(b) b("Layer") = "ZENLATO_MB_Ho ga").ToList
        Assert.Equal(17, manholes.Count)
        Assert.Contains(manholes, Function(b) b("Name") = "b" AndAlso b("Position") = "10,100,0")
        Assert.Contains(manholes, Function(b) b("Position") = "65.5,40,0" AndAlso Math.Abs(Double.Parse(b("Rotation"), Inv) - Math.PI / 2) < 0.000001)
        Assert.DoesNotContain(manholes, Function(b) b("Position") = "140,100,0")
        ' Trial: D-L labels without slope, length in "0.0"; a box is labelled with its size.
        Dim pipes = Labels("ZENLATO_BD_P")
        Assert.Equal(15, pipes.Count)
        Assert.Equal("D600;L35.5", pipes("H2-H3"))
        Assert.Equal("2000x1500;L40.0", pipes("H3-H4"))
        Assert.Equal(15, Entities("BlockReference").Where(Function(b) b("Name") = "ZENLATO_BD_Arrow").Count)
        Dim tags = Labels("ZENLATO_BD_M")
        Assert.Equal(17, tags.Count)
        Assert.Equal("5.1/3.2", tags("H2"))
        Assert.Equal("4.9/3", tags("K4"))
    End Sub

    <Fact>
    Public Sub DrawPlanning_BoxSizeWithCapitalX_DrawnAsBox()
        Book(1, box:="2000X1500")
        Run(Of Dlg_BDVeBinhDo)()
        Assert.Equal("2.2", Entities("Mline")(2)("Scale"))
        Assert.Equal("2000X1500;L40.0", Labels("ZENLATO_BD_P")("H3-H4"))
    End Sub

    <Fact>
    Public Sub DrawPlanning_SavedStartRow_RunStartsThere()
        Book(1)
        SetConfig(("BD_Start", "2"), ("BD_End", "4"))
        Dim start As Decimal
        Run(Of Dlg_BDVeBinhDo)(Sub(f) start = Ctl(Of NumericUpDown)(f, "tbStart").Value)
        Assert.Equal(2D, start)
        ' Rows 2 to 4: run H from H2 (its start manhole and tag there), then run K.
        Assert.Equal({"H2-H3", "H3-H4", "K1-K2"}, Labels("ZENLATO_BD_P").Keys)
        Assert.Equal({"H2", "H3", "H4", "K1", "K2"}, Labels("ZENLATO_BD_M").Keys)
    End Sub

    <Fact>
    Public Sub UpdatePlanning_WritesNewLevelsAndLabels_KeepsWhatTheSheetLacks()
        Book(3)
        Run(Of Dlg_BDVeBinhDo)()
        ' Levels of H2 and the length of H2-H3 change; H3 leaves the manhole sheet and pipe K3-K4 the pipe sheet.
        Book(2, length23:=36.2, h2:=5.25, missing:="H3")
        Run(Of Dlg_BDUpdate)(Sub(f)
                                 Ctl(Of CheckBox)(f, "CbUpdateHG").Checked = True
                                 Ctl(Of CheckBox)(f, "CbUpdateCong").Checked = True
                                 Ctl(Of RadioButton)(f, "rtnDLi").Checked = True
                                 Ctl(Of ComboBox)(f, "cbbPrecision").Text = "0.00"
                                 Ctl(Of ComboBox)(f, "cbbLengthPrecision").Text = "0.0"
                             End Sub)
        Dim tags = Labels("ZENLATO_BD_M")
        Assert.Equal("5.25/3.15", tags("H2"))
        Assert.Equal("5/3.1", tags("H3"))
        Assert.Equal("4.90/3.00", tags("H4"))
        Dim pipes = Labels("ZENLATO_BD_P")
        Assert.Equal("D600;L30.0;i0.25", pipes("H1-H2"))
        Assert.Equal("D600;L36.2;i0.20", pipes("H2-H3"))
        Assert.Equal("2000x1500;L40.0;i0.15", pipes("H3-H4"))
        Assert.Equal("D400;L10.0", pipes("K3-K4"))
    End Sub

    <Fact>
    Public Sub UpdatePlanning_LevelNotANumber_ShowsError202()
        Book(1)
        Run(Of Dlg_BDVeBinhDo)()
        Book(1, h2:="n/a")
        Using errors = FormWatch.Watch(Of Dlg_Error)()
            Run(Of Dlg_BDUpdate)(Sub(f) Ctl(Of CheckBox)(f, "CbUpdateHG").Checked = True)
            Assert.Equal(1, errors.Count)
        End Using
        Assert.Equal("5.1/3.2", Labels("ZENLATO_BD_M")("H2"))
    End Sub

    <Fact>
    Public Sub Update_ShortLengthOption_DropsSlopeBelowLength()
        Book(1)
        Run(Of Dlg_BDVeBinhDo)()
        Run(Of Dlg_BDUpdate)(Sub(f)
                                 Ctl(Of CheckBox)(f, "CbUpdateHG").Checked = False
                                 Ctl(Of RadioButton)(f, "rtnDLi").Checked = True
                                 Ctl(Of CheckBox)(f, "cbDLShortLength").Checked = True
                                 Ctl(Of TextBox)(f, "tbDLi_Length").Text = "32"
                                 Ctl(Of ComboBox)(f, "cbbLengthPrecision").Text = "0.00"
                             End Sub)
        Dim pipes = Labels("ZENLATO_BD_P")
        Assert.Equal("D600;L30.00", pipes("H1-H2"))
        Assert.Equal("D600;L35.50;i0.20", pipes("H2-H3"))
        Assert.Equal("2x2000x1500;L10.00", pipes("K1-K2"))
        ' Manhole tags stay as drawn when their box is not ticked.
        Assert.Equal("5.1/3.2", Labels("ZENLATO_BD_M")("H2"))
    End Sub
End Class
