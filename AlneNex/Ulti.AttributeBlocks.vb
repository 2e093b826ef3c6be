Option Compare Text
Imports System.IO

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.PlottingServices
Imports Autodesk.AutoCAD.Publishing
Imports Autodesk.AutoCAD.GraphicsInterface
Partial Public Class Ulti


    ''' <summary>
    ''' Chèn Block
    ''' </summary>
    ''' <param name="pntInsert"></param>
    ''' <param name="strBlockName"></param>
    ''' <param name="dScale"></param>
    ''' <param name="Rotate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AddInsertBlockATT(ByVal pntInsert As Point3d, ByVal strBlockName As String _
                                         , ByVal dScale As Double, ByVal Rotate As Double, ByVal strLayerName As String) As ObjectId


        ' Remains ObjectId.Null when an AutoCAD exception stops the insert before Commit.
        Dim nObjId As ObjectId = Nothing
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction
            Try
                Dim bt As BlockTable = doc.Database.BlockTableId.GetObject(OpenMode.ForRead)
                Dim cr As BlockTableRecord = CType(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                Dim btr As BlockTableRecord = bt(strBlockName).GetObject(OpenMode.ForRead)
                Dim br As New BlockReference(pntInsert, bt(strBlockName))
                Dim objId As ObjectId = cr.AppendEntity(br)
                tr.AddNewlyCreatedDBObject(br, True)
                For Each entId As ObjectId In cr
                    Dim ent As Entity = entId.GetObject(OpenMode.ForRead)
                    If TypeOf ent Is AttributeDefinition Then
                        ent.UpgradeOpen()

                        Dim attributeDef As AttributeDefinition = CType(ent, AttributeDefinition)
                        Dim attRef As New AttributeReference()
                        attRef.SetAttributeFromBlock(attributeDef, br.BlockTransform)

                        br.AttributeCollection.AppendAttribute(attRef)
                        tr.AddNewlyCreatedDBObject(attRef, True)

                    End If
                Next
                br.Layer = strLayerName
                br.ScaleFactors = New Scale3d(dScale, dScale, dScale)
                br.Rotation = Rotate


                ' The numbers 1 and 2 become the strings "1" and "2" by implicit conversion.
                ApplyAttibutes(db, tr, br, New List(Of String)(New String() {"Cao_do", "Duong_kinh"}), New List(Of String)(New String() {1, 2}))
                ' Read after the reference has been added to the transaction, so the id is valid.
                nObjId = br.ObjectId
                tr.Commit()

            Catch ex As Autodesk.AutoCAD.Runtime.Exception

            End Try
        End Using
        Return nObjId

    End Function

    ''' <summary>
    ''' Hàm insert block attribute
    ''' </summary>
    ''' <param name="PtInsert">Toa do chen</param>
    ''' <param name="FileName">Duong dan file chua block</param>
    ''' <param name="BlockName">Ten block can chen</param>
    ''' <param name="Scale">bieu tuong chen</param>
    ''' <param name="ATTValue1">thu so hai</param>
    ''' <param name="ATTValue2">Gia tri hai</param>
    ''' <remarks></remarks>
    Public Shared Sub InsertBlockATT(ByVal PtInsert As Point3d, ByVal FileName As String, ByVal BlockName As String, _
                                     ByVal Scale As Double, ByVal ATTValue1 As String, ByVal ATTValue2 As String, ByVal LayerName As String)

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim ed As Editor = doc.Editor

        ' get current UCS, used as transformation matrix for 'Insert'
        Dim ucsMatrix As Matrix3d = ed.CurrentUserCoordinateSystem

        Try

            ' Start a transaction
            Using acTrans As Transaction = db.TransactionManager.StartTransaction()

                ' enable graphics flush, to display the inserted block instantly
                doc.TransactionManager.EnableGraphicsFlush(True)

                ' Open the Block table for write
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForWrite)

                ' if not already loaded, load now
                If Not acBlkTbl.Has(BlockName) Then
                    ' No default drawing and no document, as ReadDwgFile expects before it fills
                    ' the database.
                    Using acTmpDb As New Database(False, True)
                    ' The file is opened with read sharing, so other programs can still read it.
                    acTmpDb.ReadDwgFile(FileName, IO.FileShare.Read, True, "")
                    ' Copies the whole file's drawing into this database as one block definition
                    ' named BlockName. The file's contents become the block, not a block inside
                    ' the file.
                    db.Insert(BlockName, acTmpDb, True)
                    End Using
                End If


                ' Open current space (modelspace or psacespace) row for write
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)


                ' create new blockreference and add to current block space
                Dim br As New BlockReference(PtInsert, acBlkTbl(BlockName))
                ' The pick point is in the current UCS. This maps it to world coordinates and
                ' aligns the block with the UCS.
                br.TransformBy(ucsMatrix)
                br.ScaleFactors = New Scale3d(Scale, Scale, Scale)
                br.Layer = LayerName

                acBlkTblRec.AppendEntity(br)
                acTrans.AddNewlyCreatedDBObject(br, True)

                ' Cao_do receives ATTValue1 and Duong_kinh receives ATTValue2.
                ApplyAttibutes(db, acTrans, br, New List(Of String)(New String() {"Cao_do", "Duong_kinh"}), New List(Of String)(New String() {ATTValue1, ATTValue2}))


                ' save changes, abort in case of error

                br.RecordGraphicsModified(True)


                ' Paired with EnableGraphicsFlush, so the new block shows at once without a regen.
                acTrans.TransactionManager.QueueForGraphicsFlush()

                acTrans.Commit()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        Finally

        End Try
    End Sub
    Public Shared Sub InsertBlockATTDLi(ByVal PtInsert As Point3d, ByVal FileName As String _
                                        , ByVal BlockName As String, ByVal Scale As Double _
                                        , ByVal DLI As String, ByVal HGD As String, ByVal HGC As String, ByVal LoaiCong As String, ByVal Rotation As Double, ByVal LayerName As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim ed As Editor = doc.Editor

        ' get current UCS, used as transformation matrix for 'Insert'
        Dim ucsMatrix As Matrix3d = ed.CurrentUserCoordinateSystem

        ' Only AutoCAD exceptions are caught, and they are dropped. The transaction is then
        ' disposed without Commit, so nothing is inserted. Other exception types propagate.
        Try

            ' Start a transaction
            Using acTrans As Transaction = db.TransactionManager.StartTransaction()

                ' enable graphics flush, to display the inserted block instantly
                doc.TransactionManager.EnableGraphicsFlush(True)

                ' Open the Block table for write
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForWrite)

                ' if not already loaded, load now
                If Not acBlkTbl.Has(BlockName) Then
                    Using acTmpDb As New Database(False, True)
                    acTmpDb.ReadDwgFile(FileName, IO.FileShare.Read, True, "")
                    db.Insert(BlockName, acTmpDb, True)
                    End Using

                End If

                ' Open current space (modelspace or psacespace) row for write
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)


                ' create new blockreference and add to current block space
                Dim br As New BlockReference(PtInsert, acBlkTbl(BlockName))
                br.TransformBy(ucsMatrix)
                br.ScaleFactors = New Scale3d(Scale, Scale, Scale)
                ' Scale and rotation are set after the UCS transform, so these explicit values
                ' replace the ones the transform produced.
                br.Rotation = Rotation
                br.Layer = LayerName


                ' The reference is appended to the space before ApplyAttibutes, so attributes go
                ' onto a reference that is already in the database.
                acBlkTblRec.AppendEntity(br)
                acTrans.AddNewlyCreatedDBObject(br, True)

                ' Tags P1, P2 and P3 receive DLI, HGD and HGC in that order.
                ApplyAttibutes(db, acTrans, br, New List(Of String)(New String() {"P1", "P2", "P3"}), New List(Of String)(New String() {DLI, HGD, HGC}))
                ' Only dynamic blocks expose this property collection, so a static block keeps its
                ' single appearance and LoaiCong is ignored.
                If br.IsDynamicBlock Then

                    Dim propCollection As DynamicBlockReferencePropertyCollection _
                      = br.DynamicBlockReferencePropertyCollection

                    For Each prop As DynamicBlockReferenceProperty In propCollection
                        Dim allowedVals As Object() = prop.GetAllowedValues

                        ' find and change Visibility
                        If prop.PropertyName = "Visibility" And Not prop.ReadOnly Then
                            prop.Value = LoaiCong

                        End If
                    Next
                End If

                ' save changes, abort in case of error

                br.RecordGraphicsModified(True)


                acTrans.TransactionManager.QueueForGraphicsFlush()

                acTrans.Commit()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    Public Shared Sub InsertBlockATTCDHG(ByVal PtInsert As Point3d, ByVal FileName As String _
                                    , ByVal BlockName As String, ByVal Scale As Double _
                                    , ByVal ValCDTK As String, ByVal ValCDDHG As String, ByVal ValHG As String, ByVal Rotation As Double, ByVal LayerName As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim ed As Editor = doc.Editor

        ' get current UCS, used as transformation matrix for 'Insert'
        Dim ucsMatrix As Matrix3d = ed.CurrentUserCoordinateSystem

        Try

            ' Start a transaction
            Using acTrans As Transaction = db.TransactionManager.StartTransaction()

                ' enable graphics flush, to display the inserted block instantly
                doc.TransactionManager.EnableGraphicsFlush(True)

                ' Open the Block table for write
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForWrite)

                ' if not already loaded, load now
                If Not acBlkTbl.Has(BlockName) Then
                    Using acTmpDb As New Database(False, True)
                    acTmpDb.ReadDwgFile(FileName, IO.FileShare.Read, True, "")
                    db.Insert(BlockName, acTmpDb, True)
                    End Using

                End If

                ' Open current space (modelspace or psacespace) row for write
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)


                ' create new blockreference and add to current block space
                Dim br As New BlockReference(PtInsert, acBlkTbl(BlockName))
                br.TransformBy(ucsMatrix)
                br.ScaleFactors = New Scale3d(Scale, Scale, Scale)
                br.Rotation = Rotation
                br.Layer = LayerName

                acBlkTblRec.AppendEntity(br)
                acTrans.AddNewlyCreatedDBObject(br, True)

                ' Tags CD1, CD2 and HG receive the three values in that order.
                ApplyAttibutes(db, acTrans, br, New List(Of String)(New String() {"CD1", "CD2", "HG"}), New List(Of String)(New String() {ValCDTK, ValCDDHG, ValHG}))

                ' save changes, abort in case of error

                br.RecordGraphicsModified(True)


                acTrans.TransactionManager.QueueForGraphicsFlush()

                acTrans.Commit()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    ''' <summary>
    ''' /Hàm add Attribute
    ''' </summary>
    ''' <param name="db"></param>
    ''' <param name="tr"></param>
    ''' <param name="bref"></param>
    ''' <param name="listTags"></param>
    ''' <param name="listValues"></param>
    ''' <remarks></remarks>
    Public Shared Sub ApplyAttibutes(ByRef db As Database, ByRef tr As Transaction, ByVal bref As _
            BlockReference, ByVal listTags As List(Of String), ByVal listValues As List(Of String))
        ' Attribute definitions are read from the block definition, not from the reference.
        Dim btr As BlockTableRecord = CType(tr.GetObject(bref.BlockTableRecord, OpenMode.ForRead), BlockTableRecord)

        Try
            For Each id As ObjectId In btr

                Dim ent As Entity = CType(tr.GetObject(id, OpenMode.ForRead), Entity)

                If TypeOf ent Is AttributeDefinition Then
                    Dim attdef As AttributeDefinition = CType(ent, AttributeDefinition)
                    Dim attref As New AttributeReference()
                    attref.SetAttributeFromBlock(attdef, bref.BlockTransform)
                    ' Every attribute definition yields a reference, even when its tag is not in
                    ' listTags. Such a reference keeps the definition's default text.
                    bref.AttributeCollection.AppendAttribute(attref)
                    tr.AddNewlyCreatedDBObject(attref, True)

                    ' Tags are compared case-insensitively (Option Compare Text), as the drawing keeps
                    ' them in capitals, and values are paired with tags by position in the two lists.
                    If listTags.Exists(Function(t) t = attdef.Tag) Then
                        Dim index As Integer = listTags.FindIndex(Function(t) t = attdef.Tag)

                        If index >= 0 Then
                            attref.TextString = listValues(index)
                            ' Recomputes the alignment point after the text changes, so text that
                            ' is not left-justified stays anchored.
                            attref.AdjustAlignment(db)
                        End If
                    End If
                End If
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try

    End Sub
    Public Shared Sub testAttributedBlockInsert()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim ed As Editor = doc.Editor
        ' The block must already be defined in the drawing, because this routine does not load it
        ' from a file.
        Dim s As String = "ZENLATO_BD_Thong so cong"

        ' get current UCS, used as transformation matrix for 'Insert'
        Dim ucsMatrix As Matrix3d = ed.CurrentUserCoordinateSystem


        Dim v1 As String = "Val1"
        Dim v2 As String = "Val2"
        Dim v3 As String = "Val3"
        Dim v4 As String = "Val4"

        Try

            ' Start a transaction
            Using acTrans As Transaction = db.TransactionManager.StartTransaction()

                ' enable graphics flush, to display the inserted block instantly
                doc.TransactionManager.EnableGraphicsFlush(True)

                ' Open the Block table for write
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForWrite)

                If Not acBlkTbl.Has(s) Then
                    Application.ShowAlertDialog("Block " & s & " does not exist.")
                    ' Leaving inside Using disposes the transaction without Commit, so nothing is
                    ' changed.
                    Exit Sub
                End If


                Dim ppt As PromptPointResult = ed.GetPoint(vbLf & "Specify insertion point: ")
                ' A cancelled or failed pick ends the routine with the drawing unchanged.
                If ppt.Status <> PromptStatus.OK Then Exit Sub

                ' Open current space (modelspace or psacespace) row for write
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)


                ' create new blockreference and add to current block space
                Dim br As New BlockReference(ppt.Value, acBlkTbl(s))
                br.TransformBy(ucsMatrix)


                acBlkTblRec.AppendEntity(br)
                acTrans.AddNewlyCreatedDBObject(br, True)


                ApplyAttibutes(db, acTrans, br, New List(Of String)(New String() {"V1", "V2", "V3"}), New List(Of String)(New String() {v1, v2, v3}))


                ' save changes, abort in case of error

                br.RecordGraphicsModified(True)


                acTrans.TransactionManager.QueueForGraphicsFlush()

                acTrans.Commit()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Unlike the other insert routines, this one shows the AutoCAD error to the user.
            Application.ShowAlertDialog(ex.Message)
        Finally

        End Try
    End Sub

    '''<summary>
    '''Hàm này cắt tỉa đoạn thẳng
    '''</summary>
    '''<param name="line">Đoạn thẳng cần cắt.</param>
    '''<param name="ent">Đối tượng dùng để cắt.</param>
    '''<returns>Đoạn thẳng sau khi đã cắt.</returns>
    Public Shared Function TrimmedLine(ByVal line As Line, ByVal ent As Entity) As Line

        If line Is Nothing Then _
            Throw New ArgumentNullException("line")

        ' A null cutter leaves the line as it is, while a null line is an argument error.
        If ent Is Nothing Then _
            Return line

        Dim ptf = New Point3dCollection()
        Dim objs As DBObjectCollection

        Try
            ' ExtendArgument extends only ent, so the points found lie on the line itself, while
            ' ent may be crossed beyond its own ends.
            line.IntersectWith(ent, Intersect.ExtendArgument, ptf, IntPtr.Zero, IntPtr.Zero)
            ' With no crossing, the same line instance is returned, not a copy.
            If ptf.Count = 0 Then _
                Return line

            ' Pieces come back ordered from the line's start. Example: a line from (0,0) to (10,0)
            ' cut at x=4 gives (0,0)-(4,0) as the first piece. The pieces are new objects that are
            ' not in any database.
            objs = line.GetSplitCurves(ptf)
            If objs.Count = 0 Then _
                Return Nothing

            Return CType(objs.Item(0), Line)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' The message goes to debug output and the exception is rethrown to the caller.
            Debug.Write(ex.Message)
            Throw
        End Try

    End Function
    Public Shared Sub LoadLisp()

        Dim AC = Application.AcadApplication
        ' The path is wrapped in double quotes for the LISP reader, and forward slashes avoid
        ' backslash escapes in LISP strings.
        Dim str As String = ("(load " & Chr(34) + "C:/Tank Shell/Bin/Detail.lsp" + Chr(34) & ")")
        ' The load comes first in the same string, so the routine is defined before (C:NS) runs.
        ' SendCommand queues the text on the command line, and the trailing space submits it.
        AC.ActiveDocument.SendCommand(str + "(C:NS) ")

    End Sub
End Class
