' Provides helpers for an AutoCAD add-in: reading cell values from the active Excel sheet, adding
' layers, ellipses and lightweight polylines to the active drawing's model space, and small point
' and rounding utilities. Each drawing routine opens its own transaction on the active document's
' database, opens model space for write, builds the entity, appends it and registers it with the
' transaction before committing. Layer and linetype names given to an entity must already exist in
' the drawing, which AddLayer can arrange beforehand. AutoCAD runtime exceptions are caught and
' dropped, so an uncommitted transaction is rolled back and the caller gets no report.
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports System
Imports System.Math
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Interop.Common
Imports AcadAp = Autodesk.AutoCAD.Interop.Application

Partial Public Class Ulti
    ''' <summary>
    ''' Returns the Value of the given range on the active sheet of the workbook held by
    ''' M_General.Excel; Excel gives a single value for one cell and a two-dimensional array for
    ''' several.
    ''' </summary>
    Public Shared Function GetRanges(ByVal Range As String)
        For Each oRange As Excel.Range In M_General.Excel.ActiveWorkbook.ActiveSheet.Range(Range).Cells
        Next
        Return M_General.Excel.ActiveWorkbook.ActiveSheet.Range(Range).Value
    End Function
    ''' <summary>
    ''' Range is any address or name Excel accepts, such as "B3" or "A1:C4"; the result has the same
    ''' shape rules as GetRanges.
    ''' </summary>
    Public Shared Function GetRangeValue(ByVal Range As String)
        Return M_General.Excel.ActiveWorkbook.ActiveSheet.Range(Range).Value
    End Function

#Region "CAD FUNCTION"
    ''' <summary>
    ''' Creates the layer only when no layer of that name exists; an existing layer keeps its color,
    ''' linetype and plot setting. ColorN is an AutoCAD Color Index number.
    ''' </summary>
    Public Shared Sub AddLayer(ByVal sLayerName As String, _
                                    ByVal ColorN As Integer, _
                                    ByVal sLineTypName As String, _
                                    ByVal Plot As Boolean)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using Trans As Transaction = db.TransactionManager.StartTransaction
                Dim LTT As LinetypeTable
                LTT = Trans.GetObject(db.LinetypeTableId, OpenMode.ForRead)
                ' The linetype is loaded from acad.lin only when missing; a name not defined there
                ' throws, which is caught below, so no layer is created.
                If Not LTT.Has(sLineTypName) Then db.LoadLineTypeFile(sLineTypName, "acad.lin")
                Dim LyT As LayerTable
                LyT = Trans.GetObject(db.LayerTableId, OpenMode.ForRead)
                If Not LyT.Has(sLayerName) Then
                    Dim new_layer As LayerTableRecord = New LayerTableRecord
                    new_layer.Color = Color.FromColorIndex(ColorMethod.ByAci, ColorN)
                    new_layer.Name = sLayerName
                    new_layer.IsPlottable = Plot
                    new_layer.LinetypeObjectId = LTT(sLineTypName)
                    ' The table is opened for read first and upgraded to write only when a record
                    ' must be added.
                    LyT.UpgradeOpen()
                    LyT.Add(new_layer)
                    ' Registering the new record with the transaction lets the commit keep it and
                    ' an abort discard it.
                    Trans.AddNewlyCreatedDBObject(new_layer, True)
                End If
                Dim BT As BlockTable
                Dim BTR As BlockTableRecord
                BT = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                BTR = Trans.GetObject(BT(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Trans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws a full dashed ellipse on layer Lay centred at ptcen, lying in the current UCS plane.
    ''' Height is the half-length of the major axis and Ratio is minor over major, e.g. Height 10
    ''' and Ratio 0.5 give half-axes of 10 and 5.
    ''' </summary>
    Public Shared Sub AddEllipse(ByVal ptcen As Point3d, ByVal Ratio As Double, ByVal Height As Double, ByVal Lay As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using Trans As Transaction = db.TransactionManager.StartTransaction
                Dim BT As BlockTable
                Dim BTR As BlockTableRecord
                BT = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                BTR = Trans.GetObject(BT(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                '###########################################################################################
                '                E L I P S E
                '###########################################################################################
                Dim doc1 As Document = Application.DocumentManager.MdiActiveDocument
                Dim db1 As Database = doc1.Database
                ' The normal is the cross product of the UCS X and Y directions, normalized, so
                ' the ellipse lies in the UCS plane rather than always in the world XY plane.
                Dim vx = db1.Ucsxdir
                Dim vy = db1.Ucsydir
                Dim vn = vx.CrossProduct(vy)
                Dim vz = vn.GetNormal
                ' The major axis is a world Y vector; the constructor needs it perpendicular to
                ' the normal, so a UCS whose normal has a Y component makes this throw. Start and
                ' end parameters 0 and 2π make the curve closed.
                Dim acEllipse As Ellipse = New Ellipse(ptcen, vz, New Vector3d(0, Height, 0), Ratio, 0.0, 2 * Math.PI)
                acEllipse.Layer = Lay
                ' "Dashed" must already be loaded in the drawing, or assigning it throws and
                ' nothing is drawn.
                acEllipse.Linetype = "Dashed"
                acEllipse.LinetypeScale = 2
                BTR.AppendEntity(acEllipse)
                Trans.AddNewlyCreatedDBObject(acEllipse, True)
                Trans.Commit()
            End Using
        Catch System_Exception As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds an open polyline of straight segments through the points in order on the given layer.
    ''' Each point's Z is dropped and every vertex gets zero bulge and zero widths.
    ''' </summary>
    Public Shared Sub AddPline(ByVal Lst As Point3dCollection, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using Trans As Transaction = db.TransactionManager.StartTransaction
                Dim BT As BlockTable
                Dim BTR As BlockTableRecord
                BT = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                BTR = Trans.GetObject(BT(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim pl As New Polyline
                Dim vx As Integer = 0
                Dim ptx As Point3d
                For Each ptx In Lst
                    Dim pti As Point2d = New Point2d(ptx.X, ptx.Y)
                    ' vx counts the vertices added so far, so each new vertex goes after the
                    ' previous one.
                    pl.AddVertexAt(vx, pti, 0, 0, 0)
                    vx = vx + 1
                Next
                pl.Layer = Layer
                BTR.AppendEntity(pl)
                Trans.AddNewlyCreatedDBObject(pl, True)
                Trans.Commit()
            End Using
        Catch System_Exception As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same as AddPline, but also sets the polyline's linetype scale to LTS, which stretches or
    ''' shrinks the dash pattern.
    ''' </summary>
    Public Shared Sub AddPlineLTS(ByVal Lst As Point3dCollection, ByVal Layer As String, ByVal LTS As Double)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using Trans As Transaction = db.TransactionManager.StartTransaction
                Dim BT As BlockTable
                Dim BTR As BlockTableRecord
                BT = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                BTR = Trans.GetObject(BT(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim pl As New Polyline
                Dim vx As Integer = 0
                Dim ptx As Point3d
                For Each ptx In Lst
                    Dim pti As Point2d = New Point2d(ptx.X, ptx.Y)
                    pl.AddVertexAt(vx, pti, 0, 0, 0)
                    vx = vx + 1
                Next
                pl.Layer = Layer
                pl.LinetypeScale = LTS
                BTR.AppendEntity(pl)
                Trans.AddNewlyCreatedDBObject(pl, True)
                Trans.Commit()
            End Using
        Catch System_Exception As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws the polyline as in AddPline, then adds its offset copies at distance Offset; which
    ''' side a positive value falls on follows the vertex order. Both the source and every offset
    ''' curve end up in model space.
    ''' </summary>
    Public Shared Sub AddPlineOffset(ByVal Lst As Point3dCollection, ByVal Offset As Double, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using Trans As Transaction = db.TransactionManager.StartTransaction
                Dim BT As BlockTable
                Dim BTR As BlockTableRecord
                BT = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                BTR = Trans.GetObject(BT(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Using pl As New Polyline
                    Dim vx As Integer = 0
                    Dim ptx As Point3d
                    For Each ptx In Lst
                        Dim pti As Point2d = New Point2d(ptx.X, ptx.Y)
                        pl.AddVertexAt(vx, pti, 0, 0, 0)
                        vx = vx + 1
                    Next
                    pl.Layer = Layer
                    BTR.AppendEntity(pl)
                    Trans.AddNewlyCreatedDBObject(pl, True)

                    ' GetOffsetCurves may return more than one curve for self-intersecting
                    ' results; each is appended and registered.
                    Dim dbObjects As DBObjectCollection = pl.GetOffsetCurves(Offset)
                    For Each dbo As Entity In dbObjects
                        BTR.AppendEntity(dbo)
                        Trans.AddNewlyCreatedDBObject(dbo, True)
                    Next
                End Using

                Trans.Commit()
            End Using
        Catch System_Exception As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Like AddPline, plus a linetype name that must exist in the drawing; setting Closed adds the
    ''' segment from the last vertex back to the first.
    ''' </summary>
    Public Shared Sub AddPlineClosed(ByVal Lst As Point3dCollection, ByVal Layer As String, ByVal LinetypeStr As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using Trans As Transaction = db.TransactionManager.StartTransaction
                Dim BT As BlockTable
                Dim BTR As BlockTableRecord
                BT = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                BTR = Trans.GetObject(BT(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim pl As New Polyline
                Dim vx As Integer = 0
                Dim ptx As Point3d
                For Each ptx In Lst
                    Dim pti As Point2d = New Point2d(ptx.X, ptx.Y)
                    pl.AddVertexAt(vx, pti, 0, 0, 0)
                    vx = vx + 1
                Next
                pl.Layer = Layer
                pl.Linetype = LinetypeStr
                pl.Closed = True
                BTR.AppendEntity(pl)
                Trans.AddNewlyCreatedDBObject(pl, True)
                Trans.Commit()
            End Using
        Catch System_Exception As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Instance method, unlike the rest: draws a fixed six-vertex polyline from (1,1) to (4,1) and
    ''' its offset at -0.25, as in AddPlineOffset.
    ''' </summary>
    Public Sub OffsetObject()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using Trans As Transaction = db.TransactionManager.StartTransaction
                Dim BT As BlockTable
                Dim BTR As BlockTableRecord
                BT = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                BTR = Trans.GetObject(BT(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Using pl As New Polyline
                    pl.AddVertexAt(0, New Point2d(1.0, 1.0), 0, 0, 0)
                    pl.AddVertexAt(1, New Point2d(1.0, 2.0), 0, 0, 0)
                    pl.AddVertexAt(2, New Point2d(2.0, 2.0), 0, 0, 0)
                    pl.AddVertexAt(3, New Point2d(3.0, 2.0), 0, 0, 0)
                    pl.AddVertexAt(4, New Point2d(4.0, 4.0), 0, 0, 0)
                    pl.AddVertexAt(5, New Point2d(4.0, 1.0), 0, 0, 0)
                    BTR.AppendEntity(pl)
                    Trans.AddNewlyCreatedDBObject(pl, True)

                    Dim dbObjects As DBObjectCollection = pl.GetOffsetCurves(-0.25)
                    For Each dbo As Entity In dbObjects
                        BTR.AppendEntity(dbo)
                        Trans.AddNewlyCreatedDBObject(dbo, True)
                    Next
                End Using
                Trans.Commit()
            End Using
        Catch System_Exception As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Averages each coordinate, e.g. (0,0,0) and (4,2,6) give (2,1,3).
    ''' </summary>
    Public Shared Function Mid2Pt(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d) As Point3d
        Mid2Pt = New Point3d((Pt1.X + Pt2.X) / 2, (Pt1.Y + Pt2.Y) / 2, (Pt1.Z + Pt2.Z) / 2)
    End Function
    ''' <summary>
    ''' Drops Z.
    ''' </summary>
    Public Shared Function Pt3dToPt2d(ByVal pnt As Point3d) As Point2d
        Pt3dToPt2d = New Point2d(pnt.X, pnt.Y)
    End Function
    ''' <summary>
    ''' Places the point at Z = 0.
    ''' </summary>
    Public Shared Function Pt2dToPt3d(ByVal pnt As Point2d) As Point3d
        Pt2dToPt3d = New Point3d(pnt.X, pnt.Y, 0)
    End Function
    ''' <summary>
    ''' Translates the point by dX along X and dY along Y, keeping Z; no angle is involved.
    ''' </summary>
    Public Shared Function PolarPt(ByVal pPt As Point3d, ByVal dX As Double, ByVal dY As Double) As Point3d
        PolarPt = New Point3d(pPt.X + dX, pPt.Y + dY, pPt.Z)
    End Function
    ''' <summary>
    ''' Degrees to radians, e.g. 90 gives π/2.
    ''' </summary>
    Public Shared Function DegreeToRadian(ByVal angle As Double) As Double
        Return Math.PI * angle / 180.0
    End Function
    ''' <summary>
    ''' Acts as floor: Math.Round rounds halves to even, and when that rounded value exceeds num one
    ''' is subtracted. 2.7 rounds to 3, 3 &gt; 2.7, so 2; 2.5 rounds to 2, not above, so 2; -2.3
    ''' rounds to -2, above, so -3. Results beyond Integer range throw on conversion.
    ''' </summary>
    Public Shared Function RoundDownInt(ByVal num As Double) As Integer
        If Round(num, 0) - num > 0 Then
            Return Round(Round(num, 0) - 1)
        Else
            Return Round(Round(num, 0))
        End If
    End Function
    ''' <summary>
    ''' Acts as ceiling: 2.3 rounds to 2, below 2.3, so 3; 2.5 rounds to even 2, so 3; 3.5 rounds to
    ''' 4, kept as 4.
    ''' </summary>
    Public Shared Function RoundUpInt(ByVal num As Double) As Integer
        If Round(num, 0) >= num Then
            Return Round(Round(num, 0))
        Else
            Return Round(Round(num, 0) + 1)
        End If
    End Function


#End Region
End Class
