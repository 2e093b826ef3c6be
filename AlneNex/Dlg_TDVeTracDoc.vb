' A dialog that gathers profile drawing options, restores them from the XML config file, and on OK
' draws profiles in the active AutoCAD drawing from the active Excel sheet. Load fills the
' DatabaseExcel grid and the controls. OK saves the options through WriteConfigTD, reloads the
' sheet and asks for an insertion point. ZENLATO_VeTracDoc then splits the rows into runs of
' pipes, and VeTracDocDoan draws each run through ZENLATO_TD routines. All of them share
' DatabaseExcel, Pick_Point and the TD_ settings, and these are cleared once drawing ends.
Option Compare Text
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports System
Imports System.Xml
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports AlneNex.ZENLATO_TD
Partial Public Class Dlg_TDVeTracDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form is hidden before the editor prompt in ChonDiemDatPickPoint. The sheet is loaded
    ''' again here rather than taken from the grid filled in Dlg_VeTracDoc_Load.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Me.Hide()
            WriteConfigTD()
            ' MODEMACRO puts the text on the AutoCAD status bar as progress; the text is not reset
            ' after drawing.
            acApp.SetSystemVariable("MODEMACRO", "Tải dữ liệu từ Excel ...")
            DatabaseExcel.DataSource = GetExcelData.LoadDataActiveSheet()
            If DatabaseExcel.DataSource IsNot Nothing Then ' Kiểm tra nếu đã load dữ liệu thành công từ Excel
                acApp.SetSystemVariable("MODEMACRO", "Vẽ trắc dọc ...")
                'Thực hiện thuật toán vẽ Trắc dọc
                Call ChonDiemDatPickPoint()
                Call ZENLATO_VeTracDoc()
                ' Clearing the grid, the ZENLATO_TD variables and Pick_Point after drawing means
                ' the next OK starts without the previous sheet's data, and New Point3d puts the
                ' default insertion point at the origin.
                DatabaseExcel.DataSource = Nothing
                ZENLATO_TD.TD_ReleaseVar()
                Pick_Point = New Point3d
            Else
                MsgBox("Error 201: Không tải được dữ liệu do thời gian thực hiện lâu", MsgBoxStyle.Information)
            End If
            ' The normal path and the Catch both write the same "DRW" value and close with OK. A
            ' System.Exception raised while loading or drawing therefore ends the dialog with no
            ' message.
            WriteVTDinWindowsVersion("DRW", False)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As System.Exception
            WriteVTDinWindowsVersion("DRW", False)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the insertion point of the profile. A cancelled pick leaves Pick_Point as it is.
    ''' </summary>
    Private Sub ChonDiemDatPickPoint()
        Dim ed As Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Dim ppr As PromptPointResult = ed.GetPoint(New PromptPointOptions(vbLf & "Chọn điểm đặt trắc dọc: "))
        ' OK resets Pick_Point to the origin after each run, so a cancelled pick on a later run
        ' draws at (0, 0, 0).
        If ppr.Status = PromptStatus.OK Then Pick_Point = ppr.Value
    End Sub

    ''' <summary>
    ''' Draws one profile per run of consecutive pipes in the chosen rows. A run ends where a row's
    ''' end manhole (TenHGC) is not the next row's start manhole (TenHGD), as in
    ''' Dlg_BDVeBinhDo.VeBinhDo. Runs with fewer pipes than TD_SoLuongVe are skipped, and each
    ''' drawn run moves the next one down by TD_Header_Length (TD_Offset).
    ''' </summary>
    Private Sub ZENLATO_VeTracDoc()
        Try
            ' Data and layer styles are set up once per OK, before any run is drawn, not once per
            ' run.
            ZENLATO_TD.V0_TD_GetData()
            ZENLATO_TD.V1_LayerStyle()
            ' Row heights by header position, read from the file as V3_DauTracDoc reads them.
            Dim RowHeight(12) As String
            For k = 1 To 12
                RowHeight(k) = Ulti.ViewXML("TD_Header_H" & k & "Height")
            Next

            Dim iRow_i, nRow As Integer
            ' STT in the dialog is 1-based and grid rows are 0-based; the end stops at the last
            ' row of the sheet.
            If TD_DrawAll Then
                iRow_i = 0
                nRow = DatabaseExcel.RowCount - 1
            Else
                iRow_i = TD_StartRow - 1
                ' Example: TD_StartRow 3 and TD_EndRow 20 on a 15-row sheet give grid rows 2 to
                ' 14.
                nRow = Math.Min(TD_EndRow, DatabaseExcel.RowCount) - 1
            End If
            For stt = iRow_i To nRow
                ' OrElse means the next row is only read when stt is not the last row. Option
                ' Compare Text makes the manhole name match case-insensitive. Example: rows 0 to
                ' 4, where row 2's end name differs from row 3's start name. With TD_SoLuongVe 2,
                ' run 0-2 (3 pipes) and run 3-4 (2 pipes) are both drawn. With TD_SoLuongVe 3,
                ' only the first run is drawn.
                If stt = nRow OrElse CStr(GetCellValue(stt, Col_TenHGC)) <> CStr(GetCellValue(stt + 1, Col_TenHGD)) Then
                    If stt - iRow_i + 1 >= TD_SoLuongVe Then
                        VeTracDocDoan(iRow_i, stt, RowHeight)
                        ' The offset is applied only after a run is drawn, so skipped runs leave
                        ' no gap.
                        Pick_Point = New Point3d(Pick_Point.X, Pick_Point.Y - TD_Header_Length, 0)
                    End If
                    ' The next run starts after this row whether or not this one was drawn.
                    iRow_i = stt + 1
                End If
            Next
            ' The page frames drawn by V3_DauTracDoc become viewports and title blocks in a new
            ' layout.
            If TD_Layout Then
                Ulti.AddLayoutZENLATO()
                Ulti.DantrangLayoutZENLATO()
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws the profile of rows Row_i to Row_N at Pick_Point: datum bar, header table, the rows
    ''' that TD_Header_Check switches on, each written by what its TD_Header_Header letter names
    ''' (the index of TD_Header_NameN), then the lines, pipes and manholes above the table.
    ''' </summary>
    Private Sub VeTracDocDoan(ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal RowHeight() As String)
        V2_DrawMSS(Row_i, Row_N)
        V3_DauTracDoc(Row_i, Row_N)
        ' The same running sum as in V3_DauTracDoc: L_Offset is the bottom of the row, and a row
        ' with no height keeps the previous row's height.
        Dim HeaderHeight, L_Offset As Double
        For k = 1 To 12
            ' Mid is 1-based, so character k of TD_Header_Check switches header row k on with "1".
            ' A non-digit character makes Convert.ToInt32 throw FormatException. Example: rows 1
            ' and 3 on with heights 10 and 15 give L_Offset 10, then 25.
            If Convert.ToInt32(Mid(TD_Header_Check, k, 1)) = 1 Then
                If RowHeight(k) IsNot Nothing Then HeaderHeight = Convert.ToDouble(RowHeight(k))
                L_Offset = L_Offset + HeaderHeight
                ' Cases 0, 1 and 4 share TD_WriteCaoDo and differ only in the start/end column
                ' pair they pass. Only cases 5 and 7 to 11 also receive HeaderHeight.
                Select Case ConvertLetterToNum(Mid(TD_Header_Header, k, 1))
                    Case 0 : TD_WriteCaoDo(Col_CDTKD, Col_CDTKC, Col_Length, Col_RongHGD, Col_RongHGC, Row_i, Row_N, L_Offset)
                    Case 1 : TD_WriteCaoDo(Col_CDTND, Col_CDTNC, Col_Length, Col_RongHGD, Col_RongHGC, Row_i, Row_N, L_Offset)
                    Case 2 : TD_WrDayCongVao(Col_Length, Col_CDDCC, Row_i, Row_N, L_Offset)
                    Case 3 : TD_WrDayCongRa(Col_Length, Col_CDDCD, Row_i, Row_N, L_Offset)
                    Case 4 : TD_WriteCaoDo(Col_CDDHGD, Col_CDDHGC, Col_Length, Col_RongHGD, Col_RongHGC, Row_i, Row_N, L_Offset)
                    Case 5 : TD_WriteDDDK(Col_Length, Col_DoDoc, Col_DK, Col_LoaiCongHopTron, Row_i, Row_N, L_Offset, HeaderHeight)
                    Case 6 : TD_WriteChieuCaoHG(Col_Length, Col_RongHGD, Col_RongHGC, Row_i, Row_N, L_Offset)
                    Case 7 : TD_WriteLength(Row_i, Row_N, L_Offset, HeaderHeight)
                    Case 8 : TD_WriteLyTrinh(Row_i, Row_N, L_Offset, HeaderHeight)
                    Case 9 : TD_WrTenHG(Col_TenHGD, Col_TenHGC, Col_Length, Row_i, Row_N, L_Offset, HeaderHeight)
                    Case 10 : TD_WrLoaiHG(Col_LoaiHGDTracDoc, Col_LoaiHGCTracDoc, Col_Length, Row_i, Row_N, L_Offset, HeaderHeight)
                    Case 11 : TD_WrSLDC(Col_Length, Col_DotCong, Row_i, Row_N, L_Offset, HeaderHeight)
                End Select
            End If
        Next
        ' Profile lines are drawn after the table. The two lines chosen by TD_DrawDuongTK and
        ' TD_DrawDuongTN are optional; the manhole line, pipes, manholes and the last call always
        ' run.
        If TD_DrawDuongTK Then TD_DrawDuongTKTNTimHG(Col_Length, Col_CDTKD, Col_CDTKC, Col_RongHGD, Col_RongHGC, Row_i, Row_N, "ZENLATO_TD_Duong thiet ke")
        If TD_DrawDuongTN Then TD_DrawDuongTKTNTimHG(Col_Length, Col_CDTND, Col_CDTNC, Col_RongHGD, Col_RongHGC, Row_i, Row_N, "ZENLATO_TD_Duong tu nhien")
        TD_DrawDuongGiongTimHG(Col_Length, Col_CDDHGD, Col_CDDHGC, Col_RongHGD, Col_RongHGC, Row_i, Row_N)
        TD_DrawPipe(Col_Length, Col_DK, Col_CDDCD, Col_CDDCC, Col_BeDayCong, Col_RongHGD, Col_RongHGC, Row_i, Row_N)
        TD_DrawManhole(Col_Length, Col_CDTKD, Col_CDTKC, Col_CDDHGD, Col_CDDHGC, Col_RongHGD, Col_RongHGC, Row_i, Row_N)
        TD_CongBangDuong(Col_CDDCV1, Col_DKCV1, Col_CDDCV2, Col_DKCV2, Col_Length, Col_RongHGD, Col_RongHGC, Row_i, Row_N, Col_CDDCVHGC, Col_DKCVHGC, Col_CDDCRHGC, Col_DKCRHGC)
    End Sub

    ''' <summary>
    ''' Reads one cell of the grid by 0-based row and column index. Only an AutoCAD runtime
    ''' exception is turned into an empty string.
    ''' </summary>
    Private Function GetCellValue(ByVal row As Integer, ByVal column As Integer) As Object
        Try
            Return DatabaseExcel.Rows(row).Cells(column).Value
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Cancel writes the same "DRW" value as OK but neither calls WriteConfigTD nor draws, so
    ''' changed options are not saved.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        WriteVTDinWindowsVersion("DRW", False)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the sheet so the grid is filled while the dialog is open, then copies saved options
    ''' from the config file into the controls.
    ''' </summary>
    Private Sub Dlg_VeTracDoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            DatabaseExcel.DataSource = GetExcelData.LoadDataActiveSheet()
            ' With compatible rendering off, these controls draw their text with GDI TextRenderer
            ' instead of GDI+.
            Label1.UseCompatibleTextRendering = False
            Label2.UseCompatibleTextRendering = False
            Label3.UseCompatibleTextRendering = False
            Label4.UseCompatibleTextRendering = False
            Label5.UseCompatibleTextRendering = False
            Label6.UseCompatibleTextRendering = False
            Label7.UseCompatibleTextRendering = False
            Label8.UseCompatibleTextRendering = False
            Label9.UseCompatibleTextRendering = False
            Label11.UseCompatibleTextRendering = False
            cbTD_Layout.UseCompatibleTextRendering = False
            rtnMssCoDinh.UseCompatibleTextRendering = False
            rtnMssThayDoi.UseCompatibleTextRendering = False
            RtnVeDoanCong.UseCompatibleTextRendering = False
            RtnVeTatCa.UseCompatibleTextRendering = False
            OK_Button.UseCompatibleTextRendering = False
            Cancel_Button.UseCompatibleTextRendering = False
            ' A missing config file is created first so the reader below always has a file to
            ' open.
            If Not System.IO.File.Exists(ConfigFile) Then
                CreateXML()
            End If
            Dim thisFile As New XmlTextReader(ConfigFile)
            ' With no resolver, external DTDs and entities referenced by the file are not fetched.
            thisFile.XmlResolver = Nothing
            While thisFile.Read
                If (thisFile.NodeType = XmlNodeType.Element) Then
                    ' Under Option Compare Text, element names match regardless of case.
                    If (thisFile.Name = "TD_Draw") Then
                        ' ReadInnerXml returns text that VB converts implicitly to the property's
                        ' type, such as "True" to Boolean or "12" to Decimal. Text that does not
                        ' convert throws InvalidCastException, which this Catch does not take.
                        RtnVeTatCa.Checked = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_Start") Then
                        tbStart.Value = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_End") Then
                        tbEnd.Value = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_Item") Then
                        tbSoLuongCong.Value = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_TLD") Then
                        tbTLD.Value = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_TLN") Then
                        tbTLN.Value = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_Precision") Then
                        cbbPrecision.Text = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_LengthPrecision") Then
                        cbbLengthPrecision.Text = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_MSSChange") Then
                        rtnMssThayDoi.Checked = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_BMSS") Then
                        ' The stored text is converted to an Integer index into the cbbBeMatMSS
                        ' items.
                        cbbBeMatMSS.SelectedIndex = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_MSSFixed") Then
                        tbMssCoDinh.Value = thisFile.ReadInnerXml.ToString
                    End If
                    If (thisFile.Name = "TD_Layout") Then
                        cbTD_Layout.Checked = thisFile.ReadInnerXml.ToString
                    End If
                End If
            End While
            thisFile.Close()
            ' When ReadWindowsVersion returns False, the form locks the options: range drawing
            ' only, fixed MSS, one precision choice each, and no layout.
            TrialVersion = Not Ulti.ReadWindowsVersion
            If TrialVersion Then
                RtnVeTatCa.Enabled = False
                rtnMssThayDoi.Enabled = False
                cbbPrecision.Items.Clear()
                cbbPrecision.Items.Add("0.00")
                cbbPrecision.SelectedIndex = 0
                cbbLengthPrecision.Items.Clear()
                cbbLengthPrecision.Items.Add("0.0")
                cbbLengthPrecision.SelectedIndex = 0
                ' This caps the last row that can be chosen at 15.
                tbEnd.Maximum = 15
                rtnMssCoDinh.Checked = True
                RtnVeDoanCong.Checked = True
                cbTD_Layout.Checked = False
                cbTD_Layout.Enabled = False
            End If
            ' Whatever the config held, exactly one option of each radio pair ends checked, and
            ' the CheckedChanged handlers then set the enabled controls.
            If RtnVeTatCa.Checked = True Then
                RtnVeDoanCong.Checked = False
            Else
                RtnVeDoanCong.Checked = True
            End If
            If rtnMssThayDoi.Checked = True Then
                rtnMssCoDinh.Checked = False
            Else
                rtnMssCoDinh.Checked = True
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Private Sub RtnVeDoanCong_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RtnVeDoanCong.CheckedChanged
        Try
            ' Both draw-mode handlers read RtnVeDoanCong, so Start and End are enabled only in
            ' range mode, whichever button raised the event.
            tbEnd.Enabled = RtnVeDoanCong.Checked
            tbStart.Enabled = RtnVeDoanCong.Checked
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Private Sub RtnVeTatCa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RtnVeTatCa.CheckedChanged
        Try
            tbEnd.Enabled = RtnVeDoanCong.Checked
            tbStart.Enabled = RtnVeDoanCong.Checked
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Private Sub rtnMssThayDoi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtnMssThayDoi.CheckedChanged
        Try
            ' Both MSS handlers apply the same rule: cbbBeMatMSS follows the changing option and
            ' tbMssCoDinh follows the fixed one.
            cbbBeMatMSS.Enabled = rtnMssThayDoi.Checked
            tbMssCoDinh.Enabled = rtnMssCoDinh.Checked
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Private Sub rtnMssCoDinh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtnMssCoDinh.CheckedChanged
        Try
            cbbBeMatMSS.Enabled = rtnMssThayDoi.Checked
            tbMssCoDinh.Enabled = rtnMssCoDinh.Checked
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

End Class
