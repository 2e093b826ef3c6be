' Helpers that add polylines, lines and multilines to the model space of the active drawing, each
' in its own transaction, plus setup routines that copy a shape font and a multiline style file
' into AutoCAD's support folders. AddMline depends on LoadMlineStyle to bring in the ZENLATO style
' when the drawing lacks it. Small geometry helpers for angles, polar points, distances and parity
' close the class. Option Compare Text makes every string comparison here case-insensitive, so the
' folder suffix tests match "\Fonts" or "\SUPPORT" as well.
Option Compare Text

Imports Autodesk.AutoCAD.EditorInput
Imports System.Math
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports System.IO

Partial Public Class Ulti

    ''' <summary>
    ''' Draws a closed regular polygon with Side vertices on a circle of the given Radius around
    ''' PtCen, always at Z = 0 whatever PtCen.Z is.
    ''' </summary>
    Public Shared Sub AddPolygon(ByVal Side As Integer, ByVal PtCen As Point3d, ByVal Radius As Double)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        ' An AutoCAD runtime exception inside the block is swallowed; Commit is then never
        ' reached, so the transaction is disposed without committing and nothing is added.
        Try
            Using trans As Transaction = db.TransactionManager.StartTransaction
                Dim btr As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim ms As BlockTableRecord = _
                    trans.GetObject(btr(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim Pt3D As Point3dCollection
                Dim ptCenh As Point3d
                Pt3D = New Point3dCollection
                ' Angle between neighbouring vertices; for Side = 6 this is PI/3.
                Dim Da1Dinhda As Double = (PI * 2) / Side
                For index = 1 To Side
                    ' The PI/Side offset turns the polygon so that an edge, not a vertex, faces
                    ' +X. For Side = 4 the vertices sit at 135°, 225°, 315° and 405°, giving an
                    ' axis-aligned square.
                    Pt3D.Add(New Point3d((Cos(Da1Dinhda * index + PI / Side) * (Radius)) + PtCen.X, (Sin(Da1Dinhda * index + PI / Side) * (Radius)) + PtCen.Y, 0.0))
                Next

                Dim PLine As Polyline = New Polyline
                Dim i As Integer = 0
                ' Vertices are added in collection order, so the polygon runs counterclockwise;
                ' only X and Y are kept.
                For Each pt As Point3d In Pt3D
                    ptCenh = pt
                    Dim firstPt2d As Point2d = New Point2d(ptCenh.X, ptCenh.Y)
                    PLine.AddVertexAt(i, firstPt2d, 0.0, 0.0, 0.0)
                    i = i + 1
                Next

                PLine.Closed = True
                ms.AppendEntity(PLine)
                trans.AddNewlyCreatedDBObject(PLine, True)
                trans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws the left half of a regular polygon as an open polyline on the given layer, from the
    ''' midpoint of the top edge down to the midpoint of the bottom edge.
    ''' </summary>
    Public Shared Sub AddPolygonHalf(ByVal Side As Integer, ByVal PtCen As Point3d, ByVal Radius As Double, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using trans As Transaction = db.TransactionManager.StartTransaction
                Dim btr As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim ms As BlockTableRecord = _
                    trans.GetObject(btr(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim Pt3D As Point3dCollection
                Dim ptCenh As Point3d
                Pt3D = New Point3dCollection
                Dim Da1Dinhda As Double = (PI * 2) / Side
                ' Start point straight above the centre at the apothem, R*cos(step/2), which is
                ' the midpoint of the top edge.
                Pt3D.Add(New Point3d(PtCen.X, (Cos(Da1Dinhda / 2) * (Radius)) + PtCen.Y, 0.0))
                For index = 1 To (Side / 2)
                    ' Vertex angles are measured from +Y toward -X, at half-step offsets. For Side
                    ' = 6 and R = 1 this gives (-0.5, 0.866), (-1, 0) and (-0.5, -0.866).
                    Pt3D.Add(New Point3d((Sin(Da1Dinhda * (index - 0.5)) * -(Radius)) + PtCen.X, (Cos(Da1Dinhda * (index - 0.5)) * (Radius)) + PtCen.Y, 0.0))
                Next
                ' For an even Side the angle is PI - step/2, so Y is -R*cos(step/2), the midpoint
                ' of the bottom edge (0, -0.866 in the Side = 6 example).
                Pt3D.Add(New Point3d(PtCen.X, (Cos(Da1Dinhda * ((Side / 2) - 0.5)) * (Radius)) + PtCen.Y, 0.0))
                Dim PLine As Polyline = New Polyline
                Dim i As Integer = 0
                For Each pt As Point3d In Pt3D
                    ptCenh = pt
                    Dim firstPt2d As Point2d = New Point2d(ptCenh.X, ptCenh.Y)
                    PLine.AddVertexAt(i, firstPt2d, 0.0, 0.0, 0.0)
                    i = i + 1
                Next
                ' Left open so that AddPolygonHalf and AddPolygonHalfR together trace the full
                ' outline.
                PLine.Closed = False
                PLine.Layer = Layer
                ms.AppendEntity(PLine)
                trans.AddNewlyCreatedDBObject(PLine, True)
                trans.Commit()
                Pt3D = Nothing
                PLine = Nothing
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of AddPolygonHalf: the same points with X taken on the +X side, drawing the right
    ''' half of the polygon.
    ''' </summary>
    Public Shared Sub AddPolygonHalfR(ByVal Side As Integer, ByVal PtCen As Point3d, ByVal Radius As Double, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Try
            Using trans As Transaction = db.TransactionManager.StartTransaction
                Dim btr As BlockTable = _
                    trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim ms As BlockTableRecord = _
                    trans.GetObject(btr(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim Pt3D As Point3dCollection
                Dim ptCenh As Point3d

                Pt3D = New Point3dCollection
                Dim Da1Dinhda As Double = (PI * 2) / Side
                Pt3D.Add(New Point3d(PtCen.X, (Cos(Da1Dinhda / 2) * (Radius)) + PtCen.Y, 0.0))
                For index As Double = 1 To (Side / 2)
                    ' Positive sine term places the vertices right of centre; for Side = 6 and R =
                    ' 1 the first is (0.5, 0.866).
                    Pt3D.Add(New Point3d((Sin(Da1Dinhda * (index - 0.5)) * (Radius)) + PtCen.X, (Cos(Da1Dinhda * (index - 0.5)) * (Radius)) + PtCen.Y, 0.0))
                Next
                Pt3D.Add(New Point3d(PtCen.X, (Cos(Da1Dinhda * ((Side / 2) - 0.5)) * (Radius)) + PtCen.Y, 0.0))

                Dim PLine As Polyline = New Polyline
                Dim i As Integer = 0
                For Each pt As Point3d In Pt3D
                    ptCenh = pt
                    Dim firstPt2d As Point2d = New Point2d(ptCenh.X, ptCenh.Y)
                    PLine.AddVertexAt(i, firstPt2d, 0.0, 0.0, 0.0)
                    i = i + 1
                Next
                PLine.Closed = False
                PLine.Layer = Layer
                ms.AppendEntity(PLine)
                trans.AddNewlyCreatedDBObject(PLine, True)
                trans.Commit()

                Pt3D = Nothing
                PLine = Nothing
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds one line between the two points on the given layer.
    ''' </summary>
    Public Shared Sub AddLine(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using trans As Transaction = db.TransactionManager.StartTransaction
                Dim btr As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim ms As BlockTableRecord = _
                    trans.GetObject(btr(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim ln As New Line(Pt1, Pt2)
                ' Defaults are applied first, because they would otherwise replace the layer set
                ' on the next line with the current one.
                ln.SetDatabaseDefaults()
                ln.Layer = Layer
                ms.AppendEntity(ln)
                trans.AddNewlyCreatedDBObject(ln, True)
                trans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same as AddLine, but also sets the line's own linetype scale, which multiplies the drawing's
    ''' global scale.
    ''' </summary>
    Public Shared Sub AddLineLTS(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d, ByVal LTS As Double, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using trans As Transaction = db.TransactionManager.StartTransaction
                Dim btr As BlockTable = _
                    trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim ms As BlockTableRecord = _
                    trans.GetObject(btr(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim ln As New Line(Pt1, Pt2)
                ln.SetDatabaseDefaults()
                ln.Layer = Layer
                ' Set after SetDatabaseDefaults for the same reason as the layer.
                ln.LinetypeScale = LTS
                ms.AppendEntity(ln)
                trans.AddNewlyCreatedDBObject(ln, True)
                trans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies uv-abc.shx from the add-in's dwg folder into the first support path entry ending in
    ''' "\fonts" if it is not already there; it stops after that first matching entry either way.
    ''' </summary>
    Public Shared Sub LoadFontuv_abc()
        Try
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Dim ed As Editor = doc.Editor
            Dim db As Database = doc.Database
            ' Preferences and Files are reached through late-bound COM objects, so these members
            ' are resolved only at run time.
            Dim objAutoCADApplication = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication
            Dim acadPreferences As Object
            Dim acadFiles As Object
            Dim strSupportPath As String
            acadPreferences = objAutoCADApplication.Preferences
            acadFiles = acadPreferences.Files
            strSupportPath = acadFiles.SupportPath
            ' SupportPath is one string of folders separated by semicolons.
            Dim varLineRay As String() = strSupportPath.Split(";")
            Dim varSupportPath As String
            Dim FileCu As String = LocationPath & "\dwg\uv-abc.shx"

            For Each varSupportPath In varLineRay
                If Right(varSupportPath, 6) = "\fonts" Then
                    If Not File.Exists(varSupportPath & "\uv-abc.shx") Then
                        FileCopy(FileCu, varSupportPath & "\uv-abc.shx")
                    Else
                        ' The font already exists, so nothing is copied.
                        Exit Sub
                    End If
                    Exit Sub
                End If
            Next

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' After a copy the loop goes on. Every "\support" entry lacking ZENLATO.mln gets a copy and a
    ''' load, until an entry that already holds the file is reached; that one is loaded and the sub
    ''' ends.
    ''' </summary>
    Public Shared Sub LoadMlineStyle()
        Try
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Dim ed As Editor = doc.Editor
            Dim db As Database = doc.Database
            Dim objAutoCADApplication = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication
            Dim acadPreferences As Object
            Dim acadFiles As Object
            Dim strSupportPath As String
            acadPreferences = objAutoCADApplication.Preferences
            acadFiles = acadPreferences.Files
            strSupportPath = acadFiles.SupportPath
            ' Same support path lookup as LoadFontuv_abc, but matching entries that end in
            ' "\support".
            Dim varLineRay As String() = strSupportPath.Split(";")

            Dim FileCu As String = LocationPath & "\dwg\ZENLATO.mln"
            For Each varSupportPath In varLineRay
                If Right(varSupportPath, 8) = "\support" Then
                    If Not File.Exists(varSupportPath & "\ZENLATO.mln") Then
                        ' Called before the copy, with the source path in the add-in's dwg folder.
                        Call DownloadMlineFile(FileCu)
                        FileCopy(FileCu, varSupportPath & "\ZENLATO.mln")
                        ' Loads the style named ZENLATO from the copied file into the current
                        ' drawing.
                        db.LoadMlineStyleFile("ZENLATO", varSupportPath & "\ZENLATO.mln")
                    Else
                        db.LoadMlineStyleFile("ZENLATO", varSupportPath & "\ZENLATO.mln")
                        Exit Sub
                    End If
                End If
            Next

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds a two-point multiline in the ZENLATO style on the given layer, with Duongkinh as the
    ''' multiline scale.
    ''' </summary>
    Public Shared Sub AddMline(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d, ByVal Duongkinh As Double, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Try
            Using trans As Transaction = db.TransactionManager.StartTransaction()
                Dim mSTy As DBDictionary = trans.GetObject(db.MLStyleDictionaryId, OpenMode.ForRead)
                ' The style is loaded only when the drawing's multiline style dictionary lacks it;
                ' GetAt below needs the entry to exist.
                If Not mSTy.Contains("ZENLATO") Then
                    Call LoadMlineStyle()
                End If
                Dim mLineEnt As New Mline
                mLineEnt.Style = mSTy.GetAt("ZENLATO")
                mLineEnt.Normal = Vector3d.ZAxis
                ' Zero justification centres the style's elements on the picked points.
                mLineEnt.Justification = MlineJustification.Zero
                ' Scale multiplies the element offsets defined in the style, so it sets the
                ' overall width.
                mLineEnt.Scale = Duongkinh
                mLineEnt.AppendSegment(Pt1)
                mLineEnt.AppendSegment(Pt2)
                mLineEnt.Layer = Layer
                ' Model space is found through SymbolUtilityServices here, not through the block
                ' table as in the other adders.
                Dim blockTableId As ObjectId = SymbolUtilityServices.GetBlockModelSpaceId(db)
                Dim blockTableRec As BlockTableRecord = TryCast(trans.GetObject(blockTableId, OpenMode.ForWrite), BlockTableRecord)
                blockTableRec.AppendEntity(mLineEnt)
                trans.AddNewlyCreatedDBObject(mLineEnt, True)
                trans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Angle of the vector from pt1 to pt2, counterclockwise from +X in radians; (0,0) to (0,1)
    ''' gives PI/2. With no declared return type, the result comes back as Object.
    ''' </summary>
    Public Shared Function GetAngle2Pt(ByVal pt1 As Point2d, ByVal pt2 As Point2d)
        Return pt1.GetVectorTo(pt2).Angle
    End Function
    ''' <summary>
    ''' Point dDist away from pPt in direction dAng on the XY plane, with Z kept; (1,1,5) at angle 0
    ''' and distance 2 gives (3,1,5). It also returns Object.
    ''' </summary>
    Public Shared Function PolarPtAng(ByVal pPt As Point3d, ByVal dAng As Double, ByVal dDist As Double)
        Dim PolarPt = New Point3d _
            (pPt.X + dDist * Cos(dAng), pPt.Y + dDist * Sin(dAng), pPt.Z)
        Return PolarPt
    End Function
    Public Shared Function GetDistance(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d) As Double
        GetDistance = Sqrt(Abs(Pt1.X - Pt2.X) ^ 2 + Abs(Pt1.Y - Pt2.Y) ^ 2 + Abs(Pt1.Z - Pt2.Z) ^ 2)
    End Function
    ''' <summary>
    ''' True for even numbers, zero included. Negatives work too, since -3 Mod 2 is -1 and returns
    ''' False.
    ''' </summary>
    Public Shared Function Sochan(ByVal Num As Integer) As Boolean
        If (Num Mod 2) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
