' Copies values from the active Excel sheet into the attribute text of drawing blocks, formatted
' with settings read from an XML config file. BD_GetDataXML fills shared settings from that file
' and BD_ReleaseVar resets most of them. BD_UpdateCaodo and BD_UpdateCaodoTNT call the reader
' first, while BD_UpdateManhole_V2 uses whatever BD_Precision already holds. Each update reads a
' block's HG attribute, finds sheet rows whose name cell equals it, and writes two numeric cells
' of the row into two attribute tags through Format with BD_Precision. Option Compare Text makes
' every string = comparison here case-insensitive, including XML element names, attribute tags and
' sheet names.
Option Compare Text
Imports System.Xml
Imports Microsoft.Office.Interop
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports acadWin = Autodesk.AutoCAD.Windows
Imports acadDbApp = Autodesk.AutoCAD.DatabaseServices

Public Class ZENLATO_BD

    ''' <summary>
    ''' Puts the listed shared settings back to empty defaults: zero for sizes, False for flags and
    ''' Nothing for the rest.
    ''' </summary>
    Public Shared Sub BD_ReleaseVar()
        BD_Text_Height = 0
        BD_Text_Width = 0
        BD_Precision = Nothing
        BD_LengthPrecision = Nothing
        BD_DrawAll = False
        BD_StartRow = Nothing
        BD_EndRow = Nothing
        BD_Rotate = Nothing

        BD_DLi = False
        BD_ShortDLCheck = False
        BD_ShortDLValue = 0
        BD_LoaiCong = False
        BD_SLV = Nothing

    End Sub
    ''' <summary>
    ''' Streams ConfigFile element by element and copies the inner text of each recognised element
    ''' into its shared setting. When an element name appears more than once, the last occurrence
    ''' wins.
    ''' </summary>
    Public Shared Sub BD_GetDataXML()
        Dim reader As New XmlTextReader(ConfigFile)
        ' With no resolver, DTDs and external entities referenced by the config file are not
        ' fetched.
        reader.XmlResolver = Nothing
        Try
            'read xml
            While (reader.Read)
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        If reader.Name = "BD_TextHeight" Then
                            ' ReadInnerXml returns the element's content and moves the reader past
                            ' its end tag. Late binding then converts the text to the setting's
                            ' type, so text that is not a number throws when read into a numeric
                            ' setting.
                            BD_Text_Height = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_WidthFactor" Then
                            BD_Text_Width = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_Precision" Then
                            BD_Precision = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_LengthPrecision" Then
                            BD_LengthPrecision = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_Draw" Then
                            BD_DrawAll = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_Start" Then
                            BD_StartRow = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_End" Then
                            BD_EndRow = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_Rotate" Then
                            BD_Rotate = reader.ReadInnerXml.ToString
                        End If

                        If reader.Name = "BD_GocQuayCDHG" Then
                            BD_GocQuayCDHG = reader.ReadInnerXml.ToString
                        End If
                        If reader.Name = "BD_DLi" Then
                            BD_DLi = reader.ReadInnerXml.ToString
                        End If

                        If reader.Name = "BD_DLShortLength" Then
                            BD_ShortDLCheck = reader.ReadInnerXml.ToString
                        End If

                        If reader.Name = "BD_DLi_Length" Then
                            BD_ShortDLValue = reader.ReadInnerXml.ToString
                        End If


                        If reader.Name = "BD_LoaiCong" Then
                            BD_LoaiCong = reader.ReadInnerXml.ToString
                        End If
                        ' Only the presence of TD_Item matters. Its content is not read, and
                        ' BD_SLV becomes 1 however many such elements appear.
                        If reader.Name = "TD_Item" Then
                            BD_SLV = 1
                        End If
                End Select
            End While
            reader.Close()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Only AutoCAD runtime exceptions are absorbed here. XML and conversion errors reach
            ' the caller, and the Finally block still closes the reader first.
            Exit Sub
        Finally
            reader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the CD1 and CD2 attributes of ZENLATO_BD_M blocks on one layer from columns 3 and
    ''' 10 of the sheet. It then has ATTSYNC run on both block definitions.
    ''' </summary>
    Public Shared Sub BD_UpdateCaodo()
        Try
            BD_GetDataXML()

            ' TrialVersion is the negation of ReadWindowsVersion. When it is set, the config
            ' values are overridden with one-decimal formats, BD_DrawAll is turned off and
            ' BD_EndRow is set to 15.
            TrialVersion = Not Ulti.ReadWindowsVersion()
            If TrialVersion = True Then


                BD_Precision = "0.0"
                BD_LengthPrecision = "0.0"
                BD_DrawAll = False
                BD_EndRow = 15

            End If


            Dim xRow As Integer
            Dim eRow As Integer
            Dim BD_PhamViCongThoat As Double
            Dim BD_CaoDoDayCong As Double


            Dim MyEntity As Object
            Dim y As Integer
            ' Finds the last row of the contiguous block of non-empty cells in column 2, starting
            ' at row 4. For example, if rows 4 to 9 are filled and row 10 is empty, eRow ends as
            ' 9.
            xRow = 4
            Do While Ulti.GetCellValue(xRow, 2) <> ""
                eRow = xRow
                xRow += 1
            Loop
            Dim BlockName As String = "ZENLATO_BD_M"
            Dim blExisted As Boolean = Ulti.IsBlockExist(BlockName)
            If blExisted = False Then
                MsgBox("Ch­ưa vẽ bình đồ", MsgBoxStyle.OkOnly, "Warning!")
                Exit Sub
            End If
            ' DXF group codes for the filter: 0 restricts the entity type to INSERT, 67 = 0
            ' restricts it to model space, 2 matches the block name and 8 matches the layer.
            Dim aTypes(3) As Integer
            Dim aValues(3) As Object

            aTypes(0) = 0
            aValues(0) = "INSERT"
            aTypes(1) = 67
            aValues(1) = 0
            aTypes(2) = 2 'block name
            aValues(2) = BlockName
            aTypes(3) = 8
            aValues(3) = "ZENLATO_MB_Cao do ho ga"

            Dim FilterType As Object
            Dim FilterData As Object
            FilterType = aTypes
            FilterData = aValues
            ' The selection set is named after the block. COM refuses to add a second set with a
            ' name that already exists, so the set is deleted once the loop ends.
            Dim ssname As Object = acadApp.AcadApplication.ActiveDocument.SelectionSets.Add(BlockName)
            ' Mode 5 selects across the whole drawing, and the filter arrays narrow that
            ' selection.
            ssname.Select(5, , , FilterType, FilterData)
            Dim BlockPipeName As String = ""
            Dim AttrCollection As Object = Nothing
            For Each MyEntity In ssname
                If MyEntity.ObjectName = "AcDbBlockReference" Then

                    'Update Pipe Data
                    Dim acadObj As Object = MyEntity
                    If acadObj.HasAttributes Then
                        AttrCollection = acadObj.GetAttributes
                        For y = LBound(AttrCollection) To UBound(AttrCollection)
                            If AttrCollection(y).TagString = "HG" Then
                                BlockPipeName = AttrCollection(y).TextString
                            End If
                        Next
                        'Update Pipe
                        For xRow = 4 To eRow
                            ' Every matching row is written, so the last match wins. If nothing
                            ' matches, the block keeps its values.
                            If Ulti.GetCellValue(xRow, 2) = BlockPipeName Then
                                ' Values are rounded to three places before formatting. For
                                ' example, 12.34567 rounds to 12.346, and with BD_Precision "0.0"
                                ' it is written as "12.3".
                                BD_PhamViCongThoat = Math.Round(CDbl(Ulti.GetCellValue(xRow, 3)), 3)
                                BD_CaoDoDayCong = Math.Round(CDbl(Ulti.GetCellValue(xRow, 10)), 3)

                                'UPDATE BLOCK
                                For y = LBound(AttrCollection) To UBound(AttrCollection)
                                    Dim tagValue As Object = AttrCollection(y).TagString
                                    If tagValue = "CD1" Then
                                        AttrCollection(y).TextString = Format(BD_PhamViCongThoat, BD_Precision)
                                    ElseIf tagValue = "CD2" Then
                                        AttrCollection(y).TextString = Format(BD_CaoDoDayCong, BD_Precision)
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            Next
            ' After the set is removed, ATTSYNC is sent with the Name option for each block
            ' definition so that references pick up the definitions' attribute layout.
            ssname.Delete()
            'update caodo
            acadApp.AcadApplication.ActiveDocument.SendCommand("ATTSYNC" & vbCr & "n" & vbCr & "ZENLATO_BD_M" & vbCr)

            'update caodoTN
            acadApp.AcadApplication.ActiveDocument.SendCommand("ATTSYNC" & vbCr & "n" & vbCr & "ZENLATO_BD_P" & vbCr)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the CDTK and CDDHG attributes of ZENLATO_BD_P references from columns 2 and 9 of
    ''' rows whose column 1 matches the block's HG value. It reports success or failure in a message
    ''' box.
    ''' </summary>
    Public Shared Sub BD_UpdateCaodoTNT()
        BD_GetDataXML()
        Dim xRow As Integer
        Dim eRow As Integer
        Dim BD_PhamViCongThoat As Double
        Dim BD_CaoDoDayCong As Double
        Dim y As Integer

        ' TrialVersion is not recomputed here. It holds whatever an earlier BD_UpdateCaodo call
        ' set, and it is False if that method never ran.
        If TrialVersion = True Then
            BD_Precision = "0.0"
        End If
        ' The end-row scan runs down column 1 from row 2, while matching further down starts at
        ' row 4.
        xRow = 2
        Do While Ulti.GetCellValue(xRow, 1) <> ""
            eRow = xRow
            xRow += 1
        Loop

        Dim BlockName As String = "ZENLATO_BD_P"
        Dim blExisted As Boolean = Ulti.IsBlockExist(BlockName)
        If blExisted = False Then
            MsgBox("Không có Block hố ga", MsgBoxStyle.OkOnly, "Warning!")
        Else
            Dim aTypes(2) As Integer
            Dim aValues(2) As Object

            aTypes(0) = 0
            aValues(0) = "INSERT"
            aTypes(1) = 67
            aValues(1) = 0
            aTypes(2) = 2 'block name
            ' The backquote escapes the asterisk, so the pattern matches anonymous *U block names
            ' as well as the named block. References to dynamic blocks carry such anonymous names.
            aValues(2) = "`U*," & BlockName

            Dim FilterType As Object
            Dim FilterData As Object
            FilterType = aTypes
            FilterData = aValues
            Dim ssname As Object = acadApp.AcadApplication.ActiveDocument.SelectionSets.Add(BlockName)
            ssname.Select(5, , , FilterType, FilterData)

            ' An empty selection means no reference matched the name. The set is removed before
            ' leaving so that a later call can add it again.
            If ssname.Count = 0 Then
                ssname.Delete()
                MsgBox("Không cập nhật được cao độ hố ga, tên Block đã bị thay đổi", MsgBoxStyle.OkOnly, "ZENLATO Error: không nhận Block")
                Exit Sub
            End If




            Dim BlockPipeName As String
            BlockPipeName = ""
            Dim MyEntity As Object
            Dim AttrCollection As Object = Nothing

            For Each MyEntity In ssname

                If MyEntity.ObjectName = "AcDbBlockReference" Then
                    'Read Pipe Name in Block
                    Dim acadObj As Object = MyEntity
                    If acadObj.HasAttributes Then
                        AttrCollection = acadObj.GetAttributes
                        For y = LBound(AttrCollection) To UBound(AttrCollection)
                            If AttrCollection(y).TagString = "HG" Then
                                BlockPipeName = AttrCollection(y).TextString
                            End If
                        Next

                        For xRow = 4 To eRow
                            ' Every matching row is written, so when names repeat the last match
                            ' decides the attribute text.
                            If Ulti.GetCellValue(xRow, 1) = BlockPipeName Then
                                BD_PhamViCongThoat = Math.Round(CDbl(Ulti.GetCellValue(xRow, 2)), 3)
                                BD_CaoDoDayCong = Math.Round(CDbl(Ulti.GetCellValue(xRow, 9)), 3)
                                For y = LBound(AttrCollection) To UBound(AttrCollection)
                                    Dim tagValue As Object = AttrCollection(y).TagString
                                    If tagValue = "CDTK" Then
                                        AttrCollection(y).TextString = Format(BD_PhamViCongThoat, BD_Precision)
                                    ElseIf tagValue = "CDDHG" Then
                                        AttrCollection(y).TextString = Format(BD_CaoDoDayCong, BD_Precision)
                                    End If

                                Next
                            End If
                        Next

                    End If
                End If
            Next
            ' The completion message appears whenever the selection was non-empty, even if no row
            ' matched.
            ssname.Delete()
            MsgBox("Đã cập nhật xong bình đồ", MsgBoxStyle.OkOnly, "ZENLATO Alert")
        End If

    End Sub
    ''' <summary>
    ''' Walks model space in a managed transaction. For each block reference it looks up the HG
    ''' value in column 1 of rows 3 to 58 of the active sheet. It writes columns 2 and 15 of the
    ''' first matching row into CD1 and CD2, unrounded but formatted with BD_Precision.
    ''' </summary>
    Public Shared Sub BD_UpdateManhole_V2()
        Dim BD_CaoDoDayCong As Double
        Dim BD_CaoDoHoGa As Double
        ' The sheet range is fixed. Names below row 58 are never matched.
        Dim iStart As Long = 3
        Dim iEnd As Integer = 58
        Dim bd_doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db = bd_doc.Database
        Dim ed = bd_doc.Editor
        ' Objects are opened for read inside this transaction, and attribute edits only persist
        ' because of the Commit at the end. Disposing the transaction without committing would
        ' discard them.
        Using tr = bd_doc.TransactionManager.StartTransaction()
            Dim bt As acadDbApp.BlockTable = tr.GetObject(db.BlockTableId, acadDbApp.OpenMode.ForRead)
            Dim btr As acadDbApp.BlockTableRecord = tr.GetObject(bt(acadDbApp.BlockTableRecord.ModelSpace), acadDbApp.OpenMode.ForRead)
            Dim r As acadDbApp.BlockReference
            Dim maHo As String = ""
            For Each acObjId As acadDbApp.ObjectId In btr
                Dim ent As acadDbApp.Entity = TryCast(tr.GetObject(acObjId, acadDbApp.OpenMode.ForRead), acadDbApp.Entity)
                If ent IsNot Nothing Then
                    r = TryCast(ent, acadDbApp.BlockReference)
                    If r IsNot Nothing Then
                        Dim btrToInsert As acadDbApp.BlockTableRecord = tr.GetObject(r.BlockTableRecord, acadDbApp.OpenMode.ForRead)
                        For Each attId As acadDbApp.ObjectId In r.AttributeCollection
                            Dim dbObj As acadDbApp.DBObject = tr.GetObject(attId, acadDbApp.OpenMode.ForRead)
                            Dim attRef As acadDbApp.AttributeReference = TryCast(dbObj, acadDbApp.AttributeReference)
                            If attRef IsNot Nothing Then
                                ' The sheet search runs once for every attribute of the reference,
                                ' always using the latest HG value seen.
                                If attRef.Tag = "HG" Then
                                    maHo = attRef.TextString
                                End If
                                Dim s As String
                                For i As Integer = iStart To iEnd
                                    ' An empty cell's Value is Nothing, which CStr reads as "".
                                    s = CStr(Excel.ActiveWorkbook.ActiveSheet.Cells(i, 1).Value)
                                    If s = maHo Then
                                        BD_CaoDoDayCong = CDbl(Ulti.GetCellValue(i, 2))
                                        BD_CaoDoHoGa = CDbl(Ulti.GetCellValue(i, 15))
                                        ' Unlike the COM-based routines, the first matching row
                                        ' wins here.
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                        'cap nhat cao do
                        For Each attId As acadDbApp.ObjectId In r.AttributeCollection
                            Dim dbObj As acadDbApp.DBObject = tr.GetObject(attId, acadDbApp.OpenMode.ForRead)
                            Dim attRef As acadDbApp.AttributeReference = TryCast(dbObj, acadDbApp.AttributeReference)
                            If attRef.Tag.ToUpper = "CD1" Then
                                ' The attribute was opened for read, so it must be upgraded before
                                ' its text can change. It is downgraded again afterwards.
                                attRef.UpgradeOpen()
                                attRef.TextString = Format(BD_CaoDoDayCong, BD_Precision)
                                attRef.DowngradeOpen()
                            ElseIf attRef.Tag.ToUpper = "CD2" Then
                                attRef.UpgradeOpen()
                                attRef.TextString = Format(BD_CaoDoHoGa, BD_Precision)
                                attRef.DowngradeOpen()
                            End If
                        Next
                    End If
                End If
                ' One line is written per model space entity, block reference or not, so the
                ' command line shows the current values for every object visited.
                ed.WriteMessage(vbCrLf & maHo & ": " & BD_CaoDoDayCong & "/" & BD_CaoDoHoGa)
            Next
            ' Commit makes all upgraded attribute edits permanent in one step when the walk
            ' finishes.
            tr.Commit()
        End Using
    End Sub

End Class
