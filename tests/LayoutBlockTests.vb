Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Layouts and blocks: the layout renaming and creation, the layout step of the profile job, the crossing list of picked
''' polylines, the block purge and the block insert from a file, each on a new drawing (see DrawingTest). The workbook
''' has one run M1..M4 of three pipes.
''' </summary>
Public Class LayoutBlockTests
    Inherits DrawingTest

    ''' <summary>
    ''' Three header rows come first, then the pipe rows of run M; j = 0, 1, 2 gives lengths of 30
    ''' each, running totals 30, 60, 90 and top values 12.3, 12.1, 11.9.
    ''' </summary>
    Public Sub New()
        Dim rows As New List(Of Object()) From {New Object() {"STT"}, New Object() {"-"}, New Object() {"-"}}
        For j = 0 To 2
            rows.Add(PipeRow(j + 1, "M", j, 30, 30 * (j + 1), 12.3 - 0.2 * j))
        Next
        XlsxFile.Write(_Book, ("Cong", rows.ToArray))
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        ' Setting TILEMODE back to 1 returns the host to model space, since tests here can leave a
        ' paper-space layout current.
        Application.SetSystemVariable("TILEMODE", 1)
    End Sub

    Private Shared Function LayoutNames() As List(Of String)
        Dim names As New List(Of String)
        Using tr As Transaction = Db.TransactionManager.StartTransaction()
            ' The layout dictionary also holds layouts the tests did not add, so callers filter on
            ' the "ZENLATO" prefix.
            For Each entry As DBDictionaryEntry In CType(tr.GetObject(Db.LayoutDictionaryId, OpenMode.ForRead), DBDictionary)
                names.Add(entry.Key)
            Next
        End Using
        ' An ordinal sort puts "ZENLATO Layout10" before "ZENLATO Layout2", which is the order the
        ' rename test expects.
        names.Sort(StringComparer.Ordinal)
        Return names
    End Function

    Private Shared Sub AddLayouts(ParamArray names() As String)
        For Each name In names
            LayoutManager.Current.CreateLayout(name)
        Next
    End Sub

    ''' <summary>Appends the entities to model space and returns their ids.</summary>
    Private Shared Function Add(ParamArray ents() As Entity) As ObjectId()
        Using tr As Transaction = Db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Db), OpenMode.ForWrite)
            For Each e In ents
                ms.AppendEntity(e)
                ' Each entity must be registered with the transaction as well as appended, or it
                ' is not kept when the transaction commits.
                tr.AddNewlyCreatedDBObject(e, True)
            Next
            tr.Commit()
        End Using
        ' The ids come back in argument order, so the crossing test can find its lines at the odd
        ' positions.
        Return ents.Select(Function(e) e.ObjectId).ToArray
    End Function

    <Fact>
    Public Sub RenameLayouts_UnnumberedAndNextOnes_EachMovesUpOne()
        ' Each name moves up one number: the unnumbered one becomes 1, 1 becomes 2 and 9 becomes
        ' 10.
        AddLayouts("ZENLATO Layout", "ZENLATO Layout1", "ZENLATO Layout9")
        Ulti.RenameLayoutZENLATO()
        Assert.Equal({"ZENLATO Layout1", "ZENLATO Layout10", "ZENLATO Layout2"}, LayoutNames.Where(Function(n) n.StartsWith("ZENLATO")))
    End Sub

    <Fact>
    Public Sub RenameLayouts_OnlyUnnumbered_BecomesLayout1()
        AddLayouts("ZENLATO Layout")
        Ulti.RenameLayoutZENLATO()
        Assert.Equal({"ZENLATO Layout1"}, LayoutNames.Where(Function(n) n.StartsWith("ZENLATO")))
    End Sub

    <Fact>
    Public Sub FloatingViewport_Twice_NewLayoutEachTime()
        Dim u As New Ulti
        u.CreateFloatingViewport()
        ' The second call cannot reuse "ZENLATO Layout", so it adds "ZENLATO Layout1", while the
        ' first layout stays current.
        u.CreateFloatingViewport()
        Assert.Equal({"ZENLATO Layout", "ZENLATO Layout1"}, LayoutNames.Where(Function(n) n.StartsWith("ZENLATO")))
        Assert.Equal("ZENLATO Layout", LayoutManager.Current.CurrentLayout)
    End Sub

    <Fact>
    Public Sub Profiles_LayoutWithNoRunLongEnough_LayoutAddedWithoutFrames()
        ' LIC is written as True here, not the False that keeps the trial limits.
        Ulti.WriteVTDinWindowsVersion("LIC", "True")
        ' Run M has only three pipes, fewer than TD_Item 5, so no profile title is drawn;
        ' TD_Layout True still adds the layout.
        SetConfig(("TD_Start", "1"), ("TD_End", "3"), ("TD_Item", "5"), ("TD_Layout", "True"))
        Draw()
        Assert.Equal("", TextAt("TRẮC DỌC ĐỌAN CỐNG M1 ÷ M4"))
        Assert.Contains("ZENLATO", LayoutNames)
    End Sub

    <Fact>
    Public Sub CrossingList_TwoPickedPolylines_EachColoursItsOwnCrossing()
        Dim ids As New List(Of ObjectId)
        For Each y In {0.0, 20.0}
            Dim pl As New Polyline()
            pl.AddVertexAt(0, New Point2d(0, y), 0, 0, 0)
            pl.AddVertexAt(1, New Point2d(10, y), 0, 0, 0)
            ' The polylines run from 0 to 10 at y = 0 and y = 20; each gets a crossing line at x =
            ' 3 + y / 10 (3 and 5) from y - 1 to y + 1, so ids alternate polyline, line.
            ids.AddRange(Add(pl, New Line(New Point3d(3 + y / 10, y - 1, 0), New Point3d(3 + y / 10, y + 1, 0))))
        Next
        ' "ALL" is queued as the answer to the command's prompt.
        Host.Answers.Enqueue("ALL")
        Ulti.Quetchondoituong_Dedanhxai("LWPOLYLINE")
        Using tr As Transaction = Db.TransactionManager.StartTransaction()
            ' Each picked polyline colours its own crossing line with colour index 1.
            Assert.Equal(1, CType(tr.GetObject(ids(1), OpenMode.ForRead), Entity).ColorIndex)
            Assert.Equal(1, CType(tr.GetObject(ids(3), OpenMode.ForRead), Entity).ColorIndex)
        End Using
    End Sub

    <Fact>
    Public Sub PurgeBlock_NestedInAnotherBlock_DefinitionStays()
        Dim defs As New Dictionary(Of String, ObjectId)
        Using tr As Transaction = Db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(Db.BlockTableId, OpenMode.ForWrite)
            For Each name In {"B", "C", "Outer"}
                Dim btr As New BlockTableRecord With {.Name = name}
                defs(name) = bt.Add(btr)
                tr.AddNewlyCreatedDBObject(btr, True)
                ' B and C each hold a single line, while Outer holds a reference to B, so B stays
                ' in use after its model-space reference goes.
                Dim e As Entity = If(name = "Outer", New BlockReference(Point3d.Origin, defs("B")), New Line(Point3d.Origin, New Point3d(1, 0, 0)))
                btr.AppendEntity(e)
                tr.AddNewlyCreatedDBObject(e, True)
            Next
            tr.Commit()
        End Using
        Add(New BlockReference(New Point3d(5, 0, 0), defs("B")), New BlockReference(New Point3d(9, 0, 0), defs("C")), New BlockReference(New Point3d(0, 9, 0), defs("Outer")))
        Ulti.PurgeBlock("B")
        Ulti.PurgeBlock("C")
        Using tr As Transaction = Db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(Db.BlockTableId, OpenMode.ForRead)
            Assert.True(bt.Has("B"))
            Assert.False(bt.Has("C"))
        End Using
        ' Of the three model-space references, only the one to Outer is expected to remain.
        Assert.Equal(1, Entities("BlockReference").Count)
    End Sub

    <Fact>
    Public Sub InsertBlock_FromFile_PlacesItAndReleasesTheFile()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath, "LayoutBlockTests-Valve.dwg")
        ' The file is not a real drawing: it is a tab-separated text description of block Valve
        ' holding one line from 0,0,0 to 1,0,0.
        IO.File.WriteAllText(file, "Block" & vbTab & "Name=Valve" & vbLf & "Line" & vbTab & "Layer=0" & vbTab & "Start=0,0,0" & vbTab & "End=1,0,0" & vbLf & "EndBlock" & vbLf)
        Try
            Ulti.InsertBlock("Valve", file, New Point3d(5, 5, 0), 2, 0, "0")
            Assert.Single(Entities("BlockReference").Where(Function(e) XY(e("Position")) = "5,5"))
            ' Opening the file for read and write throws while InsertBlock still holds it; the
            ' empty Using closes it again at once.
            Using IO.File.Open(file, IO.FileMode.Open, IO.FileAccess.ReadWrite)
            End Using
        Finally
            ' The temporary file is deleted even when an assertion fails.
            IO.File.Delete(file)
        End Try
    End Sub
End Class
