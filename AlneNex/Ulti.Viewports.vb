' Builds floating viewports in paper space and reports and colours the objects that cross chosen
' polylines. Each viewport routine opens the paper-space block table record in its own
' transaction, appends a Viewport, sets its view once it is in the database, and commits. The two
' demo routines then enter model space inside the last viewport through acedSetCurrentVPort.
' DantrangLayoutZENLATO turns rectangular frame polylines into viewports through CreateViewport,
' placing them by the shared TD_* settings, inserts a border block per frame and then erases the
' frames. Option Compare Text makes string comparisons here case-insensitive.
Option Compare Text
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.DatabaseServices.TransactionManager
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Collections.Generic

Partial Public Class Ulti
#Region "Floating viewport"
    ''' <summary>
    ''' Lays out a 2 by 2 grid of 2.5 by 2.5 viewports whose centres are 3 apart, leaving a 0.5 gap.
    ''' For example, the left column spans X 1.25 to 3.75 and the right column spans 4.25 to 6.75.
    ''' </summary>
    Public Sub FourFloatingViewports()
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            Dim acBlkTblRec As BlockTableRecord
            Dim acPtColl As Point3dCollection
            Dim acVecColl As Vector3dCollection


            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.PaperSpace), OpenMode.ForWrite)

            ' TILEMODE 0 makes a layout current, which SwitchToPaperSpace and the new viewports
            ' rely on.
            Application.SetSystemVariable("TILEMODE", 0)

            acDoc.Editor.SwitchToPaperSpace()
            acPtColl = New Point3dCollection
            acPtColl.Add(New Point3d(2.5, 5.5, 0))
            acPtColl.Add(New Point3d(2.5, 2.5, 0))
            acPtColl.Add(New Point3d(5.5, 5.5, 0))
            acPtColl.Add(New Point3d(5.5, 2.5, 0))

            ' ViewDirection vectors pair with the centre points by index i, so both collections
            ' must keep the same order and count.
            acVecColl = New Vector3dCollection
            acVecColl.Add(New Vector3d(0, 0, 1))
            acVecColl.Add(New Vector3d(0, 1, 0))
            acVecColl.Add(New Vector3d(1, 0, 0))
            acVecColl.Add(New Vector3d(1, 1, 1))

            Dim vpWidth As Double = 2.5
            Dim vpHeight As Double = 2.5
            Dim MdiVpt As Viewport = Nothing

            Dim i As Integer = 0
            For Each Ptcoll As Point3d In acPtColl
                Using acVpt As Viewport = New Viewport
                    acVpt.CenterPoint = Ptcoll
                    acVpt.Width = vpWidth
                    acVpt.Height = vpHeight
                    acBlkTblRec.AppendEntity(acVpt)
                    acTrans.AddNewlyCreatedDBObject(acVpt, True)
                    ' ViewDirection is set after the viewport is added to the transaction,
                    ' following the same order used in CreateViewport.
                    acVpt.ViewDirection = acVecColl.Item(i)
                    acVpt.On = True
                    ' After the loop this holds the last viewport made, the one at (5.5, 2.5),
                    ' which becomes the current viewport.
                    MdiVpt = acVpt
                    i = i + 1
                End Using

            Next

            If MdiVpt <> Nothing Then
                acDoc.Editor.SwitchToModelSpace()
                acedSetCurrentVPort(MdiVpt.UnmanagedObject)
            End If

            acTrans.Commit()
        End Using
    End Sub
    Public Sub CreateFloatingViewport()
        ' CreateNewLayoutZENLATO runs first, before the active document and paper space are read
        ' below.
        CreateNewLayoutZENLATO()
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acAEd As Editor = acDoc.Editor


        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            Dim acBlkTblRec As BlockTableRecord


            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.PaperSpace), OpenMode.ForWrite)


            Application.SetSystemVariable("TILEMODE", 0)

            acDoc.Editor.SwitchToPaperSpace()


            Using acVpt As Viewport = New Viewport
                acVpt.CenterPoint = New Point3d(3, 3, 0)
                ' Width and height are in paper units, and the view is then scaled by CustomScale
                ' 0.75.
                acVpt.Width = 380
                acVpt.Height = 147
                acBlkTblRec.AppendEntity(acVpt)
                acTrans.AddNewlyCreatedDBObject(acVpt, True)

                acVpt.ViewDirection = New Vector3d(0, 0, 0)
                acVpt.On = True
                acVpt.CustomScale = 0.75


                acVpt.ViewCenter = New Point2d(5, 5)

                Dim obj As Object = Application.GetSystemVariable("VIEWCTR")

                ' Model space is entered inside the new viewport before the Using block disposes
                ' the managed wrapper.
                acDoc.Editor.SwitchToModelSpace()

                acedSetCurrentVPort(acVpt.UnmanagedObject)
            End Using

            acTrans.Commit()
        End Using
    End Sub
#End Region
#Region "Đặt đoạn xảy"
    ''' <summary>
    ''' Asks for objects whose DXF type matches sObjCurve, but only Polyline results are processed.
    ''' For each one, it finds the lines, arcs, polylines and circles crossing it, lists the
    ''' crossings and the end points by distance along it, and gives the crossing objects colours 1,
    ''' 2, 3 and so on in that order.
    ''' </summary>
    Public Shared Sub Quetchondoituong_Dedanhxai(ByVal sObjCurve As String)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim SelFil As SelectionFilter
        Dim TypValue() As TypedValue
        Dim Pnt3dColl As New Point3dCollection
        Dim Pnt3dCollCopy As New Point3dCollection
        Dim sLISTDouble As New SortedList(Of Double, Point3d)
        Dim sLISTObjID As New SortedList(Of Double, ObjectId)
        Dim ResBuff As PromptSelectionResult
        ReDim TypValue(0)
        TypValue(0) = New TypedValue(DxfCode.Start, "" & sObjCurve & "")
        SelFil = New SelectionFilter(TypValue)
        ResBuff = ed.GetSelection(SelFil)
        If ResBuff.Status = PromptStatus.OK Then
            If ResBuff.Value.Count > 0 Then
                Using ACTrans As Transaction = db.TransactionManager.StartTransaction
                    For Each SEnts As ObjectId In ResBuff.Value.GetObjectIds
                        Dim SPL As Polyline = TryCast(ACTrans.GetObject(SEnts, OpenMode.ForRead, False), Polyline)
                        If TypeOf (SPL) Is Polyline Then
                            ' Each picked polyline lists and measures only its own crossings.
                            Pnt3dColl.Clear() : Pnt3dCollCopy.Clear() : sLISTDouble.Clear() : sLISTObjID.Clear()
                            Dim pSP As Point3d = SPL.StartPoint
                            Dim pEP As Point3d = SPL.EndPoint
                            Dim eExt As Extents3d = SPL.GeometricExtents
                            Dim minP As Point3d = eExt.MinPoint
                            Dim maxP As Point3d = eExt.MaxPoint
                            ReDim TypValue(0)
                            TypValue(0) = New TypedValue(DxfCode.Start, "LINE,ARC,LWPOLYLINE,POLYLINE,CIRCLE")
                            SelFil = New SelectionFilter(TypValue)
                            ' The crossing window is the polyline's bounding box, so any object
                            ' that meets the polyline lies at least partly inside it and is
                            ' offered for intersection.
                            ResBuff = ed.SelectCrossingWindow(minP, maxP, SelFil)
                            If ResBuff.Status = PromptStatus.OK Then
                                If ResBuff.Value.Count > 0 Then
                                    For Each sSect As ObjectId In ResBuff.Value.GetObjectIds
                                        ' The polyline always falls in its own window and is
                                        ' skipped so it is not intersected with itself.
                                        If sSect.Equals(SEnts) = True Then
                                        Else
                                            Dim sObj As Entity = TryCast(ACTrans.GetObject(sSect, OpenMode.ForRead, False), Entity)
                                            If TypeOf (sObj) Is Entity Then
                                                ' IntersectWith appends to Pnt3dColl without
                                                ' clearing it, so points from earlier objects stay
                                                ' in the list and are screened out by the Contains
                                                ' check.
                                                SPL.IntersectWith(sObj, Intersect.OnBothOperands, Pnt3dColl, 0, 0)
                                                If Pnt3dColl.Count > 0 Then
                                                    For p As Integer = 0 To Pnt3dColl.Count - 1
                                                        ' Pnt3dCollCopy holds this polyline's crossings,
                                                        ' so a point already found is never listed or
                                                        ' coloured again.
                                                        If Pnt3dCollCopy.Contains(Pnt3dColl(p)) = False Then
                                                            Pnt3dCollCopy.Add(Pnt3dColl(p))
                                                            ' The key is the distance along SPL from its start
                                                            ' point, so the sorted list orders crossing objects
                                                            ' from start to end. SortedList.Add throws if two
                                                            ' crossings fall at the same distance.
                                                            sLISTObjID.Add(SPL.GetDistAtPoint(Pnt3dColl(p)), sObj.ObjectId)
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            If Pnt3dCollCopy.Count > 0 Then
                                ' The start point (distance 0) and end point (full length) are
                                ' added to frame the report. A crossing that lies exactly on
                                ' either end point gives a key already present, and Add throws.
                                Pnt3dCollCopy.Add(pSP)
                                Pnt3dCollCopy.Add(pEP)
                                For p As Integer = 0 To Pnt3dCollCopy.Count - 1
                                    Dim pTEMP As Point3d = Pnt3dCollCopy(p)
                                    Dim dDist As Double = SPL.GetDistAtPoint(pTEMP)
                                    sLISTDouble.Add(dDist, pTEMP)
                                Next
                                ed.WriteMessage(vbLf & "Distance and Points: ")
                                For Each lstDistPnt In sLISTDouble
                                    ed.WriteMessage(vbLf & "Distance = {0}, Point = {1}", lstDistPnt.Key, lstDistPnt.Value)
                                Next
                                ed.WriteMessage(vbLf & "Distance and Entities: ")
                                ' Colours follow distance order, and an object that crosses twice
                                ' is recoloured by its later crossing. For example, with A at 4, B
                                ' at 7 and A again at 10, B gets 2 and A ends as 3.
                                Dim iColor As Integer = 1
                                For Each lstDistPnt In sLISTObjID
                                    ed.WriteMessage(vbLf & "Distance = {0}, Entity = {1}", lstDistPnt.Key, lstDistPnt.Value.ToString)
                                    Dim etTemp As Entity = TryCast(ACTrans.GetObject(lstDistPnt.Value, OpenMode.ForWrite, False), Entity)
                                    etTemp.ColorIndex = iColor
                                    iColor += 1
                                Next
                            End If
                        End If
                    Next
                    ACTrans.Commit()
                End Using
            End If
        End If
        ' sLISTObjID is left as it is here.
        Pnt3dColl.Clear()
        Pnt3dCollCopy.Clear()
        sLISTDouble.Clear()
    End Sub
#End Region
#Region "Dan trang layout"
    ''' <summary>
    ''' Each LWPOLYLINE on layer "ZENLATO_Layout_Khung TD" is a model-space frame. Frames are
    ''' handled in reverse selection order, and each gets one paper-space slot TD_XrefLength wide. A
    ''' frame narrower than the usable width (TD_XrefLength - TD_XrefRight - TD_XrefLeft) also gets
    ''' a left strip viewport showing the head of the last full-width frame.
    ''' </summary>
    Public Shared Sub DantrangLayoutZENLATO()
        Dim ptView1 As Point3d
        Dim db As Database
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        db = doc.Database
        Dim ed As Editor = doc.Editor
        Dim subEnt As PromptSelectionResult
        Dim pnt3dColl As New Point3dCollection
        Dim ChieuRong As New List(Of Double)
        Dim ChieuCao As New List(Of Double)

        ' The <and … and> operator pair requires both the layer and the entity type to match.
        Dim TypeV(3) As TypedValue
        TypeV(0) = New TypedValue(DxfCode.Operator, "<and")
        TypeV(1) = New TypedValue(DxfCode.LayerName, "ZENLATO_Layout_Khung TD")
        TypeV(2) = New TypedValue(DxfCode.Start, "LWPOLYLINE")
        TypeV(3) = New TypedValue(DxfCode.Operator, "and>")
        Dim selFil As New SelectionFilter(TypeV)
        subEnt = ed.SelectAll(selFil)
        Application.SetSystemVariable("TILEMODE", 0)
        doc.Editor.SwitchToPaperSpace()
        ' TILEMODE and paper space are switched before this check, so they change even when no
        ' frame is found.
        If subEnt.Status <> PromptStatus.OK Then Exit Sub
        Using acTrans As Transaction = db.TransactionManager.StartTransaction()
            For Each sSelect As ObjectId In subEnt.Value.GetObjectIds
                Dim acLWPline As Polyline = TryCast(acTrans.GetObject(sSelect, OpenMode.ForRead, False), Polyline)
                ' Vertices 0 and 2 are taken as opposite corners of a rectangle, so each frame
                ' needs at least three vertices. Their midpoint is the view centre, and the X and
                ' Y differences are the viewport width and height.
                Dim pnt1 As Point3d = acLWPline.GetPoint3dAt(0)
                Dim pnt2 As Point3d = acLWPline.GetPoint3dAt(2)
                Dim pnt As New Point3d(((pnt1.X + pnt2.X) / 2), ((pnt1.Y + pnt2.Y) / 2), 0)
                pnt3dColl.Add(pnt)
                ChieuCao.Add(Math.Abs(pnt2.Y - pnt1.Y))
                ChieuRong.Add(Math.Abs(pnt2.X - pnt1.X))
            Next
        End Using
        ' Starts one slot to the left, because the loop adds TD_XrefLength before the first use.
        Dim PtXref As New Point3d(TD_XrefX - TD_XrefLength / 2 - TD_XrefRight / 2, TD_XrefY + TD_XrefBottom, 0)
        For kk As Integer = 0 To pnt3dColl.Count - 1
            ' The test is an exact Double equality. Only a frame whose width matches the usable
            ' width exactly updates ptView1, and narrower frames handled before any such frame use
            ' the default (0,0,0).
            If ChieuRong.Item(pnt3dColl.Count - 1 - kk) = TD_XrefLength - TD_XrefRight - TD_XrefLeft Then
                ' ptView1.X = cx - usable/2 + 0.5 + (TD_LengthDauTD + 6)/2, so a strip
                ' TD_LengthDauTD + 6 wide centred there begins 0.5 inside the full frame's left
                ' edge.
                ptView1 = New Point3d(pnt3dColl(pnt3dColl.Count - 1 - kk).X - (TD_XrefLength - TD_XrefRight - TD_XrefLeft - TD_LengthDauTD - 5) / 2 + 1, pnt3dColl(pnt3dColl.Count - 1 - kk).Y, 0)
            End If
            ' The centre Y is TD_XrefY + TD_XrefBottom + height/2, so every viewport's bottom edge
            ' sits at TD_XrefY + TD_XrefBottom whatever its height.
            PtXref = New Point3d(PtXref.X + TD_XrefLength, TD_XrefBottom + TD_XrefY + ChieuCao.Item(pnt3dColl.Count - 1 - kk) / 2, 0)
            Dim DaiThuat As Double
            If ChieuRong.Item(pnt3dColl.Count - 1 - kk) < TD_XrefLength - TD_XrefRight - TD_XrefLeft Then
                DaiThuat = (TD_LengthDauTD + 5 + 1) / 2
                ' The left strip's right edge works out to P - w/2 + TD_XrefLeft/2 + DaiThuat, the
                ' same as the right viewport's left edge below, so the two viewports meet without
                ' a gap.
                Dim PtViewLeft As New Point3d(PtXref.X - (ChieuRong.Item(pnt3dColl.Count - 1 - kk) - 1) / 2 + TD_XrefLeft / 2 - 0.5, PtXref.Y, 0)
                CreateViewport(PtViewLeft, ptView1, 1, ChieuCao.Item(pnt3dColl.Count - 1 - kk), DaiThuat * 2, "ZENLATO_Layout_Khung TD")
            Else
                DaiThuat = 0
            End If
            ' With DaiThuat 0, a full-width frame gets a single viewport centred TD_XrefLeft/2
            ' right of the slot point.
            Dim PtViewRight As New Point3d(PtXref.X + DaiThuat + TD_XrefLeft / 2, PtXref.Y, 0)
            CreateViewport(PtViewRight, pnt3dColl(pnt3dColl.Count - 1 - kk), 1, ChieuCao.Item(pnt3dColl.Count - 1 - kk), ChieuRong.Item(pnt3dColl.Count - 1 - kk), "ZENLATO_Layout_Khung TD")
            ' The block goes at slot index count-1-kk, so over the loop slots 0 to count-1 each
            ' receive one block.
            AddBlockFormFile(TD_XrefPath, New Point3d(TD_XrefX + TD_XrefLength * (pnt3dColl.Count - 1 - kk), TD_XrefY, 0), 1, 0, "ZENLATO_Layout_Khung")
        Next
        ' The frames are erased only after every viewport and block is created, in a transaction
        ' of their own.
        Using acTrans As Transaction = doc.TransactionManager.StartTransaction()
            For Each sSelect As ObjectId In subEnt.Value.GetObjectIds
                Dim ssObj As Entity = acTrans.GetObject(sSelect, OpenMode.ForWrite)
                ssObj.Erase()
            Next
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Adds one locked paper-space viewport centred at PtCentPoint with the given size and layer,
    ''' showing model space around PtCentView at scale Tyle. With Tyle 1, a viewport sized like a
    ''' frame shows exactly that frame's rectangle. Each call commits its own transaction.
    ''' </summary>
    Public Shared Sub CreateViewport(ByVal PtCentPoint As Point3d, ByVal PtCentView As Point3d, ByVal Tyle As Double, ByVal Height As Double, ByVal Width As Double, ByVal Layer As String)
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            Dim acBlkTblRec As BlockTableRecord
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.PaperSpace), OpenMode.ForWrite)
            Using acVpt As Viewport = New Viewport
                acVpt.CenterPoint = PtCentPoint
                acVpt.Width = Width
                acVpt.Height = Height
                acVpt.Layer = Layer
                acBlkTblRec.AppendEntity(acVpt)
                acTrans.AddNewlyCreatedDBObject(acVpt, True)
                acVpt.ViewDirection = New Vector3d(0, 0, 0)
                acVpt.On = True
                ' Locking keeps the zoom and scale fixed so the view cannot be moved away from its
                ' frame later.
                acVpt.Locked = True
                acVpt.CustomScale = Tyle
                ' Only X and Y are used. ViewCenter is the model point shown at the viewport's
                ' centre.
                acVpt.ViewCenter = New Point2d(PtCentView.X, PtCentView.Y)
            End Using
            acTrans.Commit()
        End Using
    End Sub
#End Region
End Class
