' Draws the fixed parts of a pipe longitudinal profile into the active AutoCAD drawing for grid
' rows Row_i to Row_N, read through GetCellValue. V3_DauTracDoc loads header settings from the XML
' config into M_General, then draws the left header column with its labelled rows, the frame lines
' and the title with the scale text, and in layout mode one frame per sheet width. TD_WriteDDDK
' and TD_WriteCaoDo each fill one band below the pick point. All three use M_General.Pick_Point as
' the origin and space segments the same way: pipe length plus half of each end manhole width,
' divided by TD_TLN. Option Compare Text makes string comparisons such as xnr.Name = "TD_Layout"
' case-insensitive.
Option Compare Text
Imports Autodesk.AutoCAD
Partial Public Class Dlg_TDVeTracDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the header column and outer frame. It runs in three steps: read the config, draw one
    ''' row per enabled header flag while accumulating their heights, then draw the title, either
    ''' free-standing or inside layout frames. SUMHeaderHeight is the total header depth below
    ''' Pick_Point, and the vertical lines and layout rectangles drawn later depend on it.
    ''' </summary>
    Public Sub V3_DauTracDoc(ByVal Row_i As Integer, ByVal Row_N As Integer)
        Try
            Dim TD_Ngang As Double
            Dim Pline_Point1, Pline_Point2, Text_Point As Autodesk.AutoCAD.Geometry.Point3d
            Dim Pline_Coll As New Autodesk.AutoCAD.Geometry.Point3dCollection
            Dim TextString, TextString1 As String

            Dim HeaderNames As New Generic.List(Of String)

            ' Setting XmlResolver to Nothing keeps the reader from resolving external resources
            ' referenced by the config file.
            Dim xnr As Xml.XmlReader = New Xml.XmlTextReader(M_General.ConfigFile) With {.XmlResolver = Nothing}
            Do While (xnr.Read())
                If xnr.NodeType = Xml.XmlNodeType.Element Then
                    ' HeaderNames receives one entry per TD_Header_Name1..12 element, in the order
                    ' the elements appear in the file, so list indexes follow file order.
                    For Nc = 1 To 12
                        If xnr.Name = "TD_Header_Name" & Nc Then HeaderNames.Add(xnr.ReadInnerXml().ToString())
                    Next
                    If xnr.Name = "TD_Header_Check" Then M_General.TD_Header_Check = xnr.ReadInnerXml().ToString()
                    If xnr.Name = "TD_Header_Header" Then M_General.TD_Header_Header = xnr.ReadInnerXml().ToString()
                    ' Option Strict is off, so the inner text is compared numerically with 1. A
                    ' value of "1" keeps header names as written, and any other value switches
                    ' them to upper case in the drawing loop below.
                    If xnr.Name = "TD_Header_TextCase" Then If (xnr.ReadInnerXml().ToString()) = 1 Then M_General.TD_Header_TextCase = False Else M_General.TD_Header_TextCase = True
                    If xnr.Name = "TD_Layout" Then M_General.TD_Layout = xnr.ReadInnerXml().ToString()
                End If
            Loop
            xnr.Close()
            ' When the flag is set, the settings read above are overridden. Only the first six of
            ' the twelve header rows are enabled, drawing is capped at row 15, and layout mode is
            ' turned off.
            M_General.TrialVersion = Not (Ulti.ReadWindowsVersion())
            If M_General.TrialVersion = True Then
                M_General.TD_Header_Check = "111111000000"
                M_General.TD_DrawAll = False
                M_General.TD_EndRow = 15
                M_General.TD_Layout = False
                M_General.TD_MSSChange = False
            End If

            Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")

            ' This is the header text X offset from Pick_Point: three units inside the left
            ' border, which sits at TD_LengthDauTD + 5. For example, with TD_LengthDauTD = 40 the
            ' border is at X - 45 and the names start at X - 43.
            TD_Ngang = M_General.TD_LengthDauTD + 5 - 2

            'Lấy chiều dài hố ga
            Dim SumTD_NgangHG As Double = 0
            ' This is the real horizontal extent of the run. Each row contributes its length plus
            ' half the start and end manhole widths. For example, length 30 with widths 1 and 1.2
            ' adds 31.1. The sum is divided by TD_TLN wherever it becomes a drawing distance.
            For i = Row_i To Row_N
                SumTD_NgangHG = SumTD_NgangHG + GetCellValue(i, M_General.Col_Length) + GetCellValue(i, M_General.Col_RongHGD) / 2 + GetCellValue(i, M_General.Col_RongHGC) / 2
            Next

            'khung bao
            Pline_Point1 = Ulti.Pt2dToPt3d(New Geometry.Point2d(M_General.Pick_Point.X - M_General.TD_LengthDauTD - 5, M_General.Pick_Point.Y))
            ' The right edge sits 5 units past the scaled run, mirroring the 5-unit gap on the
            ' left.
            Pline_Point2 = Ulti.Pt2dToPt3d(New Geometry.Point2d(M_General.Pick_Point.X + SumTD_NgangHG / M_General.TD_TLN + 5, M_General.Pick_Point.Y))

            Pline_Coll.Add(Pline_Point1)
            Pline_Coll.Add(Pline_Point2)

            Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
            Pline_Coll.Clear()

            'khung line
            Dim SUMHeaderHeight As Double = 0
            Dim HeaderHeight, Y_HeaderName As Double
            For k As Integer = 1 To 12
                ' Position k of TD_Header_Check must be a digit, and only "1" draws header row k.
                ' With "111111000000", rows 1 to 6 are drawn.
                If Convert.ToInt32(Mid(M_General.TD_Header_Check, k, 1)) = 1 Then
                    ' The config is reopened for every enabled row to read its height. If
                    ' TD_Header_H{k}Height is absent, HeaderHeight keeps the value from the
                    ' previous enabled row, or 0 for the first.
                    xnr = New Xml.XmlTextReader(M_General.ConfigFile) With {.XmlResolver = Nothing}
                    Do While (xnr.Read())
                        If xnr.NodeType = Xml.XmlNodeType.Element Then
                            If xnr.Name = "TD_Header_H" & k & "Height" Then HeaderHeight = Convert.ToDouble(xnr.ReadInnerXml().ToString())
                        End If
                    Loop
                    xnr.Close()

                    ' Each name is centred vertically in its row. With heights 10 and 8, the first
                    ' name is 5 below Pick_Point and the second is 14 below, and the row bottoms
                    ' are at 10 and 18.
                    Y_HeaderName = SUMHeaderHeight + HeaderHeight / 2
                    SUMHeaderHeight = SUMHeaderHeight + HeaderHeight

                    ' The letter at position k of TD_Header_Header is mapped by ConvertLetterToNum
                    ' to an index into HeaderNames. This chooses which configured name appears in
                    ' row k, independently of the row order.
                    TextString = Mid(M_General.TD_Header_Header, k, 1)
                    Dim j As Integer = M_General.ConvertLetterToNum(TextString)

                    Pline_Point1 = Ulti.PolarPt(Pline_Point1, 0, HeaderHeight)
                    Text_Point = New Geometry.Point3d(M_General.Pick_Point.X - TD_Ngang, M_General.Pick_Point.Y - Y_HeaderName, 0)

                    Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
                    If M_General.TD_Header_TextCase = False Then TextString1 = HeaderNames(j) Else TextString1 = UCase(HeaderNames(j))
                    Ulti.AddText(TextString1, Text_Point, "ZENLATO_TD_Dau trac doc", M_General.TD_Text_Height, 0, 0, 3)

                    ' A horizontal line is drawn across the full frame width at the bottom of each
                    ' enabled row.
                    Pline_Point1 = New Geometry.Point3d(M_General.Pick_Point.X - M_General.TD_LengthDauTD - 5, M_General.Pick_Point.Y - SUMHeaderHeight, 0)
                    Pline_Point2 = New Geometry.Point3d(M_General.Pick_Point.X + SumTD_NgangHG / M_General.TD_TLN + 5, M_General.Pick_Point.Y - SUMHeaderHeight, 0)

                    Pline_Coll.Add(Pline_Point1)
                    Pline_Coll.Add(Pline_Point2)

                    Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
                    Pline_Coll.Clear()
                End If
            Next


            ' Three verticals follow, spanning the full header depth: the left border, the divider
            ' 5 units left of Pick_Point between the header column and the profile, and the right
            ' border.
            Pline_Point1 = New Geometry.Point3d(M_General.Pick_Point.X - M_General.TD_LengthDauTD - 5, M_General.Pick_Point.Y, 0)
            Pline_Point2 = New Geometry.Point3d(M_General.Pick_Point.X - M_General.TD_LengthDauTD - 5, M_General.Pick_Point.Y - SUMHeaderHeight, 0)

            Pline_Coll.Add(Pline_Point1)
            Pline_Coll.Add(Pline_Point2)

            Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
            Pline_Coll.Clear()

            Pline_Point1 = New Geometry.Point3d(M_General.Pick_Point.X - 5, M_General.Pick_Point.Y, 0)
            Pline_Point2 = New Geometry.Point3d(M_General.Pick_Point.X - 5, M_General.Pick_Point.Y - SUMHeaderHeight, 0)

            Pline_Coll.Add(Pline_Point1)
            Pline_Coll.Add(Pline_Point2)

            Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
            Pline_Coll.Clear()

            Pline_Point1 = New Geometry.Point3d(M_General.Pick_Point.X + SumTD_NgangHG / M_General.TD_TLN + 5, M_General.Pick_Point.Y, 0)
            Pline_Point2 = New Geometry.Point3d(M_General.Pick_Point.X + SumTD_NgangHG / M_General.TD_TLN + 5, M_General.Pick_Point.Y - SUMHeaderHeight, 0)

            Pline_Coll.Add(Pline_Point1)
            Pline_Coll.Add(Pline_Point2)

            Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
            Pline_Coll.Clear()

            ' A signature line is placed rotated 90 degrees along the left border, 1 unit outside
            ' it and starting at the bottom of the header, at 0.75 of the text height. Its wording
            ' and layer depend on the flag set above.
            Text_Point = New Geometry.Point3d(M_General.Pick_Point.X - M_General.TD_LengthDauTD - 6, M_General.Pick_Point.Y - SUMHeaderHeight, 0)
            If M_General.TrialVersion = True Then
                TextString = "Thoát nước ZENLATO [Phiên bản miễn phí] - https://drainage-profile.example"
                Ulti.AddText(TextString, Text_Point, "ZENLATO_TD_Text", 0.75 * M_General.TD_Text_Height, Ulti.DegreeToRadian(90), 0, 1)
            Else
                TextString = "Thoát nước ZENLATO - https://drainage-profile.example"
                Ulti.AddText(TextString, Text_Point, "ZENLATO_TD_Sign", 0.75 * M_General.TD_Text_Height, Ulti.DegreeToRadian(90), 0, 1)
            End If

            'Ve khung bao va chu thich
            Dim CP_TD_Rect_P1, CP_TD_Rect_P2, CP_TD_Rect_P3, CP_TD_Rect_P4 As Geometry.Point3d

            ' The title is built from the start manhole name of the first row and the end manhole
            ' name of the last row.
            TextString = GetCellValue(Row_i, M_General.Col_TenHGD)
            Dim TenHGC As String = GetCellValue(Row_N, M_General.Col_TenHGC)

            Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TEXTSTYLE", "ZENLATO_Arial_Bold")
            'Ve chu tieu de phia tren (Mac dinh)

            If M_General.TD_Layout = False Then
                ' This title is centred over the header and profile, 15 units above the profile
                ' top. The top is (Maximum - MSS) / TD_TLD above Pick_Point. The scale line goes 7
                ' units lower.
                Text_Point = New Geometry.Point3d(M_General.Pick_Point.X + SumTD_NgangHG / M_General.TD_TLN / 2 - M_General.TD_LengthDauTD / 2, M_General.Pick_Point.Y + (M_General.Maximum - M_General.MSS) / M_General.TD_TLD + 15, 0)
                Ulti.AddText("TRẮC DỌC ĐỌAN CỐNG " & TextString & " ÷ " & TenHGC, Text_Point, "ZENLATO_TD_Tieu de", M_General.TD_Text_Height * 2, 0, 1, 3)

                Text_Point = New Geometry.Point3d(M_General.Pick_Point.X + SumTD_NgangHG / M_General.TD_TLN / 2 - M_General.TD_LengthDauTD / 2, M_General.Pick_Point.Y + (M_General.Maximum - M_General.MSS) / M_General.TD_TLD + 8, 0)
                ' The printed scale is the factor times 1000, so TD_TLD = 0.1 prints "1/100".
                Ulti.AddText("Tỷ lệ đứng: 1/" & M_General.TD_TLD * 1000 & "  -  Tỷ lệ ngang: 1/" & M_General.TD_TLN * 1000, Text_Point, "ZENLATO_TD_Tieu de", M_General.TD_Text_Height * 1.5, 0, 1, 3)

            Else
                'Khung bao
                Dim CP_Xref_Length As Double = M_General.TD_XrefLength - M_General.TD_XrefRight - M_General.TD_XrefLeft

                ' The first layout frame spans the usable sheet width CP_Xref_Length, from 5 units
                ' left of the border and 5 units below the header to 20 units above the profile
                ' top.
                CP_TD_Rect_P1 = New Geometry.Point3d(M_General.Pick_Point.X - M_General.TD_LengthDauTD - 5 - 5, M_General.Pick_Point.Y - SUMHeaderHeight - 5, 0)
                CP_TD_Rect_P2 = New Geometry.Point3d(CP_TD_Rect_P1.X, M_General.Pick_Point.Y + (M_General.Maximum - M_General.MSS) / M_General.TD_TLD + 20, 0)
                CP_TD_Rect_P3 = New Geometry.Point3d(CP_TD_Rect_P1.X + CP_Xref_Length, CP_TD_Rect_P2.Y, 0)
                CP_TD_Rect_P4 = New Geometry.Point3d(CP_TD_Rect_P3.X, CP_TD_Rect_P1.Y, 0)

                Pline_Coll.Add(CP_TD_Rect_P1)
                Pline_Coll.Add(CP_TD_Rect_P2)
                Pline_Coll.Add(CP_TD_Rect_P3)
                Pline_Coll.Add(CP_TD_Rect_P4)
                Ulti.AddPlineClosed(Pline_Coll, "ZENLATO_Layout_Khung TD", "ByLayer")
                Pline_Coll.Clear()

                'TEXT_TIEU_DE
                If SumTD_NgangHG / M_General.TD_TLN < CP_Xref_Length - M_General.TD_LengthDauTD - 15 Then
                    ' The whole run fits inside the first frame, minus the header width and a
                    ' 15-unit margin, so the title ends at the last row.
                    TenHGC = GetCellValue(Row_N, M_General.Col_TenHGC)
                Else
                    ' The run overflows the first frame. The title end becomes the row whose
                    ' cumulative total length, scaled, is still inside the frame while the next
                    ' row's length lies past it.
                    For TD_HuongLayHG = Row_i To Row_N
                        Dim TD_HuongLayHG_2 As Integer = TD_HuongLayHG + 1
                        If GetCellValue(TD_HuongLayHG, M_General.Col_TotalLength) / M_General.TD_TLN < CP_Xref_Length - M_General.TD_LengthDauTD - 15 And GetCellValue(TD_HuongLayHG_2, M_General.Col_TotalLength) / M_General.TD_TLN > CP_Xref_Length - M_General.TD_LengthDauTD - 15 Then
                            TenHGC = GetCellValue(TD_HuongLayHG, M_General.Col_TenHGC)
                        End If
                    Next
                End If
                ' An overflowing run gets its title centred on the frame. A run that fits gets its
                ' title centred on the profile, 5 units right of centre.
                If SumTD_NgangHG / M_General.TD_TLN > CP_Xref_Length - M_General.TD_LengthDauTD - 15 Then
                    Text_Point = New Geometry.Point3d(M_General.Pick_Point.X - M_General.TD_LengthDauTD - 10 + CP_Xref_Length / 2, M_General.Pick_Point.Y + (M_General.Maximum - M_General.MSS) / M_General.TD_TLD + 15, 0)
                Else
                    Text_Point = New Geometry.Point3d(M_General.Pick_Point.X + SumTD_NgangHG / M_General.TD_TLN / 2 + 5, M_General.Pick_Point.Y + (M_General.Maximum - M_General.MSS) / M_General.TD_TLD + 15, 0)
                End If

                Ulti.AddText("TRẮC DỌC ĐỌAN CỐNG " & TextString & " ÷ " & TenHGC, Text_Point, "ZENLATO_TD_Tieu de", M_General.TD_Text_Height * 2, 0, 1, 3)

                ' The scale line always sits 7 units below the title.
                Text_Point = New Geometry.Point3d(Text_Point.X, Text_Point.Y - 7, 0)
                Ulti.AddText("Tỷ lệ đứng: 1/" & M_General.TD_TLD * 1000 & "  -  Tỷ lệ ngang: 1/" & M_General.TD_TLN * 1000, Text_Point, "ZENLATO_TD_Tieu de", M_General.TD_Text_Height * 1.5, 0, 1, 3)


                If SumTD_NgangHG / M_General.TD_TLN > CP_Xref_Length - M_General.TD_LengthDauTD - 15 Then
                    ' TD_NgangConLai is the right limit of the current frame, measured from
                    ' Pick_Point in drawing units. Each time a segment boundary crosses it, a
                    ' further frame is drawn and the limit moves right by one frame width.
                    Dim TD_NgangConLai As Double = CP_Xref_Length - M_General.TD_LengthDauTD - 10
                    Dim SumTD_NgangHGL As Double = 0
                    Dim SumTD_NgangHL As Double = 0
                    For TD_HuongLayHG = Row_i To Row_N - 1
                        Dim TD_HuongLayHG_2 As Integer = TD_HuongLayHG + 1
                        SumTD_NgangHGL = SumTD_NgangHGL + GetCellValue(TD_HuongLayHG, M_General.Col_Length) + GetCellValue(TD_HuongLayHG, M_General.Col_RongHGD) / 2 + GetCellValue(TD_HuongLayHG, M_General.Col_RongHGC) / 2
                        ' This is the cumulative extent through the next row. It is recomputed
                        ' from SumTD_NgangHGL rather than accumulated, so the pair brackets the
                        ' boundary between row i and row i+1.
                        SumTD_NgangHL = SumTD_NgangHGL + GetCellValue(TD_HuongLayHG_2, M_General.Col_Length) + GetCellValue(TD_HuongLayHG_2, M_General.Col_RongHGD) / 2 + GetCellValue(TD_HuongLayHG_2, M_General.Col_RongHGC) / 2
                        If SumTD_NgangHGL / M_General.TD_TLN < TD_NgangConLai And SumTD_NgangHL / M_General.TD_TLN > TD_NgangConLai Then
                            'GET HG
                            CP_TD_Rect_P1 = New Geometry.Point3d(M_General.Pick_Point.X + SumTD_NgangHGL / M_General.TD_TLN - 4, CP_TD_Rect_P1.Y, 0)
                            CP_TD_Rect_P2 = New Geometry.Point3d(CP_TD_Rect_P1.X, M_General.Pick_Point.Y + (M_General.Maximum - M_General.MSS) / M_General.TD_TLD + 20, 0)
                            CP_TD_Rect_P3 = New Geometry.Point3d(CP_TD_Rect_P1.X + CP_Xref_Length - M_General.TD_LengthDauTD - 5 - 1, CP_TD_Rect_P2.Y, 0)
                            CP_TD_Rect_P4 = New Geometry.Point3d(CP_TD_Rect_P3.X, CP_TD_Rect_P1.Y, 0)
                            TD_NgangConLai = SumTD_NgangHGL / M_General.TD_TLN + CP_Xref_Length - M_General.TD_LengthDauTD - 10

                            Pline_Coll.Add(CP_TD_Rect_P1)
                            Pline_Coll.Add(CP_TD_Rect_P2)
                            Pline_Coll.Add(CP_TD_Rect_P3)
                            Pline_Coll.Add(CP_TD_Rect_P4)
                            Ulti.AddPlineClosed(Pline_Coll, "ZENLATO_Layout_Khung TD", "ByLayer")
                            Pline_Coll.Clear()

                            'TEXT_TIEU_DE
                            For TD_HuongLayHGT = Row_i To Row_N - 1
                                ' Every row is tested and the last match wins. A row crossing the
                                ' new limit gives the end name. Otherwise, if the whole run ends
                                ' before the limit, the last row's end name is used.
                                Dim TD_HuongLayHGT_2 As Integer = TD_HuongLayHGT + 1
                                If GetCellValue(TD_HuongLayHGT, M_General.Col_TotalLength) / M_General.TD_TLN < TD_NgangConLai And GetCellValue(TD_HuongLayHGT_2, M_General.Col_TotalLength) / M_General.TD_TLN > TD_NgangConLai Then
                                    TenHGC = GetCellValue(TD_HuongLayHGT, M_General.Col_TenHGC)
                                Else
                                    If GetCellValue(Row_N, M_General.Col_TotalLength) / M_General.TD_TLN < TD_NgangConLai Then
                                        TenHGC = GetCellValue(Row_N, M_General.Col_TenHGC)
                                    End If
                                End If
                            Next
                            Text_Point = New Geometry.Point3d((CP_TD_Rect_P1.X + CP_TD_Rect_P4.X) / 2, M_General.Pick_Point.Y + (M_General.Maximum - M_General.MSS) / M_General.TD_TLD + 15, 0)
                            ' A continuation frame's title starts at the manhole that begins the
                            ' first row placed in that frame.
                            Ulti.AddText("TRẮC DỌC ĐỌAN CỐNG " & GetCellValue(TD_HuongLayHG + 1, M_General.Col_TenHGD) & " ÷ " & TenHGC, Text_Point, "ZENLATO_TD_Tieu de", M_General.TD_Text_Height * 2, 0, 1, 2)

                            Text_Point = New Geometry.Point3d(Text_Point.X, Text_Point.Y - 7, 0)
                            Ulti.AddText("Tỷ lệ đứng: 1/" & M_General.TD_TLD * 1000 & "  -  Tỷ lệ ngang: 1/" & M_General.TD_TLN * 1000, Text_Point, "ZENLATO_TD_Tieu de", M_General.TD_Text_Height * 1.5, 0, 1, 2)

                        End If
                    Next
                End If

            End If

        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try

    End Sub
    'Ve so doc duong kinh
    Public Sub TD_WriteDDDK(ByVal Col_Length As Integer, ByVal Col_DoDoc As Integer, ByVal Col_DuongKinh As Integer, ByVal Col_LoaiCong As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Of As Double, ByVal OffTemp As Double)
        ' Fills the band from L_Of - OffTemp to L_Of below Pick_Point. Each segment gets a
        ' diagonal whose direction follows the sign of its slope, with the slope value and the
        ' pipe size placed on opposite sides of it.
        Try
            Dim DoDoc As Double
            Dim DuongKinh As Double
            Dim CD_Ngang As Double
            Dim TextString As String = Nothing
            Dim TextPos0, TextPos1, Text_Point As Autodesk.AutoCAD.Geometry.Point3d

            Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")

            Dim Pline_Coll As New Autodesk.AutoCAD.Geometry.Point3dCollection

            ' Text_Point walks along the top edge of the band. A vertical tick of height OffTemp
            ' marks the start of the first segment.
            Text_Point = New Geometry.Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Of + OffTemp, 0)
            Pline_Coll.Add(Text_Point)
            Pline_Coll.Add(New Geometry.Point3d(Text_Point.X, Text_Point.Y - OffTemp, 0))
            Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
            Pline_Coll.Clear()

            For i = Row_i To Row_N
                DoDoc = Convert.ToDouble(GetCellValue(i, Col_DoDoc))
                DuongKinh = Convert.ToDouble(GetCellValue(i, Col_DuongKinh))
                Dim TD_Rongh_HGD As Double = GetCellValue(i, M_General.Col_RongHGD)
                Dim TD_Rongh_HGC As Double = GetCellValue(i, M_General.Col_RongHGC)
                ' This uses the same segment width rule as the header frame, so the ticks line up
                ' with the frame's horizontal extent.
                CD_Ngang = GetCellValue(i, Col_Length) + TD_Rongh_HGD / 2 + TD_Rongh_HGC / 2

                Dim ZENLATO_KichThuocCongHop As String = GetCellValue(i, M_General.Col_KichThuocCongHop)

                ' A type value of 1 takes the size text directly from the box culvert size column.
                ' Any other value prints "D" with the diameter rounded to a whole number, so 600.4
                ' becomes "D600".
                Dim ZENLATO_LoaiCongHopTron As Integer = GetCellValue(i, M_General.Col_LoaiCongHopTron)
                If ZENLATO_LoaiCongHopTron = 1 Then
                    TextString = ZENLATO_KichThuocCongHop
                Else
                    TextString = "D" & Microsoft.VisualBasic.Format(DuongKinh, "0")
                End If

                ' A positive slope runs the diagonal from the top-left to the bottom-right corner
                ' of the segment cell. The slope text goes 2 units right and 3 up from the cell
                ' centre, and the size goes 2 left and 3 down. A negative slope mirrors both the
                ' diagonal and the labels.
                If DoDoc > 0 Then
                    Pline_Coll.Add(New Geometry.Point3d(Text_Point.X, Text_Point.Y, 0))
                    Pline_Coll.Add(New Geometry.Point3d(Text_Point.X + CD_Ngang / M_General.TD_TLN, Text_Point.Y - OffTemp, 0))
                    TextPos0 = New Geometry.Point3d(Text_Point.X + CD_Ngang / M_General.TD_TLN / 2 + 2, M_General.Pick_Point.Y - L_Of + OffTemp / 2 + 3, 0)
                    TextPos1 = New Geometry.Point3d(Text_Point.X + CD_Ngang / M_General.TD_TLN / 2 - 2, M_General.Pick_Point.Y - L_Of + OffTemp / 2 - 3, 0)
                ElseIf DoDoc < 0 Then
                    Pline_Coll.Add(New Geometry.Point3d(Text_Point.X, Text_Point.Y - OffTemp, 0))
                    Pline_Coll.Add(New Geometry.Point3d(Text_Point.X + CD_Ngang / M_General.TD_TLN, Text_Point.Y, 0))
                    TextPos0 = New Geometry.Point3d(Text_Point.X + CD_Ngang / M_General.TD_TLN / 2 - 2, M_General.Pick_Point.Y - L_Of + OffTemp / 2 + 3, 0)
                    TextPos1 = New Geometry.Point3d(Text_Point.X + CD_Ngang / M_General.TD_TLN / 2 + 2, M_General.Pick_Point.Y - L_Of + OffTemp / 2 - 3, 0)
                End If

                Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
                Pline_Coll.Clear()
                ' The slope is formatted with the configured TD_Precision pattern, the same
                ' pattern used for elevations.
                Ulti.AddText(Microsoft.VisualBasic.Format(DoDoc, M_General.TD_Precision), TextPos0, "ZENLATO_TD_Text", M_General.TD_Text_Height, 0, 1, 3)
                Ulti.AddText(TextString, TextPos1, "ZENLATO_TD_Text", M_General.TD_Text_Height, 0, 1, 3)
                ' The cursor advances by the scaled segment width, and a vertical tick closes the
                ' segment. That tick is also the start tick of the next segment.
                Text_Point = New Geometry.Point3d(Text_Point.X + CD_Ngang / M_General.TD_TLN, Text_Point.Y, 0)
                Pline_Coll.Add(Text_Point)
                Pline_Coll.Add(New Geometry.Point3d(Text_Point.X, Text_Point.Y - OffTemp, 0))
                Ulti.AddPline(Pline_Coll, "ZENLATO_TD_Khung trac doc")
                Pline_Coll.Clear()
            Next i

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes elevations rotated 90 degrees, 1 unit above the line L_Offset below Pick_Point. The
    ''' first label is the start elevation of Row_i at Pick_Point.X. After that, each row's end
    ''' elevation is placed at the cumulative segment boundary. The labels align with the other
    ''' bands only when the caller passes the same length and width columns that those bands read
    ''' from M_General.
    ''' </summary>
    Public Sub TD_WriteCaoDo(ByVal Col_CDDau As Integer, ByVal Col_CDCuoi As Integer, ByVal Col_Length As Integer, ByVal Col_RongHGD As Integer, ByVal Col_RongHGC As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer, ByVal L_Offset As Double)
        Try
            Dim TextString As String
            Dim TextPos As Autodesk.AutoCAD.Geometry.Point3d
            Dim TD_Ngang, ChieuDai As Double
            Dim beta1, beta2 As Double
            '-----CV_Cao_do
            TD_Ngang = M_General.Pick_Point.X
            Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TEXTSTYLE", "ZENLATO_uv-abc")
            ' The start elevation is written once, for the first row only. Start elevations of
            ' later rows are not written.
            TextString = Microsoft.VisualBasic.Format(GetCellValue(Row_i, Col_CDDau), M_General.TD_Precision)

            TextPos = New Geometry.Point3d(M_General.Pick_Point.X, M_General.Pick_Point.Y - L_Offset + 1, 0)
            Ulti.AddText(Trim(TextString), TextPos, "ZENLATO_TD_Text", M_General.TD_Text_Height, Math.PI / 2, 0, 3)
            '----De
            For i = Row_i To Row_N
                ChieuDai = GetCellValue(i, Col_Length) / M_General.TD_TLN
                beta1 = GetCellValue(i, Col_RongHGD) / M_General.TD_TLN 'Rộng hố ga đầu
                beta2 = GetCellValue(i, Col_RongHGC) / M_General.TD_TLN 'Rộng hố ga cuối
                ' The widths are scaled before being halved, which gives the same result as
                ' halving first. For example, Pick_Point.X 100, length 30, widths 1 and 1.2, and
                ' TD_TLN 0.5 give 100 + 60 + 1 + 1.2 = 162.2.
                TD_Ngang = TD_Ngang + ChieuDai + beta1 / 2 + beta2 / 2
                ' Trim removes padding that the Format pattern may leave around the value.
                TextString = Microsoft.VisualBasic.Format(GetCellValue(i, Col_CDCuoi), M_General.TD_Precision)
                TextPos = New Geometry.Point3d(TD_Ngang, M_General.Pick_Point.Y - L_Offset + 1, 0)
                Ulti.AddText(Trim(TextString), TextPos, "ZENLATO_TD_Text", M_General.TD_Text_Height, Math.PI / 2, 0, 3)
            Next i
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

End Class
