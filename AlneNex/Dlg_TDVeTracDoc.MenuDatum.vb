' Saves the dialog's settings and draws a scale of whole-number levels next to Pick_Point.
' WriteConfigTD copies control values into named nodes of the XML file at ConfigFile. Each
' settings menu handler calls it, closes the dialog with OK, and only then sends an AutoCAD
' command. V2_DrawMSS reads rows Row_i to Row_N through GetCellValue and sets the shared fields
' Maximum and MSS. It then draws one cell per unit between those two levels.
Imports System.IO
Imports System.Xml
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

Partial Public Class Dlg_TDVeTracDoc
    Inherits System.Windows.Forms.Form

    '____________________________________________________________________ 
    '* VẼ TRẮC DỌC - VẼ MẶT CẮT ------------------------------------------
    '____________________________________________________________________ 
    Private Sub WriteConfigTD()
        ' Under On Error Resume Next, a missing node skips only its own assignment and the rest
        ' still run. Booleans are stored through implicit conversion, as "True" or "False".
        On Error Resume Next
        ' CreateXML runs first when the file is missing, so Load has a file to read.
        If File.Exists(ConfigFile) = False Then
            CreateXML()
        End If
        Dim xDoc As New XmlDocument
        xDoc.Load(ConfigFile)
        xDoc.DocumentElement.SelectSingleNode("TD_Draw").InnerText = RtnVeTatCa.Checked
        xDoc.DocumentElement.SelectSingleNode("TD_Start").InnerText = tbStart.Value
        xDoc.DocumentElement.SelectSingleNode("TD_End").InnerText = tbEnd.Value
        xDoc.DocumentElement.SelectSingleNode("TD_Item").InnerText = tbSoLuongCong.Value
        xDoc.DocumentElement.SelectSingleNode("TD_TLD").InnerText = tbTLD.Value
        xDoc.DocumentElement.SelectSingleNode("TD_TLN").InnerText = tbTLN.Value
        xDoc.DocumentElement.SelectSingleNode("TD_Precision").InnerText = cbbPrecision.Text
        xDoc.DocumentElement.SelectSingleNode("TD_LengthPrecision").InnerText = cbbLengthPrecision.Text
        xDoc.DocumentElement.SelectSingleNode("TD_MSSChange").InnerText = rtnMssThayDoi.Checked
        ' This stores the selected index, not the item text. It is -1 when nothing is selected.
        xDoc.DocumentElement.SelectSingleNode("TD_BMSS").InnerText = cbbBeMatMSS.SelectedIndex
        xDoc.DocumentElement.SelectSingleNode("TD_MSSFixed").InnerText = tbMssCoDinh.Value
        xDoc.DocumentElement.SelectSingleNode("TD_Layout").InnerText = cbTD_Layout.Checked
        xDoc.Save(ConfigFile)
    End Sub
    Private Sub CàiĐặtĐầuTrắcDọcToolStripMenuItem_Click(ByVal sender As System.Object,
                                              ByVal e As System.EventArgs) _
                                              Handles SettingDauTracDoc.Click
        ' Only AutoCAD runtime exceptions are caught here; any other exception from saving or
        ' closing propagates out of the handler.
        Try
            ' Settings are saved before Close, so the command sent afterwards reads the current
            ' values.
            WriteConfigTD()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            ACADSendCM("ZENLATO_SettingHeader")
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    Private Sub CàiĐặtCáchThểHiệnToolStripMenuItem_Click(ByVal sender As System.Object,
                                               ByVal e As System.EventArgs) _
                                               Handles SettingCachTheHien.Click
        Try
            WriteConfigTD()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            ACADSendCM("ZENLATO_SettingXref")
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    Private Sub About_Click(ByVal sender As System.Object,
                            ByVal e As System.EventArgs) _
                            Handles About.Click
        Try
            Dim DlgAbout As New Dlg_About
            DlgAbout.ShowDialog()
            DlgAbout = Nothing
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    Private Sub tbMssCoDinh_TextChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        tbMssCoDinh.Text = (Convert.ToDouble(tbMssCoDinh.Text)).ToString(cbbPrecision.Text)
    End Sub
    Private Sub cbbPrecision_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cbbPrecision.SelectedIndexChanged
        ' cbbPrecision.Text is used as a .NET numeric format string, so "0.00" turns 3.5 into
        ' "3.50". Text that is not a number raises an error that is skipped, and the box keeps its
        ' text.
        On Error Resume Next
        tbMssCoDinh.Text = (Convert.ToDouble(tbMssCoDinh.Text)).ToString(cbbPrecision.Text)
    End Sub
    Private Sub HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem.Click
        Try
            WriteConfigTD()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            ACADSendCM("ZENLATO_EditHeaderName")
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Public Sub V2_DrawMSS(ByVal Row_i As Integer, ByVal Row_N As Integer)
        Try
            Dim mH_1, mH_2, mH_3, tH_1, tH_2, tH_3, H_0 As Double
            Dim tDauCoc_ngang, tDauCoc_dung, mDauCoc_ngang, mDauCoc_dung As Double
            ' H_0 starts from row Row_i's Col_CDTKD and Col_CDTND values. It then takes the
            ' highest Col_CDTKC or Col_CDTNC value over all rows.
            tDauCoc_ngang = GetCellValue(Row_i, Col_CDTKD)
            tDauCoc_dung = GetCellValue(Row_i, Col_CDTND)
            For i = Row_i To Row_N
                mDauCoc_ngang = GetCellValue(i, Col_CDTKC)
                mDauCoc_dung = GetCellValue(i, Col_CDTNC)
                If mDauCoc_ngang > tDauCoc_ngang Then tDauCoc_ngang = mDauCoc_ngang
                If mDauCoc_dung > tDauCoc_dung Then tDauCoc_dung = mDauCoc_dung
            Next

            If tDauCoc_ngang > tDauCoc_dung Then H_0 = tDauCoc_ngang Else H_0 = tDauCoc_dung
            ' tH_1 is the lowest level in the range. With TD_BMSS only Col_CDTND and Col_CDTNC
            ' count. Otherwise it is the lower of that minimum and the Col_CDDHGD/Col_CDDHGC
            ' minimum.
            If TD_BMSS Then
                tH_1 = GetCellValue(Row_i, Col_CDTND)
                For i = Row_i To Row_N
                    mH_1 = GetCellValue(i, Col_CDTNC)
                    If mH_1 < tH_1 Then tH_1 = mH_1
                Next
            ElseIf Not TD_BMSS Then
                tH_2 = GetCellValue(Row_i, Col_CDTND)
                tH_3 = GetCellValue(Row_i, Col_CDDHGD)
                For i = Row_i To Row_N
                    mH_2 = GetCellValue(i, Col_CDTNC)
                    mH_3 = GetCellValue(i, Col_CDDHGC)
                    If mH_2 < tH_2 Then tH_2 = mH_2
                    If mH_3 < tH_3 Then tH_3 = mH_3
                Next
                If tH_2 > tH_3 Then
                    tH_1 = tH_3
                Else
                    tH_1 = tH_2
                End If
            End If
            'Define MSS = TD_MSSFixed or TD_MSSChange
            If Math.Round(H_0, 0) - H_0 > 0 Then Maximum = Math.Round(H_0, 0) Else Maximum = Math.Round(H_0, 0) + 1
            ' Maximum, set just above, ends up above H_0. For example, 12.3, 12.7 and an exact
            ' 12.0 all give 13.
            If TD_MSSChange Then
                ' Math.Round(tH_1) - tH_1 stays within ±0.5, so MSS is usually the rounded value
                ' minus 1: 5.3 gives 4 and 5.7 gives 5. Only a value rounded up by exactly 0.5,
                ' such as 1.5, takes the -2 branch and gives 0.
                If Math.Round(tH_1, 0) - tH_1 < 0.5 Then MSS = Math.Round(tH_1, 0) - 1 Else MSS = Math.Round(tH_1, 0) - 2
            ElseIf TD_MSSChange = False Then
                ' The fixed value is rounded to a whole number, so a fractional entry such as 4.3
                ' still draws whole-unit cells from 4.
                MSS = Math.Round(TD_MSSFixed)
            End If

            Dim Color As Double = -1
            ' One cell is drawn per whole unit from MSS to Maximum. With MSS 4 and Maximum 13
            ' there are nine cells, labelled 5.00 to 13.00. Cell i spans (i-1)/TD_TLD to i/TD_TLD,
            ' between the -5.75 and -4.25 arguments.
            For i = 1 To (Maximum - MSS)
                Dim Pline_1 As New Autodesk.AutoCAD.Geometry.Point3dCollection
                Pline_1.Add(PolarPt(Pick_Point, -5.75, (i - 1) / TD_TLD))
                Pline_1.Add(PolarPt(Pick_Point, -5.75, (i) / TD_TLD))
                Pline_1.Add(PolarPt(Pick_Point, -4.25, (i) / TD_TLD))
                Pline_1.Add(PolarPt(Pick_Point, -4.25, (i - 1) / TD_TLD))
                Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
                AddText(Format(MSS + i, "0.00"), PolarPt(Pick_Point, -8, (i) / TD_TLD), "ZENLATO_TD_Muc so sanh", TD_Text_Height, 0, 2, 0)
                ' Color flips sign on every pass, so cells 1, 3, 5 and so on are solid-hatched and
                ' the cells between them are plain outlines.
                If Color = -1 Then
                    AddPLineHatch(Pline_1, "SOLID", 1, "ZENLATO_TD_Muc so sanh")
                Else
                    AddPline(Pline_1, "ZENLATO_TD_Muc so sanh")
                End If
                Color *= -1
            Next
            Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            ' The MSS label is placed at 0, the bottom edge of the first cell.
            AddText("MSS: " & Format(MSS, "0.00"), PolarPt(Pick_Point, -8, 0), "ZENLATO_TD_Muc so sanh", TD_Text_Height, 0, 2, 1)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

End Class
