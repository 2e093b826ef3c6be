' Drives the plan-view drainage drawing dialog. On load it fills the controls from an XML config
' file and applies trial-mode limits. On OK it saves the controls back to that file, binds the
' active sheet to the DatabaseExcel grid and draws. VeBinhDo walks the grid rows, splits them into
' runs where each pipe's downstream manhole name matches the next row's upstream name, and passes
' each run's first and last row index to four drawing steps: pipes, manholes, D-L-i labels and
' elevation blocks. Those steps share the grid and the BD_ settings and Col_ column indexes held
' outside this class. Option Compare Text makes every string = and <> here case-insensitive,
' including the XML element names and the manhole names compared.
Option Compare Text
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Xml
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Public Class Dlg_BDVeBinhDo
    ''' <summary>
    ''' Runs the whole draw: the config file is written first, then the sheet is loaded, and
    ''' VeBinhDo reads its settings through BD_GetDataXML rather than from these controls. Only
    ''' AutoCAD runtime exceptions are caught. On both the normal and the caught path the DRW state
    ''' is written as False and the dialog closes with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'Ghi config
        Try
            WriteConfigBD()
            '-----------Tai Data tu Excel Sheet
            Application.SetSystemVariable("MODEMACRO", "Tải dữ liệu từ Excel ...")
            ' LoadDataActiveSheet's result is bound to the grid. Nothing means no data, so drawing
            ' is skipped and error 201 is shown.
            DatabaseExcel.DataSource = LoadDataActiveSheet()
            '-----------Nếu load data thành công thì Vẽ bình đồ
            If (Not DatabaseExcel.DataSource Is Nothing) Then
                VeBinhDo()
                DatabaseExcel.DataSource = Nothing  ' Thêm dòng này để Clear data sau khi pick
                BD_ReleaseVar()
            Else
                MsgBox("Error 201: Không tải được dữ liệu ", MsgBoxStyle.Information)
            End If
            '-------------Thay doi trang thai nut lenh
            Call WriteVTDinWindowsVersion("DRW", False)
            'OK status - OK is set and user presses ok button, closing dialog
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Call WriteVTDinWindowsVersion("DRW", False)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End Try
       
    End Sub
    ''' <summary>
    ''' Cancel saves no settings and draws nothing; it only resets the DRW state before closing.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        'Cancel status
        Call WriteVTDinWindowsVersion("DRW", False)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' The short-length checkbox is usable only while D-L-i labelling is selected. The length box
    ''' follows the checkbox's Checked state here, while rtnDL_CheckedChanged, which fires on the
    ''' same switch, sets it from the checkbox's Enabled state instead. Label1 is greyed whenever
    ''' the length box is disabled.
    ''' </summary>
    Private Sub rtnDLi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtnDLi.CheckedChanged
        cbDLShortLength.Enabled = rtnDLi.Checked
        tbDLi_Length.Enabled = cbDLShortLength.Checked
        If tbDLi_Length.Enabled = False Then
            Label1.ForeColor = Color.Gray
        Else
            Label1.ForeColor = Color.Black
        End If
    End Sub
    
    ''' <summary>
    ''' RtnVeTatCa_CheckedChanged sets the same state, so the start and end row boxes are enabled
    ''' exactly when segment drawing is chosen, whichever of the two events fires.
    ''' </summary>
    Private Sub RtnVeDoanCong_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RtnVeDoanCong.CheckedChanged
        tbStart.Enabled = RtnVeDoanCong.Checked
        tbEnd.Enabled = RtnVeDoanCong.Checked
    End Sub

    Private Sub Dlg_BDVeBinhDo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.UseCompatibleTextRendering = False
        Label2.UseCompatibleTextRendering = False
        Label3.UseCompatibleTextRendering = False
        Label4.UseCompatibleTextRendering = False
        Label5.UseCompatibleTextRendering = False
        Label9.UseCompatibleTextRendering = False
        Label6.UseCompatibleTextRendering = False

        RtnVeTatCa.UseCompatibleTextRendering = False
        RtnVeDoanCong.UseCompatibleTextRendering = False
        rtnDL.UseCompatibleTextRendering = False
        rtnDLi.UseCompatibleTextRendering = False
        rtnRotate.UseCompatibleTextRendering = False
        rtnFixed0.UseCompatibleTextRendering = False
        cbDLShortLength.UseCompatibleTextRendering = False
        
        OK_Button.UseCompatibleTextRendering = False
        Cancel_Button.UseCompatibleTextRendering = False
        
        ' From here on any failing line is skipped, so a missing or unconvertible value leaves
        ' that control at its designer default. A missing config file is fetched through
        ' DownloadConfigFile before reading.
        On Error Resume Next
        If Not File.Exists(ConfigFile) Then
            DownloadConfigFile()
        End If

        ' With XmlResolver set to Nothing, no external DTD or entity is fetched while the file is
        ' read.
        Dim configReader As XmlReader = New XmlTextReader(ConfigFile) With {.XmlResolver = Nothing}
        Do While (configReader.Read())
            Select Case configReader.NodeType
                Case XmlNodeType.Element
                    ' Each value is read as text and converted implicitly to the control's type,
                    ' so booleans must be stored as True or False, which is the form WriteConfigBD
                    ' writes.
                    If configReader.Name = "BD_TextHeight" Then
                        NudBD_TextHeight.Value = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_WidthFactor" Then
                        NudBD_WidthFactor.Value = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_Precision" Then
                        cbbPrecision.Text = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_LengthPrecision" Then
                        cbbLengthPrecision.Text = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_Draw" Then
                        RtnVeTatCa.Checked = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_Start" Then
                        tbStart.Text = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_End" Then
                        tbEnd.Text = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_Rotate" Then
                        rtnRotate.Checked = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_GocQuayCDHG" Then
                        nmGocQuayCDHG.Value = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_DLi" Then
                        rtnDLi.Checked = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_DLShortLength" Then
                        cbDLShortLength.Checked = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_DLi_Length" Then
                        tbDLi_Length.Text = configReader.ReadInnerXml.ToString
                    End If
                    If configReader.Name = "BD_LoaiCong" Then
                        CbBD_LoaiCong.Checked = configReader.ReadInnerXml.ToString
                    End If
            End Select
        Loop

        configReader.Close()

        ' Each radio pair is then set explicitly from its one saved flag so that exactly one
        ' button of the pair is on. Setting Checked fires the handlers that enable or grey the
        ' dependent controls.
        nmGocQuayCDHG.Enabled = rtnFixed0.Checked
        If RtnVeTatCa.Checked = True Then
            RtnVeDoanCong.Checked = False
        Else
            RtnVeDoanCong.Checked = True
        End If
        If rtnRotate.Checked = True Then
            rtnFixed0.Checked = False
        Else
            rtnFixed0.Checked = True
        End If
        If rtnDLi.Checked = True Then
            rtnDL.Checked = False
        Else
            rtnDL.Checked = True
        End If
        '--check free - trial
        TrialVersion = Not ReadWindowsVersion()
        ' Trial mode locks the dialog to segment drawing with plain D-L labels, a fixed block
        ' angle, two-decimal elevations, one-decimal lengths and an end row capped at 15.
        If TrialVersion = True Then
            RtnVeTatCa.Enabled = False
            cbDLShortLength.Enabled = False
            
            rtnFixed0.Checked = True
            rtnRotate.Enabled = False
            rtnDLi.Enabled = False

            cbbPrecision.Items.Clear()
            cbbPrecision.Items.Add("0.00")
            cbbPrecision.SelectedIndex = 0

            cbbLengthPrecision.Items.Clear()
            cbbLengthPrecision.Items.Add("0.0")
            cbbLengthPrecision.SelectedIndex = 0

            tbEnd.Maximum = 15
            rtnDL.Checked = True
            cbDLShortLength.Checked = False
            RtnVeDoanCong.Checked = True
        End If
        '----- END 
    End Sub

    ''' <summary>
    ''' Writes every dialog setting into the matching child of the config root, creating the file
    ''' with CreateXML when it is absent. Under On Error Resume Next a missing node makes only that
    ''' one assignment fail, and the remaining settings are still written and saved. Booleans and
    ''' numbers are stored through implicit string conversion, e.g. a checked box as True, which the
    ''' Load handler converts back.
    ''' </summary>
    Private Sub WriteConfigBD()
        On Error Resume Next
        If Not File.Exists(ConfigFile) Then
            CreateXML()
        End If

        Dim configDocument As XmlDocument = New XmlDocument
        configDocument.XmlResolver = Nothing
        configDocument.Load(ConfigFile)

        configDocument.DocumentElement.SelectSingleNode("BD_TextHeight").InnerText = NudBD_TextHeight.Value
        configDocument.DocumentElement.SelectSingleNode("BD_WidthFactor").InnerText = NudBD_WidthFactor.Value
        configDocument.DocumentElement.SelectSingleNode("BD_Precision").InnerText = cbbPrecision.Text
        configDocument.DocumentElement.SelectSingleNode("BD_LengthPrecision").InnerText = cbbLengthPrecision.Text
        configDocument.DocumentElement.SelectSingleNode("BD_Draw").InnerText = RtnVeTatCa.Checked
        ' The row numbers are saved from Value here but restored through Text on load.
        configDocument.DocumentElement.SelectSingleNode("BD_Start").InnerText = tbStart.Value
        configDocument.DocumentElement.SelectSingleNode("BD_End").InnerText = tbEnd.Value
        configDocument.DocumentElement.SelectSingleNode("BD_Rotate").InnerText = rtnRotate.Checked
        configDocument.DocumentElement.SelectSingleNode("BD_GocQuayCDHG").InnerText = nmGocQuayCDHG.Value
        configDocument.DocumentElement.SelectSingleNode("BD_DLi").InnerText = rtnDLi.Checked
        configDocument.DocumentElement.SelectSingleNode("BD_DLShortLength").InnerText = cbDLShortLength.Checked
        configDocument.DocumentElement.SelectSingleNode("BD_DLi_Length").InnerText = tbDLi_Length.Text
        configDocument.DocumentElement.SelectSingleNode("BD_LoaiCong").InnerText = CbBD_LoaiCong.Checked

        configDocument.Save(ConfigFile)
    End Sub

    Private Sub RtnVeTatCa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RtnVeTatCa.CheckedChanged
        tbStart.Enabled = RtnVeDoanCong.Checked
        tbEnd.Enabled = RtnVeDoanCong.Checked
    End Sub

    ''' <summary>
    ''' This handler sets the length box from the checkbox's Enabled state rather than its Checked
    ''' state. Choosing plain D-L labels therefore disables both the checkbox and the length box and
    ''' greys Label1.
    ''' </summary>
    Private Sub rtnDL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtnDL.CheckedChanged
        cbDLShortLength.Enabled = rtnDLi.Checked
        tbDLi_Length.Enabled = cbDLShortLength.Enabled
        If rtnDLi.Checked = False Then
            Label1.ForeColor = Color.Gray
        Else
            Label1.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Label1 is greyed exactly when the length box is disabled by unchecking the short-length
    ''' option.
    ''' </summary>
    Private Sub cbDLShortLength_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDLShortLength.CheckedChanged
        tbDLi_Length.Enabled = cbDLShortLength.Checked
        If cbDLShortLength.Checked = False Then
            Label1.ForeColor = Color.Gray
        Else
            Label1.ForeColor = Color.Black
        End If
    End Sub

    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim formAbout As New Dlg_About
        formAbout.ShowDialog()
        formAbout = Nothing
    End Sub
   
    ''' <summary>
    ''' Reads one cell of the bound grid by zero-based row and column index; the callers' Col_
    ''' values pick the column. A row index past the grid's last row throws.
    ''' </summary>
    Private Function GetCellValue(ByVal row As Integer, ByVal column As Integer) As Object
        GetCellValue = Me.DatabaseExcel.Rows(row).Cells(column).Value
    End Function
    ''' <summary>
    ''' Draws the plan for the selected rows. System variables are set first, and the Finally block
    ''' puts back the saved OSMODE and CMDECHO and resets the status text.
    ''' </summary>
    Private Sub VeBinhDo()
        ' OSMODE and CMDECHO are saved so that the user's own values can be restored after
        ' drawing.
        Dim OSM As Object = Application.GetSystemVariable("OSMODE")
        Dim acCmdEcho As Object = Application.GetSystemVariable("CMDECHO")
        ' OSMODE 0 turns object snap off so that inserted points land exactly on the sheet
        ' coordinates. CMDECHO 0 hides command echo.
        Application.SetSystemVariable("OSMODE", 0)
        Application.SetSystemVariable("CMDECHO", 0)
        Application.SetSystemVariable("REGENMODE", 0)
        Application.SetSystemVariable("INSUNITS", 6)
        Application.SetSystemVariable("LUNITS", 2)
        ' An AutoCAD runtime exception that reaches this Try stops the remaining runs without a
        ' message; the Finally block still runs.
        Try
            ' BD_GetDataXML runs before any BD_ setting is used below.
            BD_GetDataXML()
            ' Bat dau ve binh do
            Dim nRow As Long    'So hang can lam viec
            Dim oneTH As String
            Dim twoTH As String

            Dim BD_ChuNhatText As String    'Ten layer binhdo
            Dim stt As Integer
            Dim iRow_i As Integer
            Dim iRow_N As Integer
            Dim i As Integer
            Dim n As Integer

            Application.SetSystemVariable("MODEMACRO", "Vẽ bình đồ ...")
            twoTH = ""
            '---------check free - trial
            TrialVersion = Not ReadWindowsVersion()
            ' The trial limits are applied again here, on the values read through BD_GetDataXML,
            ' so they hold whatever the config file contains. BD_EndRow 15 stops drawing at row
            ' index 14, or at the sheet's last row when it has fewer.
            If TrialVersion = True Then
                BD_Precision = "0.00"
                BD_LengthPrecision = "0.0"
                BD_DrawAll = False
                BD_EndRow = 15
                BD_DLi = False
            End If
            '----- END 
            V1_LayerStyle() 'Khoi tao cac layer cho BD

            ' Drawing all uses rows 0 to RowCount - 1. Segment mode converts the one-based start
            ' and end rows, so start 3 and end 10 give indexes 2 to 9, and the end is then clamped
            ' to the grid's last row.
            If (BD_DrawAll = True) Then
                iRow_N = 0
                nRow = DatabaseExcel.RowCount() - 1
            Else
                iRow_N = BD_StartRow - 1
                nRow = BD_EndRow - 1
            End If
            If nRow > DatabaseExcel.RowCount() - 1 Then nRow = DatabaseExcel.RowCount() - 1
            ' iRow_i holds the index of the last row already drawn, so the first run starts at
            ' iRow_N.
            iRow_i = iRow_N - 1
            ' A run continues while a row's downstream name equals the next row's upstream name.
            ' When they differ, rows iRow_i + 1 to stt are drawn as one run. On the last row twoTH
            ' keeps the value read one step earlier, which is that row's own upstream name, so the
            ' last run closes unless that row's two names are equal. Example: rows A-B, B-C, D-C
            ' give runs 0-1 and 2-2.
            For stt = iRow_N To nRow
                n = stt + 1
                If stt < nRow Then twoTH = CStr(GetCellValue(n, Col_TenHGD))
                oneTH = CStr(GetCellValue(stt, Col_TenHGC))
                If twoTH <> oneTH Then
                    i = iRow_i + 1
                    iRow_N = stt

                    n = iRow_N - i + 1
                    iRow_i = iRow_N
                    '  1. Ve cong
                    BD_MB_Cong(i, iRow_N)
                    '  2. Ve hoa ga
                    BD_MB_Hoga(i, iRow_N)
                    '  3. Ve block DLi
                    BD_MB_BlockDLI(i, iRow_N)
                    '  4. Ve block Cao do hoga
                    BD_MB_BlockCDHG(i, iRow_N)
                End If
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        Finally
            ' REGENMODE is set back to 1 rather than to a saved value; INSUNITS and LUNITS keep
            ' the values set above.
            Application.SetSystemVariable("REGENMODE", 1)
            Application.SetSystemVariable("OSMODE", OSM)
            Application.SetSystemVariable("CMDECHO", acCmdEcho)
            Application.SetSystemVariable("MODEMACRO", "Thoát nước ZENLATO - https://drainage.example")
        End Try
    End Sub
    ''' <summary>
    ''' Draws each pipe of the run as one mline on the pipe layer, from the upstream to the
    ''' downstream coordinates, with its width taken from the size cell.
    ''' </summary>
    Private Sub BD_MB_Cong(ByVal Row_i As Integer, ByVal Row_N As Integer)
        '1. Dung mline veda_MB_Cong
        Try
            Dim i As Integer
            Dim values As String
            Dim sizeParts() As String
            Dim CongHop_Rong As Double 'Kich thuoc rong mien
            Dim CongHop_Nhieu As Integer    'So luong mien - Dung voi cong hop
            Dim Point_ud As Point3d
            Dim Point_uc As Point3d
            For i = Row_i To Row_N
                values = GetCellValue(i, Col_KichThuocCongHop)
                ' A numeric size means a round pipe, whose mline width is diameter/1000 plus twice
                ' the wall thickness: D500 with wall 0.05 gives 0.6. Text sizes are split on
                ' "x" or "X".
                If Not IsNumeric(values) Then
                    sizeParts = values.Split("x"c, "X"c)
                    ' Three or more parts mean a multi-cell box: the first part is the cell count
                    ' and the second-to-last is the cell width. For example, 2x2000x1500 with a
                    ' wall of 0.2 gives 2*2000/1000 + 0.4 = 4.4.
                    If sizeParts.Count > 2 Then
                        CongHop_Nhieu = CInt(sizeParts(0))
                        CongHop_Rong = CDbl(sizeParts(sizeParts.Count - 2))
                        Point_ud = New Point3d(GetCellValue(i, Col_XHGD), GetCellValue(i, Col_YHGD), 0)
                        Point_uc = New Point3d(GetCellValue(i, Col_XHGC), GetCellValue(i, Col_YHGC), 0)

                        AddMline(Point_ud, Point_uc, CDbl((CongHop_Nhieu * CongHop_Rong / 1000) + (GetCellValue(i, Col_BeDayCong) * 2)), "ZENLATO_MB_Cong thoat nuoc")
                    Else
                        ' With two parts the first is the width. A non-numeric size with no "x"
                        ' (an empty cell) has no second-to-last part and raises an exception that
                        ' this Catch does not handle.
                        CongHop_Rong = CDbl(sizeParts(sizeParts.Count - 2))
                        Point_ud = New Point3d(GetCellValue(i, Col_XHGD), GetCellValue(i, Col_YHGD), 0)
                        Point_uc = New Point3d(GetCellValue(i, Col_XHGC), GetCellValue(i, Col_YHGC), 0)
                        AddMline(Point_ud, Point_uc, CDbl((CongHop_Rong / 1000) + (GetCellValue(i, Col_BeDayCong) * 2)), "ZENLATO_MB_Cong thoat nuoc")
                    End If

                Else
                    'D500

                    Point_ud = New Point3d(GetCellValue(i, Col_XHGD), GetCellValue(i, Col_YHGD), 0)
                    Point_uc = New Point3d(GetCellValue(i, Col_XHGC), GetCellValue(i, Col_YHGC), 0)
                    AddMline(Point_ud, Point_uc, CDbl(GetCellValue(i, Col_DK) / 1000 + GetCellValue(i, Col_BeDayCong) * 2), "ZENLATO_MB_Cong thoat nuoc")
                End If
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pauses in 10 ms steps while pumping window messages, so the interface and the progress meter
    ''' keep repainting. The loop runs seconds01 + 1 times, so wait(1) lasts about 20 ms.
    ''' </summary>
    Private Sub wait(ByVal seconds01 As Integer)
        For i As Integer = 0 To seconds01 * 1
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Makes sure the block folder exists and downloads each listed block drawing that is missing
    ''' from it; drawings already present are left as they are. The meter limit is the list's 13
    ''' names and the meter advances once per download, so it only fills when all of them were
    ''' missing.
    ''' </summary>
    Private Sub CheckBlock()
        Try
            If Not Directory.Exists(PatchIns) Then
                Directory.CreateDirectory(PatchIns)
            End If
            Dim exists As Boolean = False
            Dim arrfile() As String = New String() {"a", "b", "c", "d", "e", "f", "g", "h", "ZENLATO_BD_Arrow", "ZENLATO_BD_M", "ZENLATO_BD_P", "ZENLATO_TD_PType1", "ZENLATO_TD_PType2"}
            Dim blockList As List(Of String) = New List(Of String)(arrfile)
            Dim blockPath As String
            Dim patch As String
            Dim source_file As String
            Dim pm As Autodesk.AutoCAD.Runtime.ProgressMeter = New Autodesk.AutoCAD.Runtime.ProgressMeter()
            pm.SetLimit(blockList.Count)


            For Each key As String In blockList
                blockPath = PatchIns & "\" & key & ".dwg"
                If Not File.Exists(blockPath) Then
                    ' Start is called for each missing file, inside the loop.
                    pm.Start("Download Block ZENLATO")
                    source_file = "http://blocks.example/dwg/" & key & ".dwg"
                    DownloadFile(source_file, blockPath)
                    System.Threading.Thread.Sleep(1)
                    pm.MeterProgress()
                    System.Windows.Forms.Application.DoEvents()
                    wait(1)
                End If
            Next
            pm.Stop()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Inserts a manhole block at the run's first upstream point and at each downstream point, each
    ''' turned to the angle of its pipe. The block file and name come from the second character of
    ''' the type cell, so a type cell Xb loads b.dwg from the block folder, matching the
    ''' single-letter names in CheckBlock's list.
    ''' </summary>
    Private Sub BD_MB_Hoga(ByVal Row_i As Integer, ByVal Row_N As Integer)
        Try
            Dim LoaiHG As String = Mid(GetCellValue(Row_i, Col_LoaiHGD), 2, 1)
            Dim blockPath As String = PatchIns & "\" & LoaiHG & ".dwg"
            Dim Start_Point As New Point3d(GetCellValue(Row_i, Col_XHGD), GetCellValue(Row_i, Col_YHGD), 0)
            Dim End_Point As New Point3d(GetCellValue(Row_i, Col_XHGC), GetCellValue(Row_i, Col_YHGC), 0)
            Dim rotate As Double = CDbl(GetAngle2Pt(Pnt3dToPnt2d(Start_Point), Pnt3dToPnt2d(End_Point)))

            AddBlockRotation(blockPath, LoaiHG, Start_Point, 1, rotate, "ZENLATO_MB_Ho ga")  'chen HGD

            Dim i As Integer
            For i = Row_i To Row_N - 1
                ' A row whose Col_STTCongVao value is 2 or more gets no downstream manhole block.
                If Convert.ToInt32(GetCellValue(i, Col_STTCongVao)) < 2 Then
                    LoaiHG = Mid(GetCellValue(i, Col_LoaiHGC), 2, 1)
                    blockPath = PatchIns & "\" & LoaiHG & ".dwg"
                    Start_Point = New Point3d(GetCellValue(i, Col_XHGD), GetCellValue(i, Col_YHGD), 0)
                    End_Point = New Point3d(GetCellValue(i, Col_XHGC), GetCellValue(i, Col_YHGC), 0)
                    Dim End_Point_Next As New Point3d(GetCellValue(i + 1, Col_XHGC), GetCellValue(i + 1, Col_YHGC), 0)
                    rotate = CDbl(GetAngle2Pt(Pnt3dToPnt2d(Start_Point), Pnt3dToPnt2d(End_Point)))
                    AddBlockRotation(blockPath, LoaiHG, End_Point, 1, rotate, "ZENLATO_MB_Ho ga")
                End If
            Next
            ' The run's last row is handled after the loop with the same rule, because the loop
            ' stops one row short.
            If Convert.ToInt32(GetCellValue(Row_N, Col_STTCongVao)) < 2 Then
                LoaiHG = Mid(GetCellValue(Row_N, Col_LoaiHGC), 2, 1)
                blockPath = PatchIns & "\" & LoaiHG & ".dwg"
                Start_Point = New Point3d(GetCellValue(Row_N, Col_XHGD), GetCellValue(Row_N, Col_YHGD), 0)
                End_Point = New Point3d(GetCellValue(Row_N, Col_XHGC), GetCellValue(Row_N, Col_YHGC), 0)
                rotate = CDbl(GetAngle2Pt(Pnt3dToPnt2d(Start_Point), Pnt3dToPnt2d(End_Point)))
                AddBlockRotation(blockPath, LoaiHG, End_Point, 1, rotate, "ZENLATO_MB_Ho ga")

            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try

    End Sub


    ''' <summary>
    ''' For each pipe of the run, inserts a flow arrow and an attributed D-L-i label block near the
    ''' pipe's midpoint on opposite sides of the pipe, both offset perpendicular to it.
    ''' </summary>
    Private Sub BD_MB_BlockDLI(ByVal Row_i As Integer, ByVal Row_N As Integer)
        Try
            Dim Dk As Double, DoDoc As Double
            Dim ChieuDaiHoa As Double
            Dim D_i_L As String = ""
            Dim BlNameP As String
            Dim BlNameM As String
            Dim pathP As String
            Dim pathM As String
            Dim point_ud As Point3d
            Dim point_uc As Point3d
            Dim DiaChiHGD As String
            Dim DiaChiHGC As String
            Dim BeDayCong As Double
            Dim BlPoint_ud As Point3d
            Dim BlPoint_uc As Point3d
            Dim i As Integer

            Dim CheckKetHop As Boolean
            Dim KichThuocCongHop As String
            Dim LoaiCongHopTron As String
            Dim Rotate As Double
            Dim chiase As Double
            Dim DotCong As String

            Dim arrCong As Integer
            Dim arrDotCong() As String
            Dim co10_30 As Boolean

            For i = Row_i To Row_N
                KichThuocCongHop = CStr(GetCellValue(i, Col_KichThuocCongHop))
                LoaiCongHopTron = CStr(GetCellValue(i, Col_LoaiCongHopTron))
                ' Any type other than "0" marks a box or combined section, whose label uses the
                ' size text instead of D and the diameter. The variable is then reused below for
                ' the stage text.
                If LoaiCongHopTron <> "0" Then CheckKetHop = True Else CheckKetHop = False
                Dk = CDbl(GetCellValue(i, Col_DK))
                ChieuDaiHoa = CDbl(GetCellValue(i, Col_Length))
                DoDoc = CDbl(GetCellValue(i, Col_DoDoc))
                DiaChiHGD = CStr(GetCellValue(i, Col_TenHGD))
                DiaChiHGC = CStr(GetCellValue(i, Col_TenHGC))
                BeDayCong = CDbl(GetCellValue(i, Col_BeDayCong))

                DotCong = GetCellValue(i, Col_DotCong)
                arrDotCong = DotCong.Split("-")
                ' With BD_LoaiCong on, a stage cell containing a dash gives the fixed text H10-H30
                ' and any other cell gives its last three characters, e.g. AH30 gives H30. With
                ' BD_LoaiCong off the label gets None.
                If BD_LoaiCong = True Then
                    If arrDotCong.Count > 1 Then
                        LoaiCongHopTron = "H10-H30"
                    Else
                        LoaiCongHopTron = Microsoft.VisualBasic.Right(DotCong, 3)
                    End If
                Else
                    LoaiCongHopTron = "None"
                End If


                BlNameP = "ZENLATO_BD_P"
                BlNameM = "ZENLATO_BD_Arrow"
                pathP = PatchIns & "\" & BlNameP & ".dwg"
                pathM = PatchIns & "\" & BlNameM & ".dwg"

                BlPoint_ud = New Point3d(GetCellValue(i, Col_XHGD), GetCellValue(i, Col_YHGD), 0)
                BlPoint_uc = New Point3d(GetCellValue(i, Col_XHGC), GetCellValue(i, Col_YHGC), 0)
                Rotate = CDbl(GetAngle2Pt(Pnt3dToPnt2d(BlPoint_ud), Pnt3dToPnt2d(BlPoint_uc)))

                ' The offset clears half the outer pipe and leaves a gap: diameter 600, wall 0.06
                ' and text height 2 give 0.3 + 0.06 + 1.4 = 1.76.
                chiase = Dk / 1000 / 2 + BeDayCong + BD_Text_Height * 0.7
                Dim point_P As Point3d
                ' (Sin, -Cos) of the pipe angle points to the right of the flow. For a pipe along
                ' +X with midpoint (10,0) and offset 1.76, the unrotated layout puts the arrow at
                ' (10,-1.76) and the label at (10,2.76). Rotate mode swaps the sides, with the
                ' label below and the arrow above.
                If BD_Rotate = True Then
                    point_P = New Point3d((BlPoint_ud.X + BlPoint_uc.X) / 2 + chiase * Math.Sin(Rotate), (BlPoint_ud.Y + BlPoint_uc.Y) / 2 - (chiase + BD_Text_Height / 2) * Math.Cos(Rotate), 0) 'Them chan block
                    point_uc = New Point3d((BlPoint_ud.X + BlPoint_uc.X) / 2 - (chiase + BD_Text_Height / 2) * Math.Sin(Rotate), (BlPoint_ud.Y + BlPoint_uc.Y) / 2 + chiase * Math.Cos(Rotate), 0) 'Them chan block
                Else
                    point_uc = New Point3d((BlPoint_ud.X + BlPoint_uc.X) / 2 + chiase * Math.Sin(Rotate), (BlPoint_ud.Y + BlPoint_uc.Y) / 2 - chiase * Math.Cos(Rotate), 0) 'Them chan block
                    point_P = New Point3d((BlPoint_ud.X + BlPoint_uc.X) / 2 - (chiase + BD_Text_Height / 2) * Math.Sin(Rotate), (BlPoint_ud.Y + BlPoint_uc.Y) / 2 + (chiase + BD_Text_Height / 2) * Math.Cos(Rotate), 0) 'Them chan block
                End If


                ' The arrow is inserted before the angle is adjusted, so it keeps the pipe's own
                ' direction; it is scaled by the text height.
                AddBlockRotation(pathM, BlNameM, point_uc, BD_Text_Height, Rotate, "ZENLATO_MB_Arrow") 'Them block muiten
                ' Without rotate mode the label angle is turned by half a turn in two bands: 5π/4
                ' becomes π/4, and 3π/4 becomes 7π/4.
                If BD_Rotate = False Then
                    If Rotate > Math.PI Then
                        Rotate = Rotate - Math.PI
                    ElseIf (Rotate < Math.PI And Rotate > Math.PI / 2) Then
                        Rotate = Rotate + Math.PI
                    End If
                End If
                D_i_L = BD_TextDLi(KichThuocCongHop, CheckKetHop, Dk, ChieuDaiHoa, DoDoc)

                InsertBlockATTDLi(point_P, pathP, BlNameP, BD_Text_Height, D_i_L, DiaChiHGD, DiaChiHGC, LoaiCongHopTron, Rotate, "ZENLATO_MB_D-L-i") 'Them block p
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' The D-L-i label text of one pipe row, by the BD_DLi, BD_ShortDLCheck/BD_ShortDLValue and
    ''' BD_LengthPrecision settings. Shared so that Dlg_BDUpdate writes the same label.
    ''' </summary>
    Friend Shared Function BD_TextDLi(ByVal KichThuocCongHop As String, ByVal CheckKetHop As Boolean, ByVal Dk As Double, ByVal ChieuDaiHoa As Double, ByVal DoDoc As Double) As String
        ' With diameter 600, length 25.346, slope 0.012 and length precision 0.0, a round pipe
        ' gives D600;L25.3;i0.01 and a box of size 2x2000x1500 gives 2x2000x1500;L25.3;i0.01. The
        ' slope part is dropped when BD_DLi is off, or when short labels are on and the length is
        ' below BD_ShortDLValue: length 3.2 against a limit of 5 gives D600;L3.2.
        If BD_DLi = True Then
            If BD_ShortDLCheck = True Then
                If ChieuDaiHoa < BD_ShortDLValue Then
                    If CheckKetHop = True Then
                        BD_TextDLi = KichThuocCongHop & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision)
                    Else
                        BD_TextDLi = "D" & Format(Dk, "0") & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision)
                    End If
                Else
                    If CheckKetHop = True Then
                        BD_TextDLi = KichThuocCongHop & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision) & ";i" & Format(DoDoc, "0.00")
                    Else
                        BD_TextDLi = "D" & Format(Dk, "0") & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision) & ";i" & Format(DoDoc, "0.00")
                    End If
                End If
            Else
                If CheckKetHop = True Then
                    BD_TextDLi = KichThuocCongHop & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision) & ";i" & Format(DoDoc, "0.00")
                Else
                    BD_TextDLi = "D" & Format(Dk, "0") & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision) & ";i" & Format(DoDoc, "0.00")
                End If
            End If
        Else
            If CheckKetHop = True Then
                BD_TextDLi = KichThuocCongHop & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision)
            Else
                BD_TextDLi = "D" & Format(Dk, "0") & ";L" & Format(ChieuDaiHoa, BD_LengthPrecision)
            End If
        End If
    End Function
    ''' <summary>
    ''' Inserts an elevation block for each manhole of the run with the same skip rule as
    ''' BD_MB_Hoga: the first row's upstream manhole, then each downstream one. Elevations are
    ''' rounded by formatting with BD_Precision and parsing the text back, so 12.3456 with 0.00
    ''' becomes 12.35.
    ''' </summary>
    Private Sub BD_MB_BlockCDHG(ByVal Row_i As Integer, ByVal Row_N As Integer)
        Try
            Dim BlNameM As String = "ZENLATO_BD_M"
            Dim pathM As String = PatchIns & "\" & BlNameM & ".dwg"
            Dim Point_ud As Point3d
            Dim Point_uc As Point3d
            Dim CDT As Double
            Dim CDD As Double
            Dim Rotate As Double
            Dim DiaChiHGD As String
            Dim DiaChiHGC As String
            Dim i As Integer
            DiaChiHGD = GetCellValue(Row_i, Col_TenHGD)
            CDT = CDbl(Format(GetCellValue(Row_i, Col_CDTKD), BD_Precision))
            CDD = CDbl(Format(GetCellValue(Row_i, Col_CDDHGD), BD_Precision))

            Point_ud = New Point3d(GetCellValue(Row_i, Col_XHGD), GetCellValue(Row_i, Col_YHGD), 0)
            Point_uc = New Point3d(GetCellValue(Row_i, Col_XHGC), GetCellValue(Row_i, Col_YHGC), 0)

            ' Without rotate mode every block uses the fixed angle BD_GocQuayCDHG given in
            ' degrees; with rotate mode the angle follows the pipe.
            If BD_Rotate = False Then
                Rotate = DegreeToRadian(BD_GocQuayCDHG)
            Else
                Rotate = CDbl(GetAngle2Pt(Pnt3dToPnt2d(Point_ud), Pnt3dToPnt2d(Point_uc)))
            End If
            InsertBlockATTCDHG(Point_ud, pathM, BlNameM, BD_Text_Height, CDT, CDD, DiaChiHGD, Rotate, "ZENLATO_MB_Cao do ho ga")

            For i = Row_i To Row_N - 1
                If GetCellValue(i, Col_STTCongVao) < 2 Then
                    DiaChiHGC = GetCellValue(i, Col_TenHGC)
                    CDT = CDbl(Format(GetCellValue(i, Col_CDTKC), BD_Precision))
                    CDD = CDbl(Format(GetCellValue(i, Col_CDDHGC), BD_Precision))
                    Point_ud = New Point3d(GetCellValue(i, Col_XHGC), GetCellValue(i, Col_YHGC), 0)
                    ' In rotate mode a downstream block turns toward the next row's downstream
                    ' point, not along its own pipe.
                    Point_uc = New Point3d(GetCellValue(i + 1, Col_XHGC), GetCellValue(i + 1, Col_YHGC), 0)

                    If BD_Rotate = False Then
                        Rotate = DegreeToRadian(BD_GocQuayCDHG)
                    Else
                        Rotate = CDbl(GetAngle2Pt(Pnt3dToPnt2d(Point_ud), Pnt3dToPnt2d(Point_uc)))
                    End If

                    InsertBlockATTCDHG(Point_ud, pathM, BlNameM, BD_Text_Height, CDT, CDD, DiaChiHGC, Rotate, "ZENLATO_MB_Cao do ho ga")

                End If
            Next
            If GetCellValue(Row_N, Col_STTCongVao) < 2 Then
                DiaChiHGC = GetCellValue(Row_N, Col_TenHGC)
                CDT = CDbl(Format(GetCellValue(Row_N, Col_CDTKC), BD_Precision))
                CDD = CDbl(Format(GetCellValue(Row_N, Col_CDDHGC), BD_Precision))
                Point_ud = New Point3d(GetCellValue(Row_N, Col_XHGC), GetCellValue(Row_N, Col_YHGC), 0)
                ' For the last row the direction runs from its downstream end back to its upstream
                ' end, opposite to its pipe.
                Point_uc = New Point3d(GetCellValue(Row_N, Col_XHGD), GetCellValue(Row_N, Col_YHGD), 0)

                If BD_Rotate = False Then
                    Rotate = DegreeToRadian(BD_GocQuayCDHG)
                Else
                    Rotate = CDbl(GetAngle2Pt(Pnt3dToPnt2d(Point_ud), Pnt3dToPnt2d(Point_uc)))
                End If

                InsertBlockATTCDHG(Point_ud, pathM, BlNameM, BD_Text_Height, CDT, CDD, DiaChiHGC, Rotate, "ZENLATO_MB_Cao do ho ga")
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub


    ''' <summary>
    ''' Loads the sheet and writes each row's upstream and downstream names to the command line,
    ''' stepping through run bookkeeping like VeBinhDo's without drawing. Here a run ends where a
    ''' row's own two names differ, and segment mode runs from BD_StartRow + 1 to BD_EndRow.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '------------Test
        Dim values As String
        Dim sizeParts() As String
        Dim i As Integer
        Dim n As Integer
        DatabaseExcel.DataSource = LoadDataActiveSheet()
        BD_GetDataXML()
        

        Dim nRow As Long    'So hang can lam viec
        Dim stt As Integer
        Dim iRow_i As Integer
        Dim iRow_N As Integer

        Dim TenHGD As String
        Dim TenHGC As String

        If BD_DrawAll = True Then
            iRow_N = 0
            nRow = DatabaseExcel.RowCount() - 1
        Else
            iRow_N = BD_StartRow + 1
            nRow = BD_EndRow
        End If

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        iRow_i = iRow_N - 1
        For stt = iRow_N To nRow
            TenHGD = GetCellValue(stt, Col_TenHGD)
            TenHGC = CStr(GetCellValue(stt, Col_TenHGC))
            ed.WriteMessage(TenHGD & "-" & TenHGC & vbCrLf)
            If TenHGD <> TenHGC Then
                i = iRow_i + 1
                iRow_N = stt
                n = iRow_N - i + 1
                iRow_i = iRow_N
            End If
        Next

    End Sub

    ''' <summary>
    ''' The fixed block angle is editable only while the fixed-angle option is selected.
    ''' </summary>
    Private Sub rtnFixed0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtnFixed0.CheckedChanged
        nmGocQuayCDHG.Enabled = rtnFixed0.Checked
    End Sub
    
    ''' <summary>
    ''' Keeps the start row from exceeding the end row by pulling it down to the end value; only a
    ''' change to the start is checked here.
    ''' </summary>
    Private Sub tbStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbStart.ValueChanged
        If tbStart.Value > tbEnd.Value Then
            tbStart.Value = tbEnd.Value
        End If
    End Sub
End Class
