' Shared helpers on Ulti that place block references into the active drawing's current space and
' that remove a block's references and definition. InsertBlock copies one named definition out of
' an external DWG read into a side database; AddBlockRotation defers a missing definition to
' AddBlocktable; AddBlock inserts a whole file as a block, explodes one reference and keeps only
' the pieces. Each method works inside its own transaction and calls Commit only on its success
' path. InsertBlock, AddBlockRotation and AddBlock end silently on an exception, PurgeBlock shows
' the stack trace, and IsBlockExist lets exceptions propagate.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Math
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.DatabaseServices.DatabaseExtensions
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Windows.ToolPalette
Imports Autodesk.AutoCAD.Windows
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application
Imports System.IO
Imports System.Windows.Forms

Partial Public Class Ulti


    ''' <summary>
    ''' Places BlkName at Point with a uniform Scale, a Rotation in radians and the given Layer,
    ''' first cloning the definition from FileName only when the current drawing lacks it. If the
    ''' file has no such block, nothing is inserted.
    ''' </summary>
    Public Shared Sub InsertBlock(ByVal BlkName As String, ByVal FileName As String, ByVal Point As Point3d, ByVal Scale As Double, ByVal Rotation As Double, ByVal Layer As String)
        ' False skips building default drawing content and True marks the database as not tied to
        ' a document, which ReadDwgFile needs to fill it.
        Dim ObDB As New Database(False, True)
        ObDB.ReadDwgFile(FileName, FileShare.Read, True, "")
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurEd As Editor = acDoc.Editor
        Dim acCurDb As Database = acDoc.Database

        Try
            ' The lock allows writing to the active document when the call does not come from a
            ' command.
            Using acLckDoc As DocumentLock = acDoc.LockDocument()
                Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                    Using acTransSrc As Transaction = ObDB.TransactionManager.StartTransaction

                        Dim acBlkTbl As BlockTable
                        acBlkTbl = TryCast(acCurDb.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
                        Dim acBlkTblSrc As BlockTable

                        Dim acBlkTblRec As BlockTableRecord
                        acBlkTblRec = TryCast(acCurDb.CurrentSpaceId.GetObject(OpenMode.ForRead), BlockTableRecord)

                        ' An existing definition with this name is used as it is, even if the
                        ' file's version differs.
                        If Not acBlkTbl.Has(BlkName) Then

                            acBlkTblSrc = TryCast(ObDB.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)


                            Dim acIdMap As New IdMapping
                            Dim acObjIdColl As New ObjectIdCollection
                            Try
                                ' The BlockTable indexer throws when the source has no such name;
                                ' the Catch commits the unchanged drawing and returns without a
                                ' reference.
                                acObjIdColl.Add(acBlkTblSrc(BlkName))
                            Catch
                                acTrans.Commit()
                                Return

                            End Try

                            ' Cloning into the block table's ObjectId makes the copy a new
                            ' definition there; Replace overwrites a same-named record should one
                            ' appear.
                            acCurDb.WblockCloneObjects(acObjIdColl, acBlkTbl.ObjectId, acIdMap, DuplicateRecordCloning.Replace, False)
                        End If

                        ' Looked up again because the definition may have been cloned just above.
                        Dim newBlkId As ObjectId = acBlkTbl(BlkName).GetObject(OpenMode.ForRead).ObjectId
                        ' The current space was opened for read, so it must be upgraded before
                        ' AppendEntity.
                        acBlkTblRec.UpgradeOpen()

                        Dim acBlkRef As BlockReference = New BlockReference(Point, newBlkId)
                        acBlkTblRec.AppendEntity(acBlkRef)
                        acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                        acBlkRef.Rotation = Rotation
                        acBlkRef.ScaleFactors = New Scale3d(Scale, Scale, Scale)
                        ' Setting a layer name that does not exist throws, so Commit is never
                        ' reached and the whole insertion is rolled back.
                        acBlkRef.Layer = Layer
                    End Using
                    acTrans.Commit()
                End Using
            End Using

        Catch Ex As Exception
        Finally
            ' Runs on every exit, including the early Return, so the side database is always
            ' released.
            ObDB.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Checks only the active document's block table; the transaction ends without Commit because
    ''' nothing is changed.
    ''' </summary>
    Public Shared Function IsBlockExist(ByVal BlockName As String) As Boolean
        Dim DB As Database = Application.DocumentManager.MdiActiveDocument.Database

        Using tr As Transaction = DB.TransactionManager.StartTransaction()
            Dim blkTbl As BlockTable = DirectCast(tr.GetObject(DB.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim ObjID As ObjectId = ObjectId.Null

            If Not blkTbl.Has(BlockName) Then

                Return False
            End If
            Return True

        End Using
    End Function

    ''' <summary>
    ''' Same placement as InsertBlock, but a missing definition is handed to AddBlocktable, and
    ''' errors abort the transaction without a report.
    ''' </summary>
    Public Shared Sub AddBlockRotation(ByVal FileName As String, ByVal BlockName As String, ByVal Point As Point3d, ByVal Scale As Double, ByVal Rotation As Double, ByVal Layer As String)


        Dim DB As Database = Application.DocumentManager.MdiActiveDocument.Database

        Try

            Using tr As Transaction = DB.TransactionManager.StartTransaction()
                Dim blkTbl As BlockTable = DirectCast(tr.GetObject(DB.BlockTableId, OpenMode.ForRead), BlockTable)
                Dim ObjID As ObjectId = ObjectId.Null

                If Not blkTbl.Has(BlockName) Then
                    AddBlocktable(FileName, BlockName)
                End If

                ' The indexer throws if the name is still absent after AddBlocktable, which skips
                ' Commit.
                ObjID = blkTbl(BlockName)

                If ObjID <> ObjectId.Null Then
                    Using blkRef As New BlockReference(Point, ObjID)


                        ' CurrentSpaceId is whichever of model or paper space is active.
                        Dim ms As BlockTableRecord = DirectCast(tr.GetObject(DB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                        ms.AppendEntity(blkRef)

                        tr.AddNewlyCreatedDBObject(blkRef, True)

                        blkRef.ScaleFactors = New Scale3d(Scale, Scale, Scale)
                        blkRef.Rotation = Rotation
                        blkRef.Layer = Layer
                    End Using
                End If
                tr.Commit()

            End Using
        Catch Ex As Exception

        End Try

    End Sub




    ''' <summary>
    ''' Inserts a whole DWG as a block named from the file name, then replaces its single reference
    ''' with the exploded entities on Layer; the block definition stays in the drawing.
    ''' </summary>
    Public Shared Sub AddBlock(ByVal FileName As String, ByVal Pt As Point3d, ByVal Scale As Double, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim DB As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Try
            Using sourceDB As New Database(False, True)
                ' Create the source database and read in the
                ' source DWG file

                sourceDB.ReadDwgFile(FileName, System.IO.FileShare.Read, True, Nothing)

                Dim BlockName As String
                Using tr As Transaction = doc.TransactionManager.StartTransaction()

                    ' The name is the file name without folder and extension, so a path ending in
                    ' Door.dwg yields Door.
                    BlockName = SymbolUtilityServices.GetBlockNameFromInsertPathName(FileName)
                    Dim id As ObjectId = DB.Insert(BlockName, sourceDB, True)
                    If id.IsNull Then
                        ed.WriteMessage(vbLf & "Failed to insert block")
                        ' Returning inside the Using disposes the transaction without Commit, so
                        ' nothing is kept.
                        Return
                    End If


                    ' The scale is set before exploding so the pieces come out already scaled and
                    ' placed at Pt.
                    Using bref As New BlockReference(Pt, id)


                        ' Appends the block reference to the current space
                        ' and adds it to the transaction
                        bref.ScaleFactors = New Scale3d(Scale, Scale, Scale)

                        Dim acBlkTblRec As BlockTableRecord
                        acBlkTblRec = tr.GetObject(DB.CurrentSpaceId,
                                            OpenMode.ForWrite)

                        ' Add the new object to the block table record and the transaction
                        acBlkTblRec.AppendEntity(bref)
                        tr.AddNewlyCreatedDBObject(bref, True)

                        Using objs As DBObjectCollection = New DBObjectCollection


                            ' Explode fills objs with new, non-database copies of the reference's
                            ' contents transformed by its position and scale; the reference itself
                            ' is left intact.
                            bref.Explode(objs)

                            Dim obj As DBObject
                            For Each obj In objs


                                ' Add each DBObject to the current space and the transaction
                                Dim ent As Entity = obj

                                ' Each piece must be added to the space and the transaction, or it
                                ' would never be stored.
                                acBlkTblRec.AppendEntity(ent)

                                tr.AddNewlyCreatedDBObject(obj, True)
                                ent = CType(tr.GetObject(obj.ObjectId, OpenMode.ForWrite), Entity)
                                ' A layer name that is not in the drawing throws here and aborts
                                ' the whole insertion.
                                ent.Layer = Layer

                            Next
                        End Using


                        ' Erasing the temporary reference leaves only the exploded pieces in the
                        ' drawing.
                        bref.Erase()
                    End Using
                    tr.Commit()
                End Using
            End Using
        Catch Ex As Exception

        End Try




    End Sub


        ''' <summary>
        ''' Erases every top-level reference to BlockName and then removes its definition if nothing
        ''' else still uses it.
        ''' </summary>
        Public Shared Sub PurgeBlock(ByVal BlockName As String)
            Dim db As Database = HostApplicationServices.WorkingDatabase
                Using trans As Transaction = db.TransactionManager.StartTransaction()
                    Dim Ed As Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
                    Try
                        ' DXF code 0 selects by entity type and code 2 by block name; references
                        ' nested inside other blocks are not selected this way.
                        Dim acSSPrompt As PromptSelectionResult = Ed.SelectAll(New SelectionFilter({New TypedValue(0, "INSERT"), New TypedValue(2, BlockName)}))


                        If acSSPrompt.Status = PromptStatus.OK Then
                            Dim nameSet As SelectionSet = acSSPrompt.Value
                            Dim Ids() As ObjectId = nameSet.GetObjectIds
                            For Each id As ObjectId In Ids
                                ' The True flag opens an object even if it is already erased, so
                                ' Erase cannot fail on it.
                                Dim ent As Entity = trans.GetObject(id, OpenMode.ForWrite, True)
                                ent.Erase()
                            Next
                        End If

                        Dim bt As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                        If Not bt.Has(BlockName) Then
                            ' Leaving here disposes the transaction without Commit, so the
                            ' erasures above are not kept.
                            Exit Sub
                        End If

                        ' Opened for write, including when erased, so Erase can be called after
                        ' the Purge check.
                        Dim btr = DirectCast(trans.GetObject(bt(BlockName), OpenMode.ForWrite, True, True), BlockTableRecord)

                        Dim idcol As New ObjectIdCollection
                        idcol.Add(btr.ObjectId)
                        ' Purge removes from idcol every id still referenced elsewhere, leaving
                        ' only ids that can be deleted.
                        db.Purge(idcol)
                        ' Placed copies are erased first so no remaining reference points at the
                        ' removed definition. Purge drops the id while something else, such as a
                        ' reference inside another block, still uses it; the definition then stays.
                        If idcol.Count > 0 Then btr.Erase(True)
                        trans.Commit()
                    Catch Ex As Exception
                        ' On failure nothing is committed and the stack trace is shown in a
                        ' dialog.
                        MessageBox.Show(Ex.StackTrace)
                    End Try
                End Using
        End Sub

End Class
