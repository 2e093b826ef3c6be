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
    ''' Hiding before anything else keeps the dialog off screen while the profile is drawn in the
    ''' drawing window.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Me.Hide()
            ' Settings are saved before the sheet is read, so the chosen options persist even when
            ' loading fails.
            WriteConfigTD()
            acApp.SetSystemVariable("MODEMACRO", "Tải dữ liệu từ Excel ...")
            ' The sheet is read again rather than reusing the grid filled on load, so the drawing
            ' uses the sheet as it is when OK is pressed.
            DatabaseExcel.DataSource = GetExcelData.LoadDataActiveSheet()
            ' A DataSource of Nothing means the load failed, and the message reports this as a
            ' timeout.
            If DatabaseExcel.DataSource IsNot Nothing Then ' Kiểm tra nếu đã load dữ liệu thành công từ Excel
                acApp.SetSystemVariable("MODEMACRO", "Vẽ trắc dọc ...")
                'Thực hiện thuật toán vẽ Trắc dọc
                Call ChonDiemDatPickPoint()
                Call ZENLATO_VeTracDoc()
                ' Clearing the grid, the shared drawing state and the pick point means the next
                ' run starts fresh; a new Point3d is the origin.
                DatabaseExcel.DataSource = Nothing
                ZENLATO_TD.TD_ReleaseVar()
                Pick_Point = New Point3d
            Else
                MsgBox("Error 201: Không tải được dữ liệu do thời gian thực hiện lâu", MsgBoxStyle.Information)
            End If
            ' The "DRW" entry is written as False on every way out of the dialog: after drawing,
            ' after a failed load, on the caught exception and on Cancel.
            WriteVTDinWindowsVersion("DRW", False)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            WriteVTDinWindowsVersion("DRW", False)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End Try
    End Sub

    Private Function GetCellValue(ByVal row As Integer, ByVal column As Integer) As Object
        Try
            Return DatabaseExcel.Rows(row).Cells(column).Value
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return ""
        End Try

    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        WriteVTDinWindowsVersion("DRW", False)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dlg_VeTracDoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            DatabaseExcel.DataSource = GetExcelData.LoadDataActiveSheet()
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
            ' A default file is written first so the reader below always has something to open.
            If Not System.IO.File.Exists(ConfigFile) Then
                CreateXML()
            End If
            Dim thisFile As New XmlTextReader(ConfigFile)
            ' With no resolver, external entities and DTDs referenced by the file are not fetched.
            thisFile.XmlResolver = Nothing
            While thisFile.Read
                If (thisFile.NodeType = XmlNodeType.Element) Then
                    If (thisFile.Name = "TD_Draw") Then
                        ' Element text is converted implicitly, so "True" becomes a Boolean and
                        ' "15" becomes a Decimal. Assigning a number outside a NumericUpDown's
                        ' Minimum..Maximum raises an exception.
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
                        ' This setting is stored as an item index, not as item text, so it depends
                        ' on the order of the combo box items.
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
            ' The trial check runs after the file is read, so trial limits override any saved
            ' values.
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
                ' Setting Maximum below the current Value also lowers Value to 15. For example, a
                ' saved end of 40 becomes 15.
                tbEnd.Maximum = 15
                rtnMssCoDinh.Checked = True
                RtnVeDoanCong.Checked = True
                cbTD_Layout.Checked = False
                cbTD_Layout.Enabled = False
            End If
            ' Only TD_Draw is stored, so the range option is set as its opposite to leave exactly
            ' one choice checked.
            If RtnVeTatCa.Checked = True Then
                RtnVeDoanCong.Checked = False
            Else
                RtnVeDoanCong.Checked = True
            End If
            ' Only TD_MSSChange is stored, so the fixed option is set as its opposite.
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
            ' Both option handlers read RtnVeDoanCong, so whichever one fires gives the same
            ' result. Start and end can be edited only when a range is drawn.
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
            ' The combo box applies to the varying option and the numeric box to the fixed option.
            ' Each handler sets both controls so they stay consistent whichever button fires.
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
