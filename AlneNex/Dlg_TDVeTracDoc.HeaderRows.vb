Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Math

Partial Public Class Dlg_TDVeTracDoc
    Inherits Form

    'Function ve chieu cao ha/dao nen
    Public Sub TD_WriteChieuCaoHG(ByVal Col_Length As Integer, ByVal Col_RongHGD As Integer, ByVal Col_RongHGC As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Offset As Double)
        ' Draws one height label at the start of the first row, then one at the end of every row
        ' from Row_i to Row_N, so n rows get n + 1 labels. Only AutoCAD runtime exceptions are
        ' caught; any other, such as a failed CDbl, leaves the labels already drawn and reaches
        ' the caller.
        Try
            'L_Offset: do cao tu Diem_Top cua trang bat dau Ve khung Trac Doc
            Dim Cao_DaoNen, Cao_HaNen As Double
            Dim ChieuCaoHG As String
            Dim R_i As Integer
            Dim Left_ChieuCao As Double
            Dim L_LengthTemp, R_RongHGC, R_RongHGD As Double
            Dim RH_ChieuCao As Point3d
            ' Stays 0, or keeps the previous row's value, when TD_ConfigChieuCaoHG is neither 1
            ' nor 2.
            ChieuCaoHG = 0
            'Left_ChieuCao: Vi tri can TRAI Chieu Cao HG
            Left_ChieuCao = M_General.Pick_Point.X
            ' TEXTSTYLE is a document-wide system variable and stays set after this returns; every
            ' routine here sets its own style before writing.
            SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            'Chieu Cao Dao Nen
            Cao_DaoNen = CDbl(GetCellValue(Row_i, M_General.Col_CDTKD))
            Cao_HaNen = CDbl(GetCellValue(Row_i, M_General.Col_CDDHGD))
            'Chieu cao he gia, thi theo cach tinh nay, khong can tru be day.
            'Vi du vay: Dao noi nen: 6.58 ; Ha nen: 5.74 => ChieuCaoHG: 6.58- 5.74 = 0.74m
            'Neu chieu cao he gia tim cach tinh moi phai + them be day he gia.
            If M_General.TD_ConfigChieuCaoHG = 1 Then
                ' Format keeps the text, so the value is written with TD_Precision's decimals: with
                ' a two-decimal format, 0.80 is written as 0.80.
                ChieuCaoHG = Format(Cao_DaoNen - Cao_HaNen, M_General.TD_Precision)
            ElseIf M_General.TD_ConfigChieuCaoHG = 2 Then
                ChieuCaoHG = Format(Cao_DaoNen - Cao_HaNen + M_General.TD_BeDayBanDayHG, M_General.TD_Precision)
            End If

            ' The +1 lifts the text one unit above the band's bottom line at Pick_Point.Y -
            ' L_Offset; every vertical label in this file uses the same lift.
            RH_ChieuCao = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Offset + 1, 0)
            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
            Ulti.AddText(Trim(ChieuCaoHG), RH_ChieuCao, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
            'Ket thuc xu ly cho doan len ga dau tien
            'Bat dau xu ly cho tung dan hang ga tu doan 2
            'Xu ly doan tu dan hang ga 2 trong group dang xu ly den dan cuoi cung trong Group do
            For R_i = Row_i To Row_N
                'Chieu dai doan thu R_i trong Group
                L_LengthTemp = CDbl(GetCellValue(R_i, Col_Length) / M_General.TD_TLN)
                'The ten cua OffSet Doan R_i trong Group
                R_RongHGD = CDbl(GetCellValue(R_i, Col_RongHGD) / M_General.TD_TLN)
                R_RongHGC = CDbl(GetCellValue(R_i, Col_RongHGC) / M_General.TD_TLN)
                'Toa do ben TRAI chieu cao HG, vi tri Doan R_i vao Group
                Left_ChieuCao = Left_ChieuCao + L_LengthTemp + R_RongHGD / 2 + R_RongHGC / 2
                Cao_DaoNen = CDbl(GetCellValue(R_i, M_General.Col_CDTKC))
                Cao_HaNen = CDbl(GetCellValue(R_i, M_General.Col_CDDHGC))
                If M_General.TD_ConfigChieuCaoHG = 1 Then
                    ChieuCaoHG = Format(Cao_DaoNen - Cao_HaNen, M_General.TD_Precision)
                ElseIf M_General.TD_ConfigChieuCaoHG = 2 Then
                    ChieuCaoHG = Format(Cao_DaoNen - Cao_HaNen + M_General.TD_BeDayBanDayHG, M_General.TD_Precision)
                End If

                RH_ChieuCao = New Point3d(Left_ChieuCao, M_General.Pick_Point.Y - L_Offset + 1, 0)
                Ulti.AddText(Trim(ChieuCaoHG), RH_ChieuCao, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
            Next
        Catch Ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    'Ham ghi Day cong ra
    Public Sub TD_WrDayCongRa(ByVal Col_Length As Integer, ByVal Col_CDDCD As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Of As Double)
        ' Writes Col_CDDCD at the start of each row: the first at Pick_Point.X, each later one
        ' where the previous row ends. With Row_i = Row_N only the first label is drawn.
        Try
            ' V_1 la toa do X y cho phan ben TRAI cua day cong
            Dim R_i As Integer
            Dim V_1, L_LengthTemp, R_RongHGC, R_RongHGD As Double
            Dim CDDC As String
            Dim P_CDDC As Point3d
            V_1 = M_General.Pick_Point.X
            SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            'Toa do X cua day cong
            V_1 = M_General.Pick_Point.X
            'Gia tri Day cong
            CDDC = Format(GetCellValue(Row_i, Col_CDDCD), M_General.TD_Precision)
            P_CDDC = New Point3d(V_1, M_General.Pick_Point.Y - L_Of + 1, 0)
            'ket thuc ve DCD trac doc doan trai
            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
            Ulti.AddText(CDDC, P_CDDC, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
            'Ket thuc xu ly cho doan day cong dau tien
            'Bat dau xu ly cho tung dan hang ga tu doan 2
            'Xu ly doan tu dan hang ga 2 trong group dang xu ly den dan cuoi cung trong Group do
            For R_i = Row_i + 1 To Row_N
                'Chieu dai doan thu R_i trong Group
                L_LengthTemp = CDbl(GetCellValue(R_i - 1, Col_Length) / M_General.TD_TLN)
                'The ten cua OffSet Doan R_i trong Group
                R_RongHGD = CDbl(GetCellValue(R_i - 1, M_General.Col_RongHGD) / M_General.TD_TLN)
                ' The step uses row R_i - 1, since the start of row R_i is the end of the previous
                ' row.
                R_RongHGC = CDbl(GetCellValue(R_i - 1, M_General.Col_RongHGC) / M_General.TD_TLN)
                'Toa do ben TRAI Day Cong Doan
                V_1 = V_1 + L_LengthTemp + R_RongHGD / 2 + R_RongHGC / 2
                'Gia tri Day cong
                CDDC = Format(GetCellValue(R_i, Col_CDDCD), M_General.TD_Precision)
                P_CDDC = New Point3d(V_1, M_General.Pick_Point.Y - L_Of + 1, 0)
                Ulti.AddText(CDDC, P_CDDC, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
            Next
        Catch Ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    'Ham ghi Day cong vao
    Public Sub TD_WrDayCongVao(ByVal Col_Length As Integer, ByVal Col_CDDCC As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Of As Double)
        ' Nothing is written at Pick_Point.X here: the step is added before each label, so
        ' Col_CDDCC of each row lands at that row's end.
        Try
            ' V_1 la toa do X cho phan ben TRAI cua day cong
            Dim V_1, L_LengthTemp, R_RongHGC, R_RongHGD As Double
            Dim CDDC As String
            Dim R_i As Integer
            Dim P_CDDC As Point3d
            V_1 = M_General.Pick_Point.X
            SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            'Xu ly ben PHAI duong Day cong dau tien
            'Xu ly doan tu dau tien trong Group den dan hang ga cuoi cung trong Group do
            For R_i = Row_i To Row_N
                'Chieu dai doan thu R_i trong Group
                L_LengthTemp = CDbl(GetCellValue(R_i, Col_Length) / M_General.TD_TLN)
                'The ten cua OffSet Doan R_i trong Group
                R_RongHGD = CDbl(GetCellValue(R_i, M_General.Col_RongHGD) / M_General.TD_TLN)
                R_RongHGC = CDbl(GetCellValue(R_i, M_General.Col_RongHGC) / M_General.TD_TLN)
                V_1 = V_1 + L_LengthTemp + R_RongHGD / 2 + R_RongHGC / 2
                CDDC = Format(GetCellValue(R_i, Col_CDDCC), M_General.TD_Precision)
                P_CDDC = New Point3d(V_1, M_General.Pick_Point.Y - L_Of + 1, 0)
                Ulti.AddText(CDDC, P_CDDC, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
            Next
        Catch Ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes 0 at Pick_Point.X, then for each row its length centred in the band and its chainage
    ''' at the row's end. The chainage is read from the sheet, not summed here, so it matches the
    ''' drawn X only if the sheet totals agree with Col_Length plus the half widths.
    ''' TD_ConfigChieuDai values other than 1 to 3 leave only the 0.
    ''' </summary>
    Public Sub TD_WriteLyTrinh(ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Offset As Double, ByVal Off_Temp As Double)
        Try
            Dim L_Temp, TotalLengthTimHG, LengthTimHG As Double
            Dim R_i As Integer
            Dim P_Length, P_LyTrinh As Point3d
            Dim P_OffSetGiaCo, P_OffSetThepNoi As Double
            SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            'phan trac doc thep noi
            P_LyTrinh = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Offset + 1, 0)
            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
            Ulti.AddText(Format(0, M_General.TD_LengthPrecision), P_LyTrinh, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
            For R_i = Row_i To Row_N
                P_OffSetThepNoi = GetCellValue(R_i, M_General.Col_RongHGD)
                P_OffSetGiaCo = GetCellValue(R_i, M_General.Col_RongHGC)
                L_Temp = GetCellValue(R_i, M_General.Col_Length)
                ' Must be computed before P_LyTrinh moves, as it is the midpoint of the step from
                ' the current X. With length 30, widths 1.0 and 1.2 and TD_TLN 2 the text sits
                ' 7.775 right of the row start, at half the band height Off_Temp.
                P_Length = New Point3d(P_LyTrinh.X + (L_Temp + P_OffSetThepNoi / 2 + P_OffSetGiaCo / 2) / M_General.TD_TLN / 2, M_General.Pick_Point.Y - L_Offset + Off_Temp / 2, 0)
                P_LyTrinh = New Point3d(P_LyTrinh.X + (L_Temp + P_OffSetThepNoi / 2 + P_OffSetGiaCo / 2) / M_General.TD_TLN, M_General.Pick_Point.Y - L_Offset + 1, 0)
                '================================================================================================================
                '// Ve Length + Lytrinh
                If M_General.TD_ConfigChieuDai = 1 Then
                    '1.Ve Length+ Lý trình
                    TotalLengthTimHG = CDbl(GetCellValue(R_i, M_General.Col_TotalLength))
                    'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                    Ulti.AddText(Format(L_Temp, M_General.TD_LengthPrecision), P_Length, "ZENLATO_TD_Text", M_General.TD_Text_Height, 0, 1, 3)
                    Ulti.AddText(Format(TotalLengthTimHG, M_General.TD_LengthPrecision), P_LyTrinh, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
                ElseIf M_General.TD_ConfigChieuDai = 2 Then
                    '2- Ve Length + Lý trình theo dau hieu nha ga
                    TotalLengthTimHG = CDbl(GetCellValue(R_i, M_General.Col_TotalLengthTimHG))
                    Ulti.AddText(Format(L_Temp, M_General.TD_LengthPrecision), P_Length, "ZENLATO_TD_Text", M_General.TD_Text_Height, 0, 1, 3)
                    Ulti.AddText(Format(TotalLengthTimHG, M_General.TD_LengthPrecision), P_LyTrinh, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
                ElseIf M_General.TD_ConfigChieuDai = 3 Then
                    '3- Ve Length + Lý trình theo dau hieu nha ga + thep noi Length
                    LengthTimHG = CDbl(GetCellValue(R_i, M_General.Col_LengthTimHG))
                    TotalLengthTimHG = CDbl(GetCellValue(R_i, M_General.Col_TotalLengthTimHG))
                    ' Option 3 writes Col_LengthTimHG, while the drawn step still uses Col_Length.
                    Ulti.AddText(Format(LengthTimHG, M_General.TD_LengthPrecision), P_Length, "ZENLATO_TD_Text", M_General.TD_Text_Height, 0, 1, 3)
                    Ulti.AddText(Format(TotalLengthTimHG, M_General.TD_LengthPrecision), P_LyTrinh, "ZENLATO_TD_Text", M_General.TD_Text_Height, PI / 2, 0, 3)
                End If
                '================================================================================================================

            Next R_i
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws a vertical grid line of height Off_Temp at Pick_Point.X and after each row, so n rows
    ''' give n + 1 lines with each length centred between two of them.
    ''' </summary>
    Public Sub TD_WriteLength(ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Offset As Double, ByVal Off_Temp As Double)
        Try
            Dim L_Temp As Double
            Dim R_i As Integer
            Dim P_Length, P_LyTrinh, P1_DocLine, P2_DocLine As Point3d
            Dim P_OffSetGiaCo, P_OffSetThepNoi As Double
            SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            'phan trac doc thep noi
            P_LyTrinh = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Offset + 1, 0)
            ' The -1 cancels the +1 text lift, so lines start on the band's bottom line
            ' Pick_Point.Y - L_Offset.
            P1_DocLine = New Point3d(P_LyTrinh.X, P_LyTrinh.Y - 1, 0)
            P2_DocLine = New Point3d(P1_DocLine.X, P1_DocLine.Y + Off_Temp, 0)
            'AddLine(Start, EndPoint, Layer_Name)
            Ulti.AddLine(P1_DocLine, P2_DocLine, "ZENLATO_TD_Khung trac doc")
            For R_i = Row_i To Row_N
                P_OffSetThepNoi = GetCellValue(R_i, M_General.Col_RongHGD)
                P_OffSetGiaCo = GetCellValue(R_i, M_General.Col_RongHGC)
                L_Temp = GetCellValue(R_i, M_General.Col_Length)
                P_Length = New Point3d(P_LyTrinh.X + (L_Temp + P_OffSetThepNoi / 2 + P_OffSetGiaCo / 2) / M_General.TD_TLN / 2, M_General.Pick_Point.Y - L_Offset + Off_Temp / 2, 0)
                'Dich pick Point sang xuat Length
                Ulti.AddText(Format(L_Temp, M_General.TD_LengthPrecision), P_Length, "ZENLATO_TD_Text", M_General.TD_Text_Height, 0, 1, 3)
                ' Moved only after P_Length is taken, because P_Length is measured from the old
                ' position.
                P_LyTrinh = New Point3d(P_LyTrinh.X + (L_Temp + P_OffSetThepNoi / 2 + P_OffSetGiaCo / 2) / M_General.TD_TLN, M_General.Pick_Point.Y - L_Offset + 1, 0)
                P1_DocLine = New Point3d(P_LyTrinh.X, P_LyTrinh.Y - 1, 0)
                P2_DocLine = New Point3d(P1_DocLine.X, P1_DocLine.Y + Off_Temp, 0)
                Ulti.AddLine(P1_DocLine, P2_DocLine, "ZENLATO_TD_Khung trac doc")
            Next R_i
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same layout as the height labels: the Col_TenHGD name of Row_i at Pick_Point.X, then the
    ''' Col_TenHGC name at the end of each row. Names use the bold style at 1.25 times
    ''' TD_Text_Height, centred in the band height; TD_TenHG_GocQuay0 gives horizontal text instead
    ''' of 90 degrees.
    ''' </summary>
    Public Sub TD_WrTenHG(ByVal Col_TenHGD As Integer, ByVal Col_TenHGC As Integer, ByVal Col_Length As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Offset As Double, ByVal OffTemp As Double)
        'Ham ghi du lieu KC neu co KH
        'Layer: PickPoint, KhungTracDoc,ZENLATO_Tentinh
        Try
            Dim OffsetThepNoi, OffsetGiaCo, Distance As Double
            Dim X_TenHaGa As Double
            Dim R_i As Integer
            Dim P_TenHaGa As Point3d
            Dim TxtTenHaGa As String
            Dim GocQuay As Double
            'Ghi toa do X cho TenHaGaTrac Doc
            X_TenHaGa = M_General.Pick_Point.X
            'Ghi Ten ha ga doan dau tien
            'Xu ly ben TRAI Ten cua doan dau tien
            If M_General.TD_TenHG_GocQuay0 Then
                GocQuay = 0
            Else
                GocQuay = Ulti.DegreeToRadian(90)
            End If
            SetSystemVariable("TEXTSTYLE", "ZENLATO_Arial_Bold")
            TxtTenHaGa = CStr(GetCellValue(Row_i, Col_TenHGD))
            P_TenHaGa = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Offset + OffTemp / 2, 0)
            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
            Ulti.AddText(TxtTenHaGa, P_TenHaGa, "ZENLATO_TD_Ten ho ga", M_General.TD_Text_Height * 1.25, GocQuay, 1, 3)
            'VeTenHaGaTracDocDoanDauTien
            'Xu ly doan tu Doan thu hai trong Group den dan hang ga cuoi cung trong Group
            For R_i = Row_i To Row_N
                'Chieu dai TEM cua doan dang xu ly: lien ket voi The thep noi va The gia co
                Distance = CDbl(GetCellValue(R_i, Col_Length) / M_General.TD_TLN)
                'The ten cua OffSet Doan R_i trong Group
                OffsetThepNoi = CDbl(GetCellValue(R_i, M_General.Col_RongHGD) / M_General.TD_TLN)
                OffsetGiaCo = CDbl(GetCellValue(R_i, M_General.Col_RongHGC) / M_General.TD_TLN)
                'Toa do ben TRAI Ham Ga cua doan R_i
                X_TenHaGa = X_TenHaGa + Distance + OffsetThepNoi / 2 + OffsetGiaCo / 2
                'Ghi du lieu
                TxtTenHaGa = CStr(GetCellValue(R_i, Col_TenHGC))
                P_TenHaGa = New Point3d(X_TenHaGa, M_General.Pick_Point.Y - L_Offset + OffTemp / 2, 0)
                'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                Ulti.AddText(TxtTenHaGa, P_TenHaGa, "ZENLATO_TD_Ten ho ga", M_General.TD_Text_Height * 1.25, GocQuay, 1, 3)
            Next R_i
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same positions as TD_WrTenHG, with Col_LoaiHGD for the first point and Col_LoaiHGC at the
    ''' row ends, in the normal style and height; TD_LoaiHG_GocQuay0 picks the rotation.
    ''' </summary>
    Public Sub TD_WrLoaiHG(ByVal Col_LoaiHGD As Integer, ByVal Col_LoaiHGC As Integer, ByVal Col_Length As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Offset As Double, ByVal OffTemp As Double)
        'Ham ghi loai ha ga CongVuong/Tron
        Try
            Dim OffsetThepNoi, OffsetGiaCo, Distance As Double
            Dim X_LoaiHG As Double
            Dim R_i As Integer
            Dim P_LoaiHG As Point3d
            Dim sLoaiHG As String
            Dim GocQuay As Double
            'Xu ly Loai ha ga cho doan dau tien
            'Ghi toa do X cho LoaiHaGaTrac Doc
            X_LoaiHG = M_General.Pick_Point.X
            'Ghi Loai ha ga doan dau tien
            'Xu ly ben TRAI Ten cua doan dau tien
            If M_General.TD_LoaiHG_GocQuay0 Then
                GocQuay = 0
            Else
                GocQuay = Ulti.DegreeToRadian(90)
            End If
            SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            sLoaiHG = CStr(GetCellValue(Row_i, Col_LoaiHGD))
            P_LoaiHG = New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Offset + OffTemp / 2, 0)
            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
            Ulti.AddText(sLoaiHG, P_LoaiHG, "ZENLATO_TD_Text", M_General.TD_Text_Height, GocQuay, 1, 3)

            'Ket thuc Xu ly Loai ha ga cho doan dau tien
            'Bat dau xu ly Loai ha ga cho doan tu Doan thu hai trong Group den dan hang ga cuoi cung trong Group

            For R_i = Row_i To Row_N
                'Chieu dai TEM cua doan dang xu ly: lien ket voi The thep noi va The gia co
                Distance = CDbl(GetCellValue(R_i, Col_Length) / M_General.TD_TLN)
                'The ten cua OffSet Doan R_i trong Group
                OffsetThepNoi = CDbl(GetCellValue(R_i, M_General.Col_RongHGD) / M_General.TD_TLN)
                OffsetGiaCo = CDbl(GetCellValue(R_i, M_General.Col_RongHGC) / M_General.TD_TLN)
                'Toa do ben TRAI Ham Ga cua doan R_i
                X_LoaiHG = X_LoaiHG + Distance + OffsetThepNoi / 2 + OffsetGiaCo / 2
                'Ghi du lieu
                sLoaiHG = CStr(GetCellValue(R_i, Col_LoaiHGC))
                P_LoaiHG = New Point3d(X_LoaiHG, M_General.Pick_Point.Y - L_Offset + OffTemp / 2, 0)
                'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                Ulti.AddText(sLoaiHG, P_LoaiHG, "ZENLATO_TD_Text", M_General.TD_Text_Height, GocQuay, 1, 3)
            Next R_i
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws the segment grid lines and labels for one band. A one-part cell covers the whole row
    ''' and holds a label followed by a three-character quantity. A cell with "-" holds several
    ''' parts of the form distance:text, each drawn as its own sub-segment closed by its own line.
    ''' </summary>
    Public Sub TD_WrSLDC(ByVal Col_Length As Integer, ByVal Col_DotCong As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Of As Double, ByVal OffTemp As Double)
        'Subroutine ghi Dot cong va so luong dot cong 
        Try
            Dim R_i As Integer
            Dim Str_DotCong_SoLuong, DotCong, SoLuong As String
            Dim Pline_DotCong As Point3dCollection
            Dim Str_DotCong(), Prt_DotCong() As String
            Dim Pickpoint_temp As Double ' toa do buoc trinh ga tren khung tracdoc
            Dim Distance, OffsetThepNoi, OffsetGiaCo As Double
            Dim P_Text As Point3d
            Str_DotCong_SoLuong = ""
            've line truoc viec ghi du lieu
            Pline_DotCong = New Point3dCollection
            'Khoi tao toa do X cua BuocTrinh
            Pickpoint_temp = M_General.Pick_Point.X
            ' No +1 here: points sit on the band's bottom line and each line rises OffTemp.
            Dim P_Temp As New Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Of, 0)
            Pline_DotCong.Add(P_Temp)
            Pline_DotCong.Add(New Point3d(P_Temp.X, P_Temp.Y + OffTemp, 0))
            Ulti.AddPline(Pline_DotCong, "ZENLATO_TD_Khung trac doc")
            ' The collection is reused for every line, so it is cleared after each polyline.
            Pline_DotCong.Clear()

            'Ket thuc viec ve duong cao do trac doc
            'bat dau viec ghi du lieu
            'Set text style cho viec viet du lieu
            SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            'Xu ly cho doan dau tien
            'Doan thu hai den cuoi cung trong group
            For R_i = Row_i To Row_N
                'The ten cua OffSet Doan R_i trong Group
                OffsetThepNoi = CDbl(GetCellValue(R_i, M_General.Col_RongHGD))
                ' Widths are not divided by TD_TLN here; the whole Distance is divided when
                ' positions are computed.
                OffsetGiaCo = CDbl(GetCellValue(R_i, M_General.Col_RongHGC))
                Str_DotCong_SoLuong = ""
                DotCong = CStr(GetCellValue(R_i, Col_DotCong))

                ' Any "-" in the cell starts a new part, including one inside a label. Empty parts,
                ' as after a closing "-", are dropped.
                Str_DotCong = DotCong.Split(New Char() {"-"c}, StringSplitOptions.RemoveEmptyEntries)
                If Str_DotCong.Count > 1 Then
                    For i = 0 To Str_DotCong.Count - 1
                        Prt_DotCong = Str_DotCong(i).Split(":")
                        ' A part without ":" has no distance and is skipped.
                        If Prt_DotCong.Count < 2 Then Continue For
                        Str_DotCong_SoLuong = Prt_DotCong(1)
                        Distance = CDbl(Prt_DotCong(0))
                        ' Text of three characters or fewer, empty included, is all quantity and no
                        ' label. Example: part "12.5:AB007" gives distance 12.5, label "AB", quantity
                        ' "007".
                        DotCong = Mid(Str_DotCong_SoLuong, 1, Max(Len(Str_DotCong_SoLuong) - 3, 0))
                        SoLuong = Strings.Right(Str_DotCong_SoLuong, 3)
                        ' Only the first part gets half the start width and only the last half the
                        ' end width, so the sub-segments line up with the other bands only when
                        ' the part distances add up to the row's Col_Length.
                        If i = 0 Then
                            ' Cong dang dau tien trong Group
                            Distance = Distance + OffsetThepNoi / 2
                        ElseIf i = Str_DotCong.Count - 1 Then
                            ' Cong Cuoi trong Group
                            Distance = Distance + OffsetGiaCo / 2
                        End If
                        ' For TD_ConfigLoaiCong 1 the label goes one text height above the band
                        ' middle and the quantity one height below it; 2 and 3 write a single text
                        ' at the middle. Any other value writes no text but still draws the lines
                        ' and advances.
                        P_Text = New Point3d(P_Temp.X + Distance / M_General.TD_TLN / 2, P_Temp.Y + OffTemp / 2 + M_General.TD_Text_Height, 0)
                        'Xac dinh truong hop ve
                        If M_General.TD_ConfigLoaiCong = 1 Then 'Ve Cong ca DotCong va SoLuong
                            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                            Ulti.AddText(DotCong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                            P_Text = New Point3d(P_Text.X, P_Text.Y - 2 * M_General.TD_Text_Height, 0)
                            Ulti.AddText(SoLuong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                        ElseIf M_General.TD_ConfigLoaiCong = 2 Then
                            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                            P_Text = New Point3d(P_Temp.X + Distance / M_General.TD_TLN / 2, P_Temp.Y + OffTemp / 2, 0)
                            Ulti.AddText(DotCong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                        ElseIf M_General.TD_ConfigLoaiCong = 3 Then
                            P_Text = New Point3d(P_Temp.X + Distance / M_General.TD_TLN / 2, P_Temp.Y + OffTemp / 2, 0)
                            'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                            Ulti.AddText(SoLuong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                        End If
                        'Di chuyen vi tri ben trai P_temp sang ben phai doan moi
                        P_Temp = New Point3d(P_Temp.X + Distance / M_General.TD_TLN, P_Temp.Y, 0)
                        'Ve line giua cac Doan
                        Pline_DotCong.Add(P_Temp)
                        Pline_DotCong.Add(New Point3d(P_Temp.X, P_Temp.Y + OffTemp, 0))
                        Ulti.AddPline(Pline_DotCong, "ZENLATO_TD_Khung trac doc")
                        Pline_DotCong.Clear()
                    Next
                Else
                    ' In the one-part case any ":" is ignored and the distance comes from
                    ' Col_Length.
                    Str_DotCong_SoLuong = DotCong
                    'Chieu dai TEM cua doan dang xu ly: lien ket voi The thep noi va The gia co
                    Distance = CDbl(GetCellValue(R_i, Col_Length) + OffsetThepNoi / 2 + OffsetGiaCo / 2)
                    DotCong = Mid(Str_DotCong_SoLuong, 1, Max(Len(Str_DotCong_SoLuong) - 3, 0))
                    SoLuong = Strings.Right(Str_DotCong_SoLuong, 3)
                    P_Text = New Point3d(P_Temp.X + Distance / M_General.TD_TLN / 2, P_Temp.Y + OffTemp / 2 + M_General.TD_Text_Height, 0)
                    'Xac dinh truong hop ve
                    If M_General.TD_ConfigLoaiCong = 1 Then 'Ve Cong ca DotCong va SoLuong
                        'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                        Ulti.AddText(DotCong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                        P_Text = New Point3d(P_Text.X, P_Text.Y - 2 * M_General.TD_Text_Height, 0)
                        Ulti.AddText(SoLuong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                    ElseIf M_General.TD_ConfigLoaiCong = 2 Then
                        'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                        P_Text = New Point3d(P_Temp.X + Distance / M_General.TD_TLN / 2, P_Temp.Y + OffTemp / 2, 0)
                        Ulti.AddText(DotCong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                    ElseIf M_General.TD_ConfigLoaiCong = 3 Then
                        P_Text = New Point3d(P_Temp.X + Distance / M_General.TD_TLN / 2, P_Temp.Y + OffTemp / 2, 0)
                        'AddText(MText, InsertionPoint, Layer_Name, Text_Height, Rotation, Haz: thang or canh bien, Vaz: tren or duoi)
                        Ulti.AddText(SoLuong, P_Text, "ZENLATO_TD_Dot cong", M_General.TD_Text_Height, 0, 1, 3)
                    End If
                    'Di chuyen vi tri ben trai P_temp sang ben phai doan moi
                    P_Temp = New Point3d(P_Temp.X + Distance / M_General.TD_TLN, P_Temp.Y, 0)
                    'Ve line giua cac Doan
                    Pline_DotCong.Add(P_Temp)
                    Pline_DotCong.Add(New Point3d(P_Temp.X, P_Temp.Y + OffTemp, 0))
                    Ulti.AddPline(Pline_DotCong, "ZENLATO_TD_Khung trac doc")
                    Pline_DotCong.Clear()
                End If
            Next
            'Ket thuc ve khung Tron trac doc va  viet du lieu cho ham ga
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

End Class
