' Shared helpers act on the active AutoCAD document. They read polyline vertices, create and
' activate a dimension style, hatch a closed boundary built from points, bring drawing files in as
' block definitions and references, and set a flip parameter on a dynamic block. Each method gets
' the document, database and editor itself and opens its own transaction, so the methods do not
' depend on each other or share state. Most methods catch AutoCAD runtime exceptions and just
' leave; the uncommitted transaction is then disposed by its Using block and its changes are
' discarded.
Option Compare Text

Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices

Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Partial Public Class Ulti

    ''' <summary>
    ''' Prompts for one entity and writes only the X coordinate of each vertex to the command line.
    ''' The TryCast chain tests lightweight, old-style 2D and 3D polylines in that order, and any
    ''' other entity prints nothing.
    ''' </summary>
    Public Shared Sub DAnhsachPoint_Dedanhxai()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database
        Dim res As PromptEntityResult = ed.GetEntity("Select a polyline")
        If res.Status = PromptStatus.OK Then
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim obj As DBObject = tr.GetObject(res.ObjectId, OpenMode.ForRead)
                Dim lightweight As Polyline = TryCast(obj, Polyline)
                If lightweight IsNot Nothing Then
                    Dim numVerts As Integer = lightweight.NumberOfVertices
                    ' Vertex indices run from 0 to NumberOfVertices - 1, so a four-vertex polyline
                    ' prints indices 0 to 3; with no vertices the loop does not run.
                    For i As Integer = 0 To numVerts - 1
                        Dim vert As Point2d = lightweight.GetPoint2dAt(i)
                        ed.WriteMessage(vbLf & vert.X)

                    Next
                Else
                    Dim old2d As Polyline2d = TryCast(obj, Polyline2d)
                    If old2d IsNot Nothing Then
                        ' Enumerating an old-style 2D polyline yields the ObjectIds of its vertex
                        ' subentities, so each vertex must be opened through the transaction
                        ' before its Position can be read.
                        For Each vertId As ObjectId In old2d
                            Dim v As Vertex2d = CType(tr.GetObject(vertId, OpenMode.ForRead), Vertex2d)
                            ed.WriteMessage(vbLf & v.Position.X)
                        Next
                    Else
                        Dim poly3d As Polyline3d = TryCast(obj, Polyline3d)
                        If poly3d IsNot Nothing Then
                            For Each vertId As ObjectId In poly3d
                                Dim v As PolylineVertex3d = CType(tr.GetObject(vertId, OpenMode.ForRead), PolylineVertex3d)
                                ed.WriteMessage(vbLf & v.Position.X)
                            Next
                        End If
                    End If
                End If
                tr.Commit()
            End Using
        End If
    End Sub


    '============================================================================================
    Public Shared Sub AddDimStyles()
        ' The text style is obtained before the transaction starts so that its ObjectId is ready
        ' to assign to Dimtxsty when a new style is built.
        Dim STRtxt As ObjectId = AddTextStyleR("TS_Dimension", "simplex", False, False, 0.95, False)
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim bt As BlockTable = CType(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                Dim btr As BlockTableRecord = CType(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
                Dim dst As DimStyleTable = CType(tr.GetObject(db.DimStyleTableId, OpenMode.ForRead), DimStyleTable)
                Dim curDimStyleId As ObjectId = ObjectId.Null
                Dim dimStyleName As String = "TS_Dimension"
                Dim ds As DimStyleTableRecord
                ' A new style is created and configured only when none of that name exists. An
                ' existing style is reopened for write and keeps its own settings, which are never
                ' overwritten here.
                If Not dst.Has(dimStyleName) Then
                    ' The table was opened for read, and Add needs write access.
                    If Not dst.IsWriteEnabled Then
                        dst.UpgradeOpen()
                    End If

                    ds = New DimStyleTableRecord()
                    ds.Name = dimStyleName
                    dst.Add(ds)
                    tr.AddNewlyCreatedDBObject(ds, True)

                    ' Dimtad 1 puts text above the dimension line. With Dimtih and Dimtoh False,
                    ' text inside and outside the extension lines follows the line direction
                    ' instead of staying horizontal. Gap, offset and arrow size are in drawing
                    ' units; Dimdec 0 rounds displayed values to whole numbers, so 1234.6 shows as
                    ' 1235.
                    ds.Dimtad = 1
                    ds.Dimtih = False
                    ds.Dimtoh = False
                    ds.Dimgap = 100
                    ds.Dimdec = 0
                    ds.Dimexo = 100
                    ds.Dimasz = 250
                    ds.Dimtxsty = STRtxt
                Else
                    ds = CType(tr.GetObject(dst(dimStyleName), OpenMode.ForWrite), DimStyleTableRecord)
                End If

                ' Setting db.Dimstyle only marks the style as current. SetDimstyleData also copies
                ' the record's values into the database's current dimension variables, so new
                ' dimensions use them. Both steps are skipped when the style is already current.
                If ds.ObjectId <> db.Dimstyle Then
                    db.Dimstyle = ds.ObjectId
                    db.SetDimstyleData(ds)
                End If
                tr.Commit()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Any AutoCAD exception ends the method silently, and the transaction is disposed
            ' without Commit, so no half-built style remains.
            Exit Sub
        End Try

    End Sub


    ' Sub add polyline Hatch
    Public Shared Sub AddPLineHatch(ByVal Lst As Point3dCollection, ByVal Pattern As String, ByVal SCale As Double, ByVal Layer As String)
        ' Builds a closed lightweight polyline from the X and Y of each point, dropping Z, and
        ' appends it to model space on the given layer. It then creates an associative
        ' predefined-pattern hatch bounded by that polyline. The polyline stays in the drawing as
        ' the hatch boundary.
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument

        Dim acCurDb As Database = acDoc.Database
        Dim acEd As Editor = acDoc.Editor

        Try
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                Dim acBlkTblRec As BlockTableRecord

                ' Model space is fetched directly, whatever space is current in the editor.
                Dim acBlkTblID As ObjectId = SymbolUtilityServices.GetBlockModelSpaceId(acCurDb)
                acBlkTblRec = TryCast(acTrans.GetObject(acBlkTblID, OpenMode.ForWrite), BlockTableRecord)

                Dim acPoly As Polyline = New Polyline()
                Dim Count As Integer = 0
                ' Count is the next vertex index, so each point is appended at the end in
                ' collection order. Zero bulge and widths give straight, plain segments, so three
                ' points become a triangle once Closed is set.
                For Each pnt As Point3d In Lst
                    Dim point As Point2d = New Point2d(pnt.X, pnt.Y)
                    acPoly.AddVertexAt(Count, point, 0, 0, 0)
                    Count = Count + 1
                Next


                acPoly.Layer = Layer
                acPoly.Closed = True


                ' The polyline must be in the database with an ObjectId before that id can be
                ' handed to the hatch as a loop.
                Dim acPolyId As ObjectId = acBlkTblRec.AppendEntity(acPoly)
                acTrans.AddNewlyCreatedDBObject(acPoly, True)


                Dim acObjIdColl As ObjectIdCollection = New ObjectIdCollection()
                acObjIdColl.Add(acPolyId)

                ' Now create a hatch object
                Dim oHatch As Hatch = New Hatch()


                ' Hatch creation paramters:
                ' 1 - setting normal

                Dim vNormal As Vector3d = New Vector3d(0.0, 0.0, 1.0)
                ' A +Z normal with elevation 0 puts the hatch in the WCS XY plane, which matches
                ' the polyline built from X and Y only.
                oHatch.Normal = vNormal

                ' 2 - setting elevation

                oHatch.Elevation = 0.0

                ' 3 - setting pattern scale

                oHatch.PatternScale = SCale

                ' 4 - setting hatch pattern

                oHatch.SetHatchPattern(HatchPatternType.PreDefined, Pattern)
                oHatch.Layer = Layer

                ' Objects are opened for write according to recomendations

                acBlkTblRec.AppendEntity(oHatch)
                ' The hatch is appended and registered before Associative and AppendLoop are used,
                ' because an associative link ties two database-resident objects together.
                acTrans.AddNewlyCreatedDBObject(oHatch, True)

                ' Important step(!) set hatch set as associative
                oHatch.Associative = True

                ' Now append loop defined by polyline to the hatch
                oHatch.AppendLoop(HatchLoopTypes.Default, acObjIdColl)

                ' Finally we re-calculate hatch to have it final view
                oHatch.EvaluateHatch(True)

                ' And close transaction as usual
                acTrans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Errors are swallowed, and nothing from this call is committed.
            Exit Sub
        End Try
    End Sub


    Public Shared Sub AddHatch(ByVal Lst As Point3dCollection, ByVal Pattern As String, ByVal SCale As Double, ByVal Layer As String)
        ' Follows the same steps as AddPLineHatch, then erases the boundary polyline, so only the
        ' hatch is left in model space.
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument

        Dim acCurDb As Database = acDoc.Database
        Dim acEd As Editor = acDoc.Editor

        Try
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                Dim acBlkTblRec As BlockTableRecord

                Dim acBlkTblID As ObjectId = SymbolUtilityServices.GetBlockModelSpaceId(acCurDb)
                acBlkTblRec = TryCast(acTrans.GetObject(acBlkTblID, OpenMode.ForWrite), BlockTableRecord)

                Dim acPoly As Polyline = New Polyline()
                Dim Count As Integer = 0
                For Each pnt As Point3d In Lst
                    Dim point As Point2d = New Point2d(pnt.X, pnt.Y)
                    acPoly.AddVertexAt(Count, point, 0, 0, 0)
                    Count = Count + 1
                Next


                acPoly.Layer = Layer
                acPoly.Closed = True


                Dim acPolyId As ObjectId = acBlkTblRec.AppendEntity(acPoly)
                acTrans.AddNewlyCreatedDBObject(acPoly, True)


                Dim acObjIdColl As ObjectIdCollection = New ObjectIdCollection()
                acObjIdColl.Add(acPolyId)

                ' Now create a hatch object
                Dim oHatch As Hatch = New Hatch()


                ' Hatch creation paramters:
                ' 1 - setting normal

                Dim vNormal As Vector3d = New Vector3d(0.0, 0.0, 1.0)
                oHatch.Normal = vNormal

                ' 2 - setting elevation

                oHatch.Elevation = 0.0

                ' 3 - setting pattern scale

                oHatch.PatternScale = SCale

                ' 4 - setting hatch pattern

                oHatch.SetHatchPattern(HatchPatternType.PreDefined, Pattern)
                oHatch.Layer = Layer

                ' Objects are opened for write according to recomendations

                acBlkTblRec.AppendEntity(oHatch)
                acTrans.AddNewlyCreatedDBObject(oHatch, True)

                ' Important step(!) set hatch set as associative
                oHatch.Associative = True

                ' Now append loop defined by polyline to the hatch
                oHatch.AppendLoop(HatchLoopTypes.Default, acObjIdColl)

                ' Finally we re-calculate hatch to have it final view
                oHatch.EvaluateHatch(True)
                ' Erasing comes after EvaluateHatch, so the hatch geometry is computed while the
                ' polyline still exists. The polyline is already open for write because it was
                ' created in this transaction.
                acPoly.Erase()
                acTrans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Exit Sub
        End Try
    End Sub

    '============================================================================================
    Public Sub AddInsertFromFileCommand()

        ' Asks for a DWG file, shows its path in a message box and prompts for an insertion point.
        ' It then copies the whole file into the current drawing as a block definition and places
        ' one reference in the current space. Cancelling the file dialog or the point prompt
        ' leaves the drawing unchanged.
        Dim ofd As New System.Windows.Forms.OpenFileDialog
        ofd.DefaultExt = ".dwg"
        ofd.Filter = "Drawing Files (*.dwg)|*.dwg"
        If ofd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub



        MsgBox(ofd.FileName, , "Insert Dynamic Block")

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim insertPoint As PromptPointOptions = New PromptPointOptions(vbLf & "Insertion point: ")
        Dim promptRes As PromptPointResult = ed.GetPoint(insertPoint)
        If promptRes.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        Try
            ' The side database is created without default contents or a document, so it holds
            ' only what ReadDwgFile loads. FileShare.Read lets other processes keep reading the
            ' file during the load.
            Using sourceDb As Database = New Database(False, True)
                sourceDb.ReadDwgFile(ofd.FileName, FileShare.Read, True, Nothing)

                'Begin a transaction
                Using tr As Transaction = doc.TransactionManager.StartTransaction()
                    ' The block name comes from the path without folder or extension, so a file
                    ' named Door.dwg gives the block Door.
                    Dim blkName As String = SymbolUtilityServices.GetBlockNameFromInsertPathName(ofd.FileName)

                    'Insert the block into the current drawing, getting a reference to it
                    Dim id As ObjectId = db.Insert(blkName, sourceDb, True)

                    ' A null id means no definition was created. The method leaves before Commit,
                    ' and both Using blocks dispose the transaction and the side database.
                    If id.IsNull Then
                        ed.WriteMessage(vbLf & "Failed to insert block")
                        Exit Sub
                    End If

                    'Get the current space for the active database
                    Dim btr As BlockTableRecord = CType(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                    'Get the previously selected point into a variable and use it to
                    'create a new CoordinateSystem3d
                    Dim insPt As Point3d = promptRes.Value
                    ' The coordinate system is built from the current UCS X and Y directions, so
                    ' its Zaxis is the UCS normal and the reference lies in the UCS plane.
                    Dim ocs As CoordinateSystem3d = New CoordinateSystem3d(insPt, db.Ucsxdir, db.Ucsydir)

                    'Create our new block reference, supplying the block table
                    'record id and the insertion point (for now)
                    Dim br As BlockReference = New BlockReference(insPt, id)

                    'Set the block reference's normal to that of our selected OCS
                    'then add it to the current space
                    br.Normal = ocs.Zaxis
                    btr.AppendEntity(br)

                    'Set the new block reference's database defaults, as they
                    'if it hadn't been appended to the database (odd, I know)
                    br.SetDatabaseDefaults()

                    'Add the new object to the transaction
                    tr.AddNewlyCreatedDBObject(br, True)

                    'Commit the transaction
                    tr.Commit()

                End Using
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Exceptions from reading or inserting end the command without a message.
            Exit Sub
        End Try

    End Sub
    '============================================================================================

    Public Shared Sub AddBlocktable(ByVal FileName As String, ByVal blockName As String)
        ' Loads a DWG into a side database and inserts it as a definition named blockName, without
        ' placing any reference. Passing True to Insert leaves the source database unchanged.
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Dim insSource As New Database(False, True)
        Try
            ' An empty string is passed as the password argument.
            insSource.ReadDwgFile(FileName, System.IO.FileShare.Read, True, "")

            db.Insert(blockName, insSource, True)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Exit Sub
        Finally
            ' Finally disposes the side database on success, on a caught error and on early exit
            ' alike.
            insSource.Dispose()
        End Try
    End Sub
    '============================================================================================
    Public Shared Sub AddBlockFormFile(ByVal FileName As String, ByVal Point As Point3d, ByVal Scale As Double, ByVal Rotation As Double, ByVal Layer As String)
        ' A non-interactive form of the insert command. The block name comes from the file name,
        ' and one reference is placed at Point in the current space with a uniform scale, a
        ' rotation and a layer.
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Try
            Using sourceDb As Database = New Database(False, True)
                sourceDb.ReadDwgFile(FileName, FileShare.Read, True, Nothing)
                'Begin a transaction
                Using tr As Transaction = doc.TransactionManager.StartTransaction()
                    Dim blkName As String = SymbolUtilityServices.GetBlockNameFromInsertPathName(FileName)
                    'Insert the block into the current drawing, getting a reference to it
                    Dim id As ObjectId = db.Insert(blkName, sourceDb, True)
                    'Get the current space for the active database
                    Dim btr As BlockTableRecord = CType(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    'Create our new block reference, supplying the block table
                    'record id and the insertion point (for now)
                    Dim br As BlockReference = New BlockReference(Point, id)
                    'Add it to the current space
                    btr.AppendEntity(br)
                    'Set the new block reference's database defaults, as they
                    'if it hadn't been appended to the database (odd, I know)
                    br.SetDatabaseDefaults()
                    tr.AddNewlyCreatedDBObject(br, True)
                    ' These values are set after SetDatabaseDefaults, which would otherwise
                    ' replace the layer with the current one. Rotation is in radians, so Math.PI /
                    ' 2 gives a quarter turn, and Scale 2 gives factors (2, 2, 2).
                    br.Rotation = Rotation
                    br.Layer = Layer
                    br.ScaleFactors = New Scale3d(Scale, Scale, Scale)
                    'Commit the transaction
                    tr.Commit()
                End Using
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Exit Sub
        End Try
    End Sub
    '============================================================================================
    Public Shared Sub TestMethod()
        ' Prompts for a block reference and an integer. If the reference is dynamic, its property
        ' named Flip1 is set to the allowed value at that index.
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim opts As PromptEntityOptions = New PromptEntityOptions(vbLf & "Select a dynamic block reference: ")
        opts.SetRejectMessage(vbLf + "Must be a block reference...")
        ' With exact match True, only objects of exactly the BlockReference class are accepted,
        ' and derived classes are rejected with the message above.
        opts.AddAllowedClass(GetType(BlockReference), True)
        Dim res As PromptEntityResult = ed.GetEntity(opts)
        If res.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        ' The prompt accepts any integer; the range is checked against the property's allowed
        ' values further down.
        Dim pIntRes As PromptIntegerResult = ed.GetInteger("Flip state to set (0 or 1)")

        If pIntRes.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim flipState As Integer = pIntRes.Value
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim br As BlockReference = CType(tr.GetObject(res.ObjectId, OpenMode.ForWrite), BlockReference)
            ' A reference that is not dynamic is left unchanged, but the transaction still
            ' commits.
            If br.IsDynamicBlock Then
                Dim pset As DynamicBlockReferencePropertyCollection = br.DynamicBlockReferencePropertyCollection
                For Each prop As DynamicBlockReferenceProperty In pset
                    ' String.Equals compares ordinally and with case, and Option Compare Text does
                    ' not affect it, so only the exact name Flip1 matches.
                    If prop.PropertyName.Equals("Flip1") Then
                        Dim allowed() As Object = prop.GetAllowedValues()
                        ' The integer is an index into the allowed values. With two allowed
                        ' values, 1 selects the second one, while 2 or -1 is ignored without any
                        ' message.
                        If allowed.Length > 0 AndAlso flipState >= 0 AndAlso flipState < allowed.Length Then
                            prop.Value = allowed(flipState)
                        End If
                    End If
                Next
            End If
            tr.Commit()
        End Using
    End Sub

End Class
