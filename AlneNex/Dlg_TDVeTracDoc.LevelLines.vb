' Draws profile elements in AutoCAD from table rows read through GetCellValue: a polyline of
' per-row end levels, vertical lines dropped to the base line, and box or round sections with
' labelled blocks at each row boundary. All drawing methods share one coordinate rule. x starts at
' M_General.Pick_Point.X and advances per row by its length plus half of both widths, divided by
' TD_TLN, and y is Pick_Point.Y plus (level - MSS) / TD_TLD, so entities from different methods
' line up when called with the same rows and columns. Pick_Point, the scales and the other
' M_General settings must be set before any call. Option Compare Text makes the "T" tests below
' case-insensitive.
Option Compare Text
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Partial Public Class Dlg_TDVeTracDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one polyline with Row_N - Row_i + 2 vertices: the first at Pick_Point.X with the
    ''' start level of row Row_i, then one per row at the cumulative x with that row's end level,
    ''' drawn on Layer with TD_LinetypeScale.
    ''' </summary>
    Public Sub TD_DrawDuongTKTNTimHG(ByVal Col_Length As Integer, ByVal Col_CDTKD As Integer, ByVal Col_CDTKC As Integer, _
                                    ByVal Col_RongHGD As Integer, ByVal Col_RongHGC As Integer, ByVal Row_i As Integer, _
                                    ByVal Row_N As Integer, ByVal Layer As String)

        Try
            Dim TD_DiemDauDuongKTThuNuoc As Point3dCollection = New Point3dCollection
            ' Worked example: with Pick_Point.Y = 0, MSS = 10 and TD_TLD = 0.1, a level of 12.5
            ' gives y = (12.5 - 10) / 0.1 = 25.
            Dim st0 As Point3d = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y + (GetCellValue(Row_i, Col_CDTKD) - M_General.MSS) / M_General.TD_TLD, 0)
            TD_DiemDauDuongKTThuNuoc.Add(st0)

            Dim pX As Double = M_General.Pick_Point.X
            Dim TD_LengthCumTemp As Double
            Dim RongHGD As Double
            Dim RongHGC As Double
            Dim stTemp As Point3d
            For i = Row_i To Row_N
                TD_LengthCumTemp = GetCellValue(i, Col_Length) / M_General.TD_TLN
                RongHGD = GetCellValue(i, Col_RongHGD) / M_General.TD_TLN
                RongHGC = GetCellValue(i, Col_RongHGC) / M_General.TD_TLN
                ' x is cumulative, so each row's vertex lands at the end of that row; e.g. length
                ' 40, widths 1 and 1.5 with TD_TLN = 1 add 40 + 0.5 + 0.75 = 41.25.
                pX = pX + TD_LengthCumTemp + RongHGD / 2 + RongHGC / 2
                stTemp = New Point3d(pX, M_General.Pick_Point.Y + (GetCellValue(i, Col_CDTKC) - M_General.MSS) / M_General.TD_TLD, 0)
                TD_DiemDauDuongKTThuNuoc.Add(stTemp)
            Next
            ' The polyline is added only after every row has been read, so an AutoCAD exception
            ' inside the loop leaves nothing drawn; the catch below discards it, and other
            ' exception types reach the caller.
            Call Ulti.AddPlineLTS(TD_DiemDauDuongKTThuNuoc, Layer, M_General.TD_LinetypeScale)
            TD_DiemDauDuongKTThuNuoc.Clear()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws separate two-point vertical lines on layer ZENLATO_TD_Duong giong from a bottom level
    ''' down to Pick_Point.Y. There is one at Pick_Point.X for the start of row Row_i and one at
    ''' each row's cumulative x, the same x values as the vertices of TD_DrawDuongTKTNTimHG.
    ''' </summary>
    Public Sub TD_DrawDuongGiongTimHG(ByVal Col_Length As Integer, ByVal Col_CDDHGD As Integer, _
                                      ByVal Col_CDDHGC As Integer, ByVal Col_RongHGD As Integer, ByVal Col_RongHGC As Integer, _
                                      ByVal Row_i As Integer, ByVal Row_N As Integer)

        Try
            Dim CDDHGCTemp As Double
            Dim TD_DiemDauDuongDayTim As Point3dCollection = New Point3dCollection
            Dim CDDHGDTemp As Double = GetCellValue(Row_i, Col_CDDHGD)
            Dim stTemp As Point3d
            ' When TD_Op_HGngoai is True only TD_BeDayBTLot is subtracted from the level;
            ' otherwise TD_BeDayBanDayHG is subtracted as well, so the line's top sits lower by
            ' that amount divided by TD_TLD.
            If M_General.TD_Op_HGngoai = True Then
                stTemp = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y + (CDDHGDTemp - M_General.TD_BeDayBTLot - M_General.MSS) / M_General.TD_TLD, 0)
            Else
                stTemp = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y + (CDDHGDTemp - M_General.TD_BeDayBanDayHG - M_General.TD_BeDayBTLot - M_General.MSS) / M_General.TD_TLD, 0)
            End If
            TD_DiemDauDuongDayTim.Add(stTemp)
            TD_DiemDauDuongDayTim.Add(M_General.Pick_Point)
            Call Ulti.AddPline(TD_DiemDauDuongDayTim, "ZENLATO_TD_Duong giong")
            ' The same collection is reused for every line, so it must be cleared after each
            ' AddPline, or the next polyline would also contain the earlier points.
            TD_DiemDauDuongDayTim.Clear()

            Dim pX As Double = M_General.Pick_Point.X
            Dim TD_LengthCumTemp As Double
            Dim RongHGD As Double
            Dim RongHGC As Double
            Dim PointTemp As Point3d
            For i = Row_i To Row_N
                TD_LengthCumTemp = GetCellValue(i, Col_Length) / M_General.TD_TLN
                RongHGD = GetCellValue(i, Col_RongHGD) / M_General.TD_TLN
                RongHGC = GetCellValue(i, Col_RongHGC) / M_General.TD_TLN
                CDDHGCTemp = GetCellValue(i, Col_CDDHGC)
                pX = pX + TD_LengthCumTemp + RongHGD / 2 + RongHGC / 2
                If M_General.TD_Op_HGngoai = True Then
                    stTemp = New Point3d(pX, M_General.Pick_Point.Y + (CDDHGCTemp - M_General.TD_BeDayBTLot - M_General.MSS) / M_General.TD_TLD, 0)
                Else
                    stTemp = New Point3d(pX, M_General.Pick_Point.Y + (CDDHGCTemp - M_General.TD_BeDayBanDayHG - M_General.TD_BeDayBTLot - M_General.MSS) / M_General.TD_TLD, 0)
                End If
                ' The second point keeps the top point's x and drops to Pick_Point.Y, so every
                ' line is vertical.
                PointTemp = New Point3d(stTemp.X, M_General.Pick_Point.Y, 0)
                TD_DiemDauDuongDayTim.Add(stTemp)
                TD_DiemDauDuongDayTim.Add(PointTemp)
                ' Each line is added as soon as it is built, so an exception later in the loop
                ' leaves the earlier lines in the drawing.
                Call Ulti.AddPline(TD_DiemDauDuongDayTim, "ZENLATO_TD_Duong giong")
                TD_DiemDauDuongDayTim.Clear()
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes two section sizes per row to the active document's command line, for every row from 0
    ''' to DatabaseExcel.RowCount - 1, not a Row_i to Row_N range. A numeric size prints as D, the
    ''' value, a colon and the value over 1000, e.g. 800 prints "D800:0.8", and a numeric zero
    ''' prints nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim TD_DKHGD As Double

        Dim words_x() As String
        Dim DKHGD As String
        Dim DKRHGD As String
        Dim DK1_HopNoiTiep As String
        Dim DK2_HopNoiTiep As String

        Try
            For i = 0 To DatabaseExcel.RowCount - 1
                DK1_HopNoiTiep = GetCellValue(i, M_General.Col_DKCV1)
                DK2_HopNoiTiep = GetCellValue(i, M_General.Col_DKCV2)
                DKHGD = GetCellValue(i, M_General.Col_DKCVHGC)
                DKRHGD = GetCellValue(i, M_General.Col_DKCRHGC)
                ' A non-numeric size is read as a box "AxB" and the part after the last 'x' or 'X'
                ' is used, e.g. "2000x1500" prints 1.5; an empty size prints 0.
                If Not IsNumeric(DKHGD) Then
                    words_x = DKHGD.Split("x"c, "X"c)
                    TD_DKHGD = Val(words_x(words_x.Count - 1))
                    ed.WriteMessage("Hộp " & DKHGD & ":" & TD_DKHGD / 1000 & ControlChars.NewLine)
                Else
                    TD_DKHGD = GetCellValue(i, M_General.Col_DKCVHGC)
                    If TD_DKHGD <> 0 Then
                        ed.WriteMessage("D" & TD_DKHGD & ":" & TD_DKHGD / 1000 & ControlChars.NewLine)
                    End If
                End If

                ' The second size follows the same rules as the first and overwrites TD_DKHGD,
                ' which is used only for the printed text.
                If Not IsNumeric(DKRHGD) Then
                    words_x = DKRHGD.Split("x"c, "X"c)
                    TD_DKHGD = Val(words_x(words_x.Count - 1))
                    ed.WriteMessage("Hộp " & DKRHGD & ":" & TD_DKHGD / 1000 & ControlChars.NewLine)
                Else
                    TD_DKHGD = GetCellValue(i, M_General.Col_DKCRHGC)
                    If TD_DKHGD <> 0 Then
                        ed.WriteMessage("D" & TD_DKHGD & ":" & TD_DKHGD / 1000 & ControlChars.NewLine)
                    End If
                End If

            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' At each row boundary from Row_i to Row_N, draws up to two sections with labelled blocks,
    ''' then does the same at the end of row Row_N using the HGC columns. A size text other than "T"
    ''' means a box: a dashed closed rectangle on layer ZENLATO_TD_Cong bang plus a block. "T" means
    ''' a round section, drawn as an ellipse plus a block only when its diameter is nonzero. Unlike
    ''' the two drawing methods above, no exceptions are caught here.
    ''' </summary>
    Public Sub TD_CongBangDuong(ByVal Col_CDDCV1 As Integer, ByVal Col_DKCV1 As Integer, ByVal Col_CDDCV2 As Integer, _
                                ByVal Col_DKCV2 As Integer, ByVal Col_Length As Integer, ByVal Col_RongHGD As Integer, _
                                ByVal Col_RongHGC As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, _
                                ByVal Col_CDDCVHGC As Integer, ByVal Col_DKCVHGC As Integer, ByVal Col_CDDCRHGC As Integer, _
                                ByVal Col_DKCRHGC As Integer)

        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim TD_Path As String
        Dim TempDDC As Double
        Dim TempDDCNoiTiep As Double
        Dim PointCongbang As Point3dCollection = New Point3dCollection
        Const LayerDD As String = "ZENLATO_TD_Cong bang"
        Dim NameTD As String
        Dim HopNoiTiep As String
        Dim PointInsert As Point3d
        Dim PointCenter As Point3d
        Dim L1 As String
        Dim L2 As String
        Dim B23 As Double
        Dim B1 As Double
        ' TD_TLD / TD_TLN is the width-to-height ratio a circle takes when x is divided by TD_TLN
        ' and y by TD_TLD; e.g. TD_TLD = 0.1 and TD_TLN = 1 give 0.1, a 1000 diameter being 1 unit
        ' wide and 10 high.
        Dim TL_LLong_HTD_Ngang As Double = M_General.TD_TLD / M_General.TD_TLN
        Dim DK1 As Double
        Dim DK2 As Double
        Dim pX As Double = M_General.Pick_Point.X
        Dim TD_LengthCumTemp As Double
        Dim RongHGD As Double
        Dim RongHGC As Double
        Dim i As Integer

        ' The loop starts at Row_i + 1 and advances pX by row i - 1, so row i's sections sit at
        ' the end of the previous row, the same x as that row's vertex in TD_DrawDuongTKTNTimHG,
        ' and nothing is drawn at Pick_Point.X. If Row_N = Row_i the loop is skipped and only the
        ' end-of-range part below runs.
        For i = Row_i + 1 To Row_N
            TD_LengthCumTemp = GetCellValue(i - 1, Col_Length) / M_General.TD_TLN
            RongHGD = GetCellValue(i - 1, Col_RongHGD) / M_General.TD_TLN
            RongHGC = GetCellValue(i - 1, Col_RongHGC) / M_General.TD_TLN
            pX = pX + TD_LengthCumTemp + RongHGD / 2 + RongHGC / 2
            L1 = GetCellValue(i, M_General.Col_HopBangDuong_KichThuoc1)
            L2 = GetCellValue(i, M_General.Col_HopBangDuong_KichThuoc2)
            ' Because of Option Compare Text, "t" also counts as "T"; any other text, an empty
            ' string included, takes the box branch.
            If L1 <> "T" Then
                B1 = GetCellValue(i, Col_DKCV1)
                B23 = GetCellValue(i, M_General.Col_HopBangDuong_B1)
                TempDDC = GetCellValue(i, Col_CDDCV1)
                TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType1.dwg"
                NameTD = "ZENLATO_TD_PType1"
                HopNoiTiep = L1
                ' Sizes are divided by 1000 before scaling. The rectangle is B23 wide, centred on
                ' pX, with its bottom at level TempDDC and a height of B1; e.g. B23 = 2000, B1 =
                ' 1500, TD_TLN = 1 and TD_TLD = 0.1 give a 2 by 15 rectangle.
                PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0))
                PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0))
                PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD + B1 / 1000 / M_General.TD_TLD, 0))
                PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD + B1 / 1000 / M_General.TD_TLD, 0))
                Call Ulti.AddPlineClosed(PointCongbang, LayerDD, "Dashed")
                PointCongbang.Clear()

                ' The block goes at the bottom centre of the box, and InsertBlockATT gets the
                ' level formatted with TD_Precision and the size text L1.
                PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0)
                Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDC, M_General.TD_Precision), HopNoiTiep, LayerDD)
            Else
                DK1 = GetCellValue(i, Col_DKCV1)
                ' A zero diameter draws nothing for this section and leaves TempDDC with the
                ' previous row's value; DK1 is then 0, so the second-section test still passes
                ' whenever DK2 is nonzero.
                If Not DK1 = 0 Then
                    TempDDC = GetCellValue(i, Col_CDDCV1)
                    TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType1.dwg"
                    NameTD = "ZENLATO_TD_PType1"
                    HopNoiTiep = "D" & DK1
                    ' The centre sits half the scaled diameter above the bottom level, so the
                    ' ellipse's lowest point is at TempDDC; e.g. DK1 = 800 with TD_TLD = 0.1 lifts
                    ' the centre by 800 / 1000 / 0.1 / 2 = 4.
                    PointCenter = New Point3d(pX, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD + DK1 / 1000 / M_General.TD_TLD / 2, 0)
                    Call Ulti.AddEllipse(PointCenter, TL_LLong_HTD_Ngang, DK1 / 1000 / M_General.TD_TLD / 2, LayerDD)
                    PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0)
                    Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDC, M_General.TD_Precision), HopNoiTiep, LayerDD)
                End If
            End If

            ' The second section is tested on its own, so one row can carry a box and a round
            ' section together, in either order.
            If L2 <> "T" Then
                DK2 = GetCellValue(i, Col_DKCV2)
                B23 = GetCellValue(i, M_General.Col_HopBangDuong_B2)
                TempDDCNoiTiep = GetCellValue(i, Col_CDDCV2)
                TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType2.dwg"
                NameTD = "ZENLATO_TD_PType2"
                HopNoiTiep = L2
                PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0))
                PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0))
                ' Unlike the first box, the height here comes from DK2 in Col_DKCV2, the same
                ' column that holds the round diameter, and the width from Col_HopBangDuong_B2.
                PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD + DK2 / 1000 / M_General.TD_TLD, 0))
                PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD + DK2 / 1000 / M_General.TD_TLD, 0))
                Call Ulti.AddPlineClosed(PointCongbang, LayerDD, "Dashed")
                PointCongbang.Clear()
                PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0)
                Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDCNoiTiep, M_General.TD_Precision), HopNoiTiep, LayerDD)
            Else
                DK2 = GetCellValue(i, Col_DKCV2)
                If Not DK2 = 0 Then
                    TempDDCNoiTiep = GetCellValue(i, Col_CDDCV2)
                    ' The second round pipe is drawn when the first section is a box, or when its
                    ' rounded level or its diameter differs from TempDDC and DK1; equal values would
                    ' stack a second ellipse and label on the first. Decimals are
                    ' Len(TD_Precision) - 2, e.g. "0.00" gives 2.
                    If Math.Round(TempDDC, Len(M_General.TD_Precision) - 2) <> Math.Round(TempDDCNoiTiep, Len(M_General.TD_Precision) - 2) Or DK1 <> DK2 Or L1 <> "T" Then
                        TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType2.dwg"
                        NameTD = "ZENLATO_TD_PType2"
                        HopNoiTiep = "D" & DK2
                        PointCenter = New Point3d(pX, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD + DK2 / 1000 / M_General.TD_TLD / 2, 0)
                        Call Ulti.AddEllipse(PointCenter, TL_LLong_HTD_Ngang, DK2 / 1000 / M_General.TD_TLD / 2, LayerDD)
                        PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0)
                        Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDCNoiTiep, M_General.TD_Precision), HopNoiTiep, LayerDD)
                    End If
                End If
            End If

        Next
        'end HGC
        i = Row_N
        ' After the loop pX holds the sum of rows Row_i to Row_N - 1. Adding row Row_N's own
        ' length and half widths puts this last set at the end of the range, the same x as the
        ' last vertex of TD_DrawDuongTKTNTimHG.
        TD_LengthCumTemp = GetCellValue(i, Col_Length) / M_General.TD_TLN
        RongHGD = GetCellValue(i, Col_RongHGD) / M_General.TD_TLN
        RongHGC = GetCellValue(i, Col_RongHGC) / M_General.TD_TLN
        pX = pX + TD_LengthCumTemp + RongHGD / 2 + RongHGC / 2
        ' The end of the range reads its own HGC columns for size texts, box widths, levels and
        ' diameters, but draws with the same rules as the loop.
        L1 = GetCellValue(i, M_General.Col_HopBangDuongHGC_KichThuoc1)
        L2 = GetCellValue(i, M_General.Col_HopBangDuongHGC_KichThuoc2)
        If L1 <> "T" Then
            B1 = GetCellValue(i, Col_DKCVHGC)
            B23 = GetCellValue(i, M_General.Col_HopBangDuongHGC_B1)
            TempDDC = GetCellValue(i, Col_CDDCVHGC)
            TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType1.dwg"
            NameTD = "ZENLATO_TD_PType1"
            HopNoiTiep = L1
            PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0))
            PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0))
            PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD + B1 / 1000 / M_General.TD_TLD, 0))
            PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD + B1 / 1000 / M_General.TD_TLD, 0))
            Call Ulti.AddPlineClosed(PointCongbang, LayerDD, "Dashed")
            PointCongbang.Clear()
            PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0)
            Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDC, M_General.TD_Precision), HopNoiTiep, LayerDD)
        Else
            DK1 = GetCellValue(i, Col_DKCVHGC)
            If Not DK1 = 0 Then
                TempDDC = GetCellValue(i, Col_CDDCVHGC)
                TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType1.dwg"
                NameTD = "ZENLATO_TD_PType1"
                ' Here the diameter is rounded to a whole number for the label, e.g. 800.4 gives
                ' "D800", while the loop uses the value as it stands.
                HopNoiTiep = "D" & Format(DK1, "0")
                PointCenter = New Point3d(pX, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD + DK1 / 1000 / M_General.TD_TLD / 2, 0)
                Call Ulti.AddEllipse(PointCenter, TL_LLong_HTD_Ngang, DK1 / 1000 / M_General.TD_TLD / 2, LayerDD)
                PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDC - M_General.MSS) / M_General.TD_TLD, 0)
                Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDC, M_General.TD_Precision), HopNoiTiep, LayerDD)
            End If
        End If

        If L2 <> "T" Then
            ' As in the loop, the second box takes its height from the diameter column, here
            ' Col_DKCRHGC, and its width from Col_HopBangDuongHGC_B2.
            DK2 = GetCellValue(i, Col_DKCRHGC)
            B23 = GetCellValue(i, M_General.Col_HopBangDuongHGC_B2)
            TempDDCNoiTiep = GetCellValue(i, Col_CDDCRHGC)
            TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType2.dwg"
            NameTD = "ZENLATO_TD_PType2"
            HopNoiTiep = L2
            PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0))
            PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0))
            PointCongbang.Add(New Point3d(pX + B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD + DK2 / 1000 / M_General.TD_TLD, 0))
            PointCongbang.Add(New Point3d(pX - B23 / 1000 / 2 / M_General.TD_TLN, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD + DK2 / 1000 / M_General.TD_TLD, 0))
            Call Ulti.AddPlineClosed(PointCongbang, LayerDD, "Dashed")
            PointCongbang.Clear()
            PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0)
            Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDCNoiTiep, M_General.TD_Precision), HopNoiTiep, LayerDD)
        Else
            DK2 = GetCellValue(i, Col_DKCRHGC)
            If Not DK2 = 0 Then
                TempDDCNoiTiep = GetCellValue(i, Col_CDDCRHGC)
                ' Same duplicate test as in the loop, comparing against the TempDDC and DK1 values
                ' left by the first end section just above.
                If Math.Round(TempDDC, Len(M_General.TD_Precision) - 2) <> Math.Round(TempDDCNoiTiep, Len(M_General.TD_Precision) - 2) Or DK1 <> DK2 Or L1 <> "T" Then
                    TD_Path = M_General.PatchIns & "\ZENLATO_TD_PType2.dwg"
                    NameTD = "ZENLATO_TD_PType2"
                    HopNoiTiep = "D" & Format(DK2, "0")
                    PointCenter = New Point3d(pX, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD + DK2 / 1000 / M_General.TD_TLD / 2, 0)
                    Call Ulti.AddEllipse(PointCenter, TL_LLong_HTD_Ngang, DK2 / 1000 / M_General.TD_TLD / 2, LayerDD)
                    PointInsert = New Point3d(pX, M_General.Pick_Point.Y + (TempDDCNoiTiep - M_General.MSS) / M_General.TD_TLD, 0)
                    Call Ulti.InsertBlockATT(PointInsert, TD_Path, NameTD, 1, Format(TempDDCNoiTiep, M_General.TD_Precision), HopNoiTiep, LayerDD)
                End If
            End If
        End If

    End Sub

End Class
