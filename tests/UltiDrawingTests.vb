Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' The drawing helpers of Ulti as the profile job calls them (run M1..M4 of the sheet, picked at 100,200), and, where no
''' job calls them, as a job would: on a new drawing, read back in the host's text form or from the drawing itself.
''' </summary>
Public Class UltiDrawingTests
    Inherits DrawingTest

    Public Sub New()
        ' Run M: 30, 40, 25 m from design level 12.30; the end manhole M4 has a pipe in (D400) at 9.90.
        Dim rows = RunM()
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
        SetConfig(("TD_Start", "1"), ("TD_End", "3"), ("TD_MSSFixed", "5"))
    End Sub

    ''' <summary>The lines of model space, read from the drawing.</summary>
    Private Shared Function Lines() As List(Of Line)
        Using tr As Transaction = Db.TransactionManager.StartTransaction
            Dim bt As BlockTable = tr.GetObject(Db.BlockTableId, OpenMode.ForRead)
            Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            Return ms.Cast(Of ObjectId).Select(Function(id) tr.GetObject(id, OpenMode.ForRead)).OfType(Of Line).ToList
        End Using
    End Function

    <Fact>
    Public Sub Profile_DistanceRowGridLines_OnFrameLayer()
        ' Header row 1 shows the distances (H): a grid line at each of the 4 manholes, on the frame layer.
        SetConfig(("TD_Header_Header", "HBCDEFGAIJKL"))
        Draw()
        Dim grid = Entities("Line")
        Assert.Equal(4, grid.Count)
        Assert.All(grid, Sub(l) Assert.Equal("ZENLATO_TD_Khung trac doc", l("Layer")))
    End Sub

    <Fact>
    Public Sub Profile_SectionAtEndManhole_GetsLevelAndSize()
        Draw()
        Dim section = Entities("BlockReference").Single(Function(e) e("Name") = "ZENLATO_TD_PType1")
        Assert.Equal("9.90", section("Attr.CAO_DO"))
        Assert.Equal("D400", section("Attr.DUONG_KINH"))
    End Sub

    <Fact>
    Public Sub AddLineLTS_KeepsLayerAndLinetypeScale()
        Ulti.AddLayer("ZENLATO_TD_Duong giong", 8, "Continuous", True)
        Ulti.AddLineLTS(New Point3d(0, 0, 0), New Point3d(10, 0, 0), 2.5, "ZENLATO_TD_Duong giong")
        Dim l As Line = Lines().Single
        Assert.Equal("ZENLATO_TD_Duong giong", l.Layer)
        Assert.Equal(2.5, l.LinetypeScale)
    End Sub

    ''' <summary>The section block loaded into the drawing as the profile job loads it.</summary>
    Private Shared Sub LoadSection()
        Ulti.InsertBlockATT(New Point3d(0, 0, 0), Microsoft.Win32.Registry.GetValue(Key, "InstallDir", "") & "\dwg\ZENLATO_TD_PType1.dwg", "ZENLATO_TD_PType1", 1, "9.900", "D400", "0")
    End Sub

    <Fact>
    Public Sub AddInsertBlockATT_DrawingStaysUsable()
        LoadSection()
        Assert.False(Ulti.AddInsertBlockATT(New Point3d(5, 5, 0), "ZENLATO_TD_PType1", 1, 0, "0").IsNull)
        Ulti.AddLine(New Point3d(0, 0, 0), New Point3d(10, 0, 0), "0")
        Assert.Single(Lines())
    End Sub

    <Fact>
    Public Sub PurgeBlock_DrawingStaysUsable()
        LoadSection()
        Ulti.PurgeBlock("ZENLATO_TD_PType1")
        Ulti.AddLine(New Point3d(0, 0, 0), New Point3d(10, 0, 0), "0")
        Assert.Single(Lines())
        Assert.Empty(Entities("BlockReference"))
    End Sub

    <Fact>
    Public Sub ExcelClose_NoWorkbookConnected()
        ' The plug-in reads the workbook itself, so no Excel is connected here.
        Ulti.ExcelClose()
    End Sub
End Class
