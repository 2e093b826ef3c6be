' Lets the user refresh manhole and pipe labels already placed in the drawing from Excel data. OK
' loads the manhole sheet into DBExcelMah and the active sheet into DBExcelAct, then saves the
' form's settings to the config file. It then rewrites the attributes of the ZENLATO_BD_M and/or
' ZENLATO_BD_P blocks in model space from those grids, releases the grids and globals, and closes.
' Load fills the controls from the same config file, and the check handlers keep dependent
' controls enabled and coloured to match. Option Compare Text makes every string = and <> here
' case-insensitive, including block names, attribute tags and manhole names.
Option Compare Text
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
#Region " Imports AutoCAD "
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
#End Region
#If acver = "2010" Then
Imports Autodesk.AutoCAD.Internal
Imports Autodesk.AutoCAD.Internal.Utils
Imports Autodesk.AutoCAD
#ElseIf acver = "2012" Then
Imports Autodesk.AutoCAD.Internal
Imports Autodesk.AutoCAD.Internal.Utils
Imports Autodesk.AutoCAD
#End If

Public Class Dlg_BDUpdate

    ''' <summary>
    ''' Column indexes into the manhole grid used by BD_UpdateManhole: 0 holds the manhole name
    ''' matched against the HG tag, 1 the level written to CD1, and 14 the level written to CD2.
    ''' </summary>
    Dim ColHG_TenHG As Integer = 0
    Dim ColHG_CDTK As Integer = 1
    Dim ColHG_CDDayHG As Integer = 14

    ''' <summary>
    ''' The Excel loads and the config save run outside the Try, so a failure there escapes this
    ''' handler without the cleanup below.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'Đọc dữ liệu Excel
        Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("MODEMACRO", "Tải dữ liệu từ Excel ...")
        ' DBExcelMah serves BD_UpdateManhole and DBExcelAct serves BD_UpdatePipe; both must be
        ' filled before either update runs.
        DBExcelMah.DataSource = GetExcelData.LoadDataHoGa() ' excel
        DBExcelAct.DataSource = GetExcelData.LoadDataActiveSheet() ' bình đồ từ cad có ghi chú zenlato_pipeNote, zenlato_mahole, zenlato_pipe
        ' The settings are saved before BD_GetDataXML runs, so anything read from the config file
        ' afterwards reflects what the user just chose.
        WriteConfigBD() ' ghi thông tin form
        ZENLATO_BD.BD_GetDataXML() ' zenlato_config.xml - xoay ghi chú
        ' An error in this block releases the grids and ZENLATO_BD globals too, shows error 202,
        ' resets DRW and closes with Cancel.
        Try

            ZENLATO_TD.V1_LayerStyle()

            ' Manholes and pipes use separate transactions, so if the pipe update fails, the
            ' manhole changes already committed stay in the drawing.
            If CbUpdateHG.Checked Then
                BD_UpdateManhole()
            End If

            If CbUpdateCong.Checked Then
                BD_UpdatePipe()
            End If

            ' giải phóng dữ liệu bình đồ , biến toàn cục
            DBExcelAct.DataSource = Nothing
            DBExcelMah.DataSource = Nothing
            ZENLATO_BD.BD_ReleaseVar()
            ' The "DRW" value is reset to "False" on every way out of the dialog: success, error
            ' and Cancel.
            Call WriteVTDinWindowsVersion("DRW", CStr(False))
            DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As System.Exception
            DBExcelAct.DataSource = Nothing
            DBExcelMah.DataSource = Nothing
            ZENLATO_BD.BD_ReleaseVar()
            M_General.ZENLATOError(M_General.Err202)
            Call WriteVTDinWindowsVersion("DRW", CStr(False))
            DialogResult = DialogResult.Cancel
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Cancel neither saves the settings nor touches the drawing; it only resets "DRW".
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Call WriteVTDinWindowsVersion("DRW", CStr(False))
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#Region ""
    Private Sub WriteConfigBD()
        ' With On Error Resume Next, a failing line is skipped and the rest still run. A missing
        ' node makes SelectSingleNode return Nothing, so only that setting is lost and the file is
        ' still saved.
        On Error Resume Next
        If Not File.Exists(ConfigFile) Then
            CreateXML()
        End If
        Dim XmlDoc As New Xml.XmlDocument
        ' With no resolver, loading does not fetch any external DTD or entity the file may
        ' reference.
        XmlDoc.XmlResolver = Nothing
        XmlDoc.Load(ConfigFile)

        XmlDoc.DocumentElement.SelectSingleNode("BD_Precision").InnerText = cbbPrecision.Text
        XmlDoc.DocumentElement.SelectSingleNode("BD_LengthPrecision").InnerText = cbbLengthPrecision.Text

        ' Booleans are stored as CStr gives them, "True" or "False", which Load converts back when
        ' it assigns them to Checked.
        XmlDoc.DocumentElement.SelectSingleNode("BD_DLi").InnerText = CStr(rtnDLi.Checked)
        XmlDoc.DocumentElement.SelectSingleNode("BD_DLShortLength").InnerText = CStr(cbDLShortLength.Checked)
        XmlDoc.DocumentElement.SelectSingleNode("BD_DLi_Length").InnerText = tbDLi_Length.Text

        XmlDoc.DocumentElement.SelectSingleNode("BD_LoaiCong").InnerText = CStr(CbBD_LoaiCong.Checked)

        XmlDoc.Save(ConfigFile)
    End Sub

    ''' <summary>
    ''' Any exception is swallowed, so the settings read so far stay applied and the rest keep their
    ''' designer defaults.
    ''' </summary>
    Private Sub Dlg_BDUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' False makes these controls draw text with GDI (TextRenderer) instead of GDI+.
            Label1.UseCompatibleTextRendering = False
            Label6.UseCompatibleTextRendering = False
            Label9.UseCompatibleTextRendering = False

            CbUpdateCong.UseCompatibleTextRendering = False
            CbUpdateHG.UseCompatibleTextRendering = False
            CbBD_LoaiCong.UseCompatibleTextRendering = False

            rtnDL.UseCompatibleTextRendering = False
            rtnDLi.UseCompatibleTextRendering = False
            cbDLShortLength.UseCompatibleTextRendering = False

            Dim _Reader As System.Xml.XmlReader
            _Reader = New System.Xml.XmlTextReader(ConfigFile) With {.XmlResolver = Nothing}

            Do While _Reader.Read()
                Select Case _Reader.NodeType
                    Case Xml.XmlNodeType.Element
                        '______________________________________________
                        ' Doc thong so BD_Precision
                        If _Reader.Name = "BD_Precision" Then
                            cbbPrecision.Text = _Reader.ReadInnerXml.ToString()
                        End If
                        '______________________________________________
                        ' Doc thong so BD_LengthPrecision
                        If _Reader.Name = "BD_LengthPrecision" Then
                            cbbLengthPrecision.Text = _Reader.ReadInnerXml.ToString()
                        End If
                        '______________________________________________
                        'Doc thong so BD_DLi
                        If _Reader.Name = "BD_DLi" Then
                            ' The stored "True"/"False" text is converted implicitly to Boolean;
                            ' text that does not convert throws and ends the read through the
                            ' empty Catch.
                            rtnDLi.Checked = _Reader.ReadInnerXml.ToString()
                        End If

                        'Doc thong so BD_DLShortLength
                        If _Reader.Name = "BD_DLShortLength" Then
                            cbDLShortLength.Checked = _Reader.ReadInnerXml.ToString()
                        End If

                        'Doc thong so BD_DLi_Length
                        If _Reader.Name = "BD_DLi_Length" Then
                            tbDLi_Length.Text = _Reader.ReadInnerXml.ToString()
                        End If
                        '______________________________________________
                        'Doc thong so BD_LoaiCong
                        If _Reader.Name = "BD_LoaiCong" Then
                            CbBD_LoaiCong.Checked = _Reader.ReadInnerXml.ToString()
                        End If
                End Select
            Loop
            _Reader.Close()

            ' Only BD_DLi is stored, so the other radio button is set as its opposite.
            If rtnDLi.Checked = True Then
                rtnDL.Checked = False
            Else
                rtnDL.Checked = True
            End If
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' These return Object; callers convert with Convert.ToString or CDbl. Convert.ToString turns
    ''' an empty (DBNull) cell into "".
    ''' </summary>
    Private Function GetCellValueMah(ByVal row As Integer, ByVal column As Integer)
        Return Me.DBExcelMah.Rows(row).Cells(column).Value
    End Function
    Private Function GetCellValueAct(ByVal row As Integer, ByVal column As Integer)
        Return Me.DBExcelAct.Rows(row).Cells(column).Value
    End Function

    ''' <summary>
    ''' The work of ZENLATO_BD.BD_UpdateManhole_V2 from this dialog's manhole grid: each
    ''' ZENLATO_BD_M tag in model space whose HG is found in column ColHG_TenHG gets CD1 (design
    ''' level) and CD2 (manhole-bottom level) formatted with BD_Precision. A tag whose manhole is
    ''' not in the sheet keeps its values.
    ''' </summary>
    Private Sub BD_UpdateManhole()
        Dim bd_doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db = bd_doc.Database
        Using tr = bd_doc.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            For Each acObjId As ObjectId In btr
                Dim r As BlockReference = TryCast(tr.GetObject(acObjId, OpenMode.ForRead), BlockReference)
                ' The name test is case-insensitive under Option Compare Text.
                If r IsNot Nothing AndAlso r.Name = "ZENLATO_BD_M" Then
                    Dim maHo As String = ""
                    For Each attId As ObjectId In r.AttributeCollection
                        Dim attRef As AttributeReference = TryCast(tr.GetObject(attId, OpenMode.ForRead), AttributeReference)
                        ' If the block has no HG attribute, maHo stays "" and matches the first
                        ' row whose name cell is empty.
                        If attRef IsNot Nothing AndAlso attRef.Tag = "HG" Then maHo = attRef.TextString
                    Next
                    ' Linear scan in which the first matching row wins; duplicate manhole names
                    ' further down are never used.
                    For i As Integer = 0 To DBExcelMah.RowCount - 1
                        If Convert.ToString(GetCellValueMah(i, ColHG_TenHG)) = maHo Then
                            'cap nhat cao do
                            For Each attId As ObjectId In r.AttributeCollection
                                Dim attRef As AttributeReference = TryCast(tr.GetObject(attId, OpenMode.ForWrite), AttributeReference)
                                If attRef.Tag = "CD1" Then
                                    ' CDbl throws on a non-numeric cell. The Using then disposes
                                    ' the transaction uncommitted, so no manhole tag from this
                                    ' pass is changed. Example: if BD_Precision is "0.00", a cell
                                    ' holding 12.3 becomes "12.30".
                                    attRef.TextString = Format(CDbl(GetCellValueMah(i, ColHG_CDTK)), BD_Precision)
                                ElseIf attRef.Tag = "CD2" Then
                                    attRef.TextString = Format(CDbl(GetCellValueMah(i, ColHG_CDDayHG)), BD_Precision)
                                End If
                            Next
                            Exit For
                        End If
                    Next
                End If
            Next
            ' A single commit after the whole scan, so the manhole tags are updated together or
            ' not at all.
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Each ZENLATO_BD_P label in model space finds its pipe row in DBExcelAct by its start and
    ''' end manholes (P2, P3) and gets its D-L-i text (P1) anew, by the rules the plan drawing uses
    ''' (Dlg_BDVeBinhDo.BD_TextDLi). A label whose pipe is not in the sheet keeps its text.
    ''' </summary>
    Private Sub BD_UpdatePipe()
        Dim bd_doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db = bd_doc.Database
        Using tr = bd_doc.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            For Each acObjId As ObjectId In btr
                Dim r As BlockReference = TryCast(tr.GetObject(acObjId, OpenMode.ForRead), BlockReference)
                If r IsNot Nothing AndAlso r.Name = "ZENLATO_BD_P" Then
                    Dim attP1 As AttributeReference = Nothing
                    Dim DiaChiHGD As String = ""
                    Dim DiaChiHGC As String = ""
                    For Each attId As ObjectId In r.AttributeCollection
                        ' Each attribute is opened for writing here because attP1 is written later
                        ' in the same transaction.
                        Dim attRef As AttributeReference = TryCast(tr.GetObject(attId, OpenMode.ForWrite), AttributeReference)
                        If attRef.Tag = "P1" Then attP1 = attRef
                        If attRef.Tag = "P2" Then DiaChiHGD = attRef.TextString
                        If attRef.Tag = "P3" Then DiaChiHGC = attRef.TextString
                    Next
                    For i As Integer = 0 To DBExcelAct.RowCount - 1
                        ' The label must match both ends in the same direction. A label with P2
                        ' "HG1" and P3 "HG2" matches a row running from HG1 to HG2, but not one
                        ' running from HG2 to HG1.
                        If Convert.ToString(GetCellValueAct(i, Col_TenHGD)) = DiaChiHGD And Convert.ToString(GetCellValueAct(i, Col_TenHGC)) = DiaChiHGC Then
                            ' Box culverts (LoaiCongHopTron not "0") are labelled with their size.
                            Dim CheckKetHop As Boolean = CStr(GetCellValueAct(i, Col_LoaiCongHopTron)) <> "0"
                            ' The CDbl conversions run before the call, so an empty or non-numeric
                            ' cell throws and the uncommitted transaction leaves every pipe label
                            ' unchanged.
                            If attP1 IsNot Nothing Then attP1.TextString = Dlg_BDVeBinhDo.BD_TextDLi(CStr(GetCellValueAct(i, Col_KichThuocCongHop)), CheckKetHop, _
                                CDbl(GetCellValueAct(i, Col_DK)), CDbl(GetCellValueAct(i, Col_Length)), CDbl(GetCellValueAct(i, Col_DoDoc)))
                            Exit For
                        End If
                    Next
                End If
            Next
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' One handler serves both radio buttons. The short-length checkbox is usable only in DLi mode,
    ''' and Label1 greys out whenever the length box is disabled.
    ''' </summary>
    Private Sub rtnDLi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtnDLi.CheckedChanged, rtnDL.CheckedChanged
        cbDLShortLength.Enabled = rtnDLi.Checked
        tbDLi_Length.Enabled = cbDLShortLength.Checked
        If tbDLi_Length.Enabled = False Then
            Label1.ForeColor = Color.Gray
        Else
            Label1.ForeColor = Color.Black
        End If
    End Sub

    Private Sub cbDLShortLength_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDLShortLength.CheckedChanged
        ' Keeps the length box and its caption in step with the checkbox.
        tbDLi_Length.Enabled = cbDLShortLength.Checked
        If cbDLShortLength.Checked = False Then
            Label1.ForeColor = Color.Gray
        Else
            Label1.ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Red marks an option that will rewrite labels in the drawing when OK is pressed.
    ''' </summary>
    Private Sub CbUpdateCong_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbUpdateCong.CheckedChanged
        If CbUpdateCong.Checked = True Then
            CbUpdateCong.ForeColor = Color.Red
        Else
            CbUpdateCong.ForeColor = Color.Black
        End If
    End Sub

    Private Sub CbUpdateHG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbUpdateHG.CheckedChanged
        If CbUpdateHG.Checked = True Then
            CbUpdateHG.ForeColor = Color.Red
        Else
            CbUpdateHG.ForeColor = Color.Black
        End If
    End Sub

End Class
