Option Compare Text

Imports System.Math
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports AcadApplication = Autodesk.AutoCAD.Interop.AcadApplication
Imports Autodesk.AutoCAD.Interop

Partial Public Class Ulti

    ''' <summary>
    ''' Places a fixed sample dimension in model space: it measures from (0,0) to (6,3), with the
    ''' dimension line through (0,5).
    ''' </summary>
    Public Sub CreateRotatedDimension()
        Dim dbCurrent As Database
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        dbCurrent = doc.Database
        Try
            Using acTrans As Transaction = dbCurrent.TransactionManager.StartTransaction
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(dbCurrent.BlockTableId, OpenMode.ForRead)

                'Step 3: Open the Btr of the current space
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                'Creates  the rotated dimensions
                Dim [dim] As New RotatedDimension()
                [dim].SetDatabaseDefaults()
                [dim].XLine1Point = New Point3d(0, 0, 0)
                [dim].XLine2Point = New Point3d(6, 3, 0)
                ' Rotation is computed from the two definition points, so it follows their
                ' direction rather than a fixed axis.
                [dim].Rotation = GetAngle2Pt(Pnt3dToPnt2d([dim].XLine1Point), Pnt3dToPnt2d([dim].XLine2Point))
                [dim].DimLinePoint = New Point3d(0, 5, 0)
                [dim].DimensionStyle = dbCurrent.Dimstyle
                acBlkTblRec.AppendEntity([dim])
                acTrans.AddNewlyCreatedDBObject([dim], True)
                acTrans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub


    ''' <summary>
    ''' Pt1 and Pt2 are the measured points and Pt3 places the dimension line. Text replaces the
    ''' measured value, and TextHeight drives text size, gap and arrow size.
    ''' </summary>
    Public Shared Sub AddDim(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d, ByVal Pt3 As Point3d, ByVal Text As String, ByVal TextHeight As Double)
        Dim dbCurrent As Database
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        dbCurrent = doc.Database
        Try
            Using acTrans As Transaction = dbCurrent.TransactionManager.StartTransaction
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(dbCurrent.BlockTableId, OpenMode.ForRead)

                'Step 3: Open the Btr of the current space
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                'Creates  the rotated dimensions
                Dim [dim] As New RotatedDimension()
                [dim].SetDatabaseDefaults()
                [dim].XLine1Point = Pt1
                [dim].XLine2Point = Pt2
                [dim].Rotation = GetAngle2Pt(Pnt3dToPnt2d([dim].XLine1Point), Pnt3dToPnt2d([dim].XLine2Point))
                [dim].DimLinePoint = Pt3
                [dim].DimensionStyle = dbCurrent.Dimstyle
                [dim].Dimtxt = TextHeight ' Character settings
                ' The gap follows text height in steps of 10, and Math.Round rounds halves to
                ' even. For example, height 25 gives 25/30 = 0.83, which rounds to 1, so the gap
                ' is 10. Height 45 gives 1.5, which rounds to 2, so the gap is 20. Height 75 gives
                ' 2.5, which also rounds to 2, so the gap is 20. Any height under 15 gives a gap
                ' of 0.
                [dim].Dimgap = Math.Round(TextHeight / 30, 0) * 10  ' Distance with text
                ' Arrowheads are drawn the same size as the text.
                [dim].Dimasz = TextHeight
                [dim].DimensionText = Text
                ' The layer must already exist in the drawing. If it does not, the exception is
                ' caught below and the transaction is disposed uncommitted, so no dimension is
                ' added and the caller is not told.
                [dim].Layer = "TS_Dimension"
                acBlkTblRec.AppendEntity([dim])

                ' Add the new object to the transaction
                acTrans.AddNewlyCreatedDBObject([dim], True)
                acTrans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try

    End Sub

    Public Sub AddArc()

        Dim doc = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Try
            Using acTrans As Transaction = db.TransactionManager.StartTransaction()
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)

                'Step 3: Open the Btr of the current space
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                'Creates and adds the arc
                Dim newArc As New Arc(New Point3d(6.25, 9.125, 0), 6.0, 1.117, 3.5605)
                newArc.SetDatabaseDefaults()
                acBlkTblRec.AppendEntity(newArc)

                'Add the new object to the transaction
                acTrans.AddNewlyCreatedDBObject(newArc, True)
                acTrans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws a two-vertex leader from Pt1 to Pt2 in model space, with the arrowhead turned on.
    ''' </summary>
    Public Shared Sub AddLeader(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d, ByVal Layer As String)
        Dim dbCurrent As Database
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        dbCurrent = doc.Database
        Try
            Using acTrans As Transaction = dbCurrent.TransactionManager.StartTransaction()
                'Step 2: Open the Block table for read
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(dbCurrent.BlockTableId, OpenMode.ForRead)

                'Step 3: Open the Btr of the current space
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                'Creates the leader
                Dim ld As New Autodesk.AutoCAD.DatabaseServices.Leader()
                ld.SetDatabaseDefaults()
                ld.AppendVertex(Pt1)
                ld.AppendVertex(Pt2)
                ld.HasArrowHead = True
                ld.ColorIndex = 8
                ' The layer must exist in the drawing. If it does not, the transaction is disposed
                ' uncommitted and no leader is added.
                ld.Layer = Layer
                acBlkTblRec.AppendEntity(ld)
                acTrans.AddNewlyCreatedDBObject(ld, True)
                acTrans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Public Shared Sub AddLeader3Pt(ByVal Pt1 As Point3d, ByVal Pt2 As Point3d, ByVal Pt3 As Point3d, ByVal Size As Double, ByVal Layer As String)
        Dim dbCurrent As Database
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        dbCurrent = doc.Database
        Try

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Public Shared Sub AddArc3Pt(ByVal P1 As Point3d, ByVal P2 As Point3d, ByVal P3 As Point3d, ByVal Layer As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database

        ' Collinear or coincident points cannot define an arc. This runs before any transaction is
        ' opened, so a failure here adds nothing to the drawing.
        Dim _cirArc As New CircularArc3d(P1, P2, P3)
        Dim newArc As Arc = Nothing

        'We need to calculate the needed angle to rotate the arc to the right angle plane.
        'This must be done to the correct result on editor entmake call
        Dim center As Point3d = _cirArc.Center
        Dim normal As Vector3d = _cirArc.Normal
        Dim refVector As Vector3d = _cirArc.ReferenceVector
        Dim arcPlane As New Plane(center, normal)
        Dim xAngle As Double = refVector.AngleOnPlane(arcPlane)

        'Using the angle generates a new Arc normaly as would be buil with entmake
        newArc = New Arc(center, normal, _cirArc.Radius, _cirArc.StartAngle + xAngle, _cirArc.EndAngle + xAngle)
        newArc.SetDatabaseDefaults()
        newArc.Layer = Layer

        ' Center, Normal and ReferenceVector are value types already copied out, so the helper
        ' curve can be disposed before the arc is stored.
        _cirArc.Dispose()

        'Common code to add entity to curren space of the drawing
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                ' The arc goes into the current space, which may be model or paper space, while
                ' the dimension and leader helpers always write to model space.
                Dim space As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                space.AppendEntity(newArc)
                tr.AddNewlyCreatedDBObject(newArc, True)
                tr.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' On failure the message and stack trace go to the command line, and the
                ' uncommitted transaction is discarded when the Using ends.
                ed.WriteMessage(ex.Message() & vbLf & ex.StackTrace())
            Finally
            End Try
        End Using
    End Sub

    Public Sub CreateArcByThreePoints()
        ' Object snap is switched off so the prompts return the raw picked points. The saved value
        ' is restored on each cancelled prompt and in the Finally below.
        Dim iSnap As Int16 = CType(Application.GetSystemVariable("osmode"), Int16)
        Application.SetSystemVariable("osmode", 0)

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database

        Dim ppr As PromptPointResult
        Dim ppo As PromptPointOptions = New PromptPointOptions(vbLf & "First point: ")
        ppr = ed.GetPoint(ppo)
        If ppr.Status <> PromptStatus.OK Then
            Application.SetSystemVariable("osmode", iSnap)
            Exit Sub
        End If
        Dim P1 As Point3d = ppr.Value

        ppo = New PromptPointOptions(vbLf & "Second point: ")
        ppr = ed.GetPoint(ppo)
        If ppr.Status <> PromptStatus.OK Then
            Application.SetSystemVariable("osmode", iSnap)
            Exit Sub
        End If
        Dim P2 As Point3d = ppr.Value

        ppo = New PromptPointOptions(vbLf & "Third point: ")
        ppr = ed.GetPoint(ppo)
        If ppr.Status <> PromptStatus.OK Then
            Application.SetSystemVariable("osmode", iSnap)
            Exit Sub
        End If
        Dim P3 As Point3d = ppr.Value

        Dim _cirArc As CircularArc3d
        Try
            _cirArc = New CircularArc3d(P1, P2, P3)
        Catch
            Application.SetSystemVariable("osmode", iSnap)
            Throw
        End Try
        Dim newArc As Arc = Nothing

        'We need to calculate the needed angle to rotate the arc to the right angle plane.
        'This must be done to the correct result on editor entmake call
        Dim center As Point3d = _cirArc.Center
        Dim normal As Vector3d = _cirArc.Normal
        Dim refVector As Vector3d = _cirArc.ReferenceVector
        Dim arcPlane As New Plane(center, normal)
        Dim xAngle As Double = refVector.AngleOnPlane(arcPlane)

        'Using the angle generates a new Arc normaly as would be buil with entmake
        newArc = New Arc(center, normal, _cirArc.Radius, _cirArc.StartAngle + xAngle, _cirArc.EndAngle + xAngle)
        newArc.SetDatabaseDefaults()

        _cirArc.Dispose()

        'Common code to add entity to curren space of the drawing
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim space As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                space.AppendEntity(newArc)
                tr.AddNewlyCreatedDBObject(newArc, True)
                tr.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ed.WriteMessage(ex.Message() & vbLf & ex.StackTrace())
            Finally
                Application.SetSystemVariable("osmode", iSnap)
            End Try
        End Using
    End Sub

    '--------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------  Create ZENLATO Layout


    Public Shared Sub AddLayoutZENLATO()


        Try
            Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            Dim db As Database = doc.Database
            Dim layoutName As String
            Dim MaxVar As Integer = 0
            Dim CountVar As Integer = 0

            Using trans As Transaction = db.TransactionManager.StartTransaction
                'Layout selection
                Dim layouts As DBDictionary = _
                  trans.GetObject(db.LayoutDictionaryId, _
                                  OpenMode.ForRead)

                For Each dictionaryEntry As DBDictionaryEntry In layouts
                    layoutName = dictionaryEntry.Key

                    If Left(layoutName, 7) = "ZENLATO" Then
                        If Len(layoutName) > 7 AndAlso IsNumeric(Mid(layoutName, 8, 3)) Then
                            If CDbl(Mid(layoutName, 8, 3)) > MaxVar Then MaxVar = CInt(Mid(layoutName, 8, 3))
                        End If
                        CountVar = CountVar + 1
                    End If
                Next

                'Create a new layout 
                'Note: AllowUI - to determine whether to allow the LAYOUTADD 
                'method to display the UI
                Dim oLayouts As LayoutManager = LayoutManager.Current
                Dim Id As ObjectId
                ' If no numbered layout was found, the first layout is plain "ZENLATO", and if
                ' others already exist it becomes "ZENLATO1". Otherwise the name is the highest
                ' number plus one, so 4 gives "ZENLATO5".
                If MaxVar = 0 Then
                    If CountVar > 0 Then
                        Id = oLayouts.CreateLayout("ZENLATO1")
                    Else
                        Id = oLayouts.CreateLayout("ZENLATO")
                    End If
                Else
                    Id = oLayouts.CreateLayout("ZENLATO" & MaxVar + 1)
                End If

                'Change layout by the new one
                Dim oLayout As Layout = trans.GetObject(Id, OpenMode.ForRead)
                ' CreateLayout does not switch tabs; the new layout is made current only if its
                ' tab is not already selected.
                If Not oLayout.TabSelected Then oLayouts.CurrentLayout = oLayout.LayoutName
                trans.Commit()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    '-------------------
    Public Shared Sub CreateNewLayoutZENLATO()


        ' Existing layouts are renamed in their own committed transaction before the new layout is
        ' created.
        RenameLayoutZENLATO()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim preferences As AcadPreferences = CType(Application.Preferences, AcadPreferences)
        ' This application preference turns off the default viewport on new layouts. It is not
        ' restored here, so it stays off afterwards in this session.
        preferences.Display.LayoutCreateViewport = False

        Using trans As Transaction = db.TransactionManager.StartTransaction()
            'Create a new layout 
            'Note: AllowUI - to determine whether to allow the LAYOUTADD
            'method to display the UI
            Dim oLayouts As LayoutManager = LayoutManager.Current
            Dim Id As ObjectId = oLayouts.CreateLayout("ZENLATO Layout")

            'Change layout by the new one
            Dim oLayout As Layout = trans.GetObject(Id, OpenMode.ForRead)
            ' CreateLayout does not switch tabs, so the new layout is made current unless its tab
            ' is already the selected one.
            If Not oLayout.TabSelected Then oLayouts.CurrentLayout = oLayout.LayoutName
            trans.Commit()
        End Using
    End Sub
    '---------------------
    Public Shared Sub RenameLayoutZENLATO()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase
        Dim ed As Editor = doc.Editor


        ' The transaction is started outside the Try and handed to the Using below, which disposes
        ' it whether or not the renames commit.
        Dim trans As Transaction = db.TransactionManager.StartTransaction
        ' Longer keys first, then the higher number: "ZENLATO Layout50" comes first and the unnumbered
        ' "ZENLATO Layout" last, so each layout moves to a name the one before it has already freed.
        Dim _layouts As New SortedList(Of String, String)(Comparer(Of String).Create(Function(a, b) If(a.Length = b.Length, String.CompareOrdinal(b, a), b.Length - a.Length)))

        ' Each key maps to the next number. For example, "ZENLATO Layout3" becomes "ZENLATO
        ' Layout4", and the unnumbered "ZENLATO Layout" becomes "ZENLATO Layout1". That covers
        ' 51 names up to "ZENLATO Layout50", which moves to "ZENLATO Layout51".
        _layouts.Add("ZENLATO Layout", "ZENLATO Layout1")

        For i As Integer = 1 To 50
            _layouts.Add("ZENLATO Layout" & i, "ZENLATO Layout" & (i + 1))
        Next

        Dim lm As LayoutManager = LayoutManager.Current
        Dim layoutId As ObjectId = ObjectId.Null
        Dim oldName, newName As String

        Try
            Using trans
                'Loop through the collection of layouts
                For Each item As KeyValuePair(Of String, String) In _layouts
                    oldName = item.Key
                    newName = item.Value
                    'Get the ObjectId of the layout by name
                    layoutId = lm.GetLayoutId(oldName)
                    'Text the DBID to see if it's different from the Null objectID
                    If lm.GetLayoutId(oldName) <> ObjectId.Null Then
                        'If the layout exists then create the layoutobject contrained to the Layout called object by GetLayoutId
                        Dim oLayout As Layout = TryCast(trans.GetObject(layoutId, _
                                                        OpenMode.ForWrite),  _
                                                        Layout)
                        'Handle Events - at the beginning of renaming a layout and the end...
                        RemoveHandler lm.LayoutRenamed, AddressOf lm_LayoutRenamed
                        AddHandler lm.LayoutRenamed, AddressOf lm_LayoutRenamed

                        RemoveHandler lm.LayoutToBeRenamed, AddressOf lm_LayoutToBeRenamed
                        AddHandler lm.LayoutToBeRenamed, AddressOf _
                                    lm_LayoutToBeRenamed
                        'Set the New layout name
                        oLayout.LayoutName = newName

                    End If
                Next
                ' Every rename in the loop is committed together. The Regen afterwards redraws the
                ' layout tabs under their new names.
                trans.Commit()
                'After renaming the layout regen the screen and the drawing to insure the layouts are reordered
                ed.Regen()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Application.DocumentManager.MdiActiveDocument.Editor. _
                        WriteMessage(vbLf + "Error Reason: {0}" + vbLf, _
                        ex.ErrorStatus)
        End Try

    End Sub

    ''' <summary>
    ''' This handler is Shared so RenameLayoutZENLATO, which is itself Shared, can attach it.
    ''' </summary>
    Private Shared Sub lm_LayoutRenamed(ByVal sender As Object, ByVal e As Autodesk.AutoCAD.DatabaseServices.LayoutRenamedEventArgs)

        Dim Name As String = ""

        Try
            Name = e.NewName

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Application.DocumentManager.MdiActiveDocument.Editor. _
            WriteMessage(vbLf + "Invalid layout name: {0}" + vbLf + "{1}", e. _
            NewName, ex.ErrorStatus)


        End Try
    End Sub

    Private Shared Sub lm_LayoutToBeRenamed(ByVal sender As Object, ByVal e As Autodesk.AutoCAD.DatabaseServices.LayoutRenamedEventArgs)

        Dim Name As String = ""

        Try
            SymbolUtilityServices.ValidateSymbolName(e.NewName, False)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Application.DocumentManager.MdiActiveDocument.Editor. _
            WriteMessage(vbLf + "Invalid layout name: {0}" + vbLf + "{1}", e. _
            NewName, ex.ErrorStatus)


        End Try
    End Sub
    '-----------
    Public Shared Function acedSetCurrentVPort(ByVal AcDbVport As IntPtr) As IntPtr

    End Function

    '========================
End Class
