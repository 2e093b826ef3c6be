' Draws a longitudinal profile of a drainage line into the AutoCAD drawing from grid rows read
' with GetCellValue: pipes as open polylines and manholes as closed rectangles. TD_DrawPipe and
' TD_DrawManhole both start at the shared Pick_Point and walk rows Row_i to Row_N with the same
' horizontal step: the grid length plus half of each end manhole's width. Given the same rows and
' columns, each pipe line therefore ends at a manhole wall. Horizontal distances are divided by
' TD_TLN, and elevations are measured from M_General.MSS and divided by TD_TLD. Layer names, the
' option flags and the slab thicknesses are form-level state that is read but never set here.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices

Imports Acad = Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD

Imports System.Management
Imports System.Security.Cryptography

Partial Public Class Dlg_TDVeTracDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws each row's pipe as an invert line and a crown line, plus two wall-thickness lines when
    ''' TD_Op_Congngoai is False; the Col_ arguments are grid column indexes. Any exception ends the
    ''' loop silently, so the rows after the failing one are not drawn.
    ''' </summary>
    Sub TD_DrawPipe(ByVal Col_Length As Integer, ByVal Col_DK As Integer, ByVal Col_CDDCD As Integer, ByVal Col_CDDCC As Integer, _
                    ByVal Col_BeDayCong As Integer, ByVal Col_RongHGD As Integer, ByVal Col_RongHGC As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer)
        Try
            Dim pts3dColl As New Point3dCollection
            Dim p1, p2, p3, p4 As Point3d
            Dim Length, CaoDoDayDau, CaoDoDayCuoi, BeDayCong, DK, LtvNgang, GocNghieng, RongHGD, RongHGC As Double
            Dim LoaiCongHopTron As Integer

            ' x_ is the center of the current row's start manhole; it starts at Pick_Point.X, the
            ' same origin TD_DrawManhole uses, and moves one row span per iteration.
            Dim x_ As Double = Pick_Point.X
            For i As Integer = Row_i To Row_N
                RongHGD = CDbl(GetCellValue(i, Col_RongHGD))
                RongHGC = CDbl(GetCellValue(i, Col_RongHGC))
                ' The span runs center to center between the two manholes: a grid length of 20
                ' with start width 1.0 and end width 1.2 gives Length 21.1.
                Length = CDbl(GetCellValue(i, Col_Length) + RongHGD / 2 + RongHGC / 2)

                CaoDoDayDau = CDbl(GetCellValue(i, Col_CDDCD))
                CaoDoDayCuoi = CDbl(GetCellValue(i, Col_CDDCC))
                BeDayCong = CDbl(GetCellValue(i, Col_BeDayCong))

                LoaiCongHopTron = CInt(GetCellValue(i, M_General.Col_LoaiCongHopTron))
                If LoaiCongHopTron = 1 Then
                    DK = CDbl(GetCellValue(i, Col_DK))
                Else
                    DK = CDbl(GetCellValue(i, Col_DK))
                End If


                'Ve duong day cong
                p1 = New Point3d(x_ + RongHGD / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayDau - M_General.MSS) / TD_TLD, 0)
                ' With Length 21.1, widths 1.0 and 1.2, and TD_TLN 1, the line spans x_+0.5 to
                ' x_+20.5, exactly the grid length of 20 between the two walls. Y is the elevation
                ' above MSS divided by TD_TLD: elevation 12.5 with MSS 10 and TD_TLD 0.1 gives
                ' Pick_Point.Y + 25.
                p2 = New Point3d(x_ + Length / TD_TLN - RongHGC / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayCuoi - M_General.MSS) / TD_TLD, 0)
                pts3dColl.Add(p1) : pts3dColl.Add(p2)
                ' The shared point collection is cleared right after each polyline so the next
                ' segment does not inherit these points.
                AddPlineLTS(pts3dColl, "ZENLATO_TD_Cong thoat nuoc", TD_LinetypeScale) : pts3dColl.Clear()

                'Tinh goc nghieng so voi phuong ngang
                GocNghieng = GetAngle2Pt(Pnt3dToPnt2d(p1), Pnt3dToPnt2d(p2))

                'Ve duong bulong Day ong
                LtvNgang = DK / 1000 / Math.Cos(GocNghieng)

                ' The crown is the invert shifted up by LtvNgang, which is DK/1000 divided by the
                ' cosine of the slope angle taken between p1 and p2 in drawing coordinates. This
                ' keeps the perpendicular distance at DK/1000 on a sloped pipe; on a level pipe
                ' the cosine is 1 and the offset is DK/1000 itself.
                p3 = New Point3d(x_ + RongHGD / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayDau - M_General.MSS + LtvNgang) / TD_TLD, 0)
                p4 = New Point3d(x_ + Length / TD_TLN - RongHGC / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayCuoi - M_General.MSS + LtvNgang) / TD_TLD, 0)
                pts3dColl.Add(p3) : pts3dColl.Add(p4)
                AddPlineLTS(pts3dColl, "ZENLATO_TD_Cong thoat nuoc", TD_LinetypeScale) : pts3dColl.Clear()

                ' The outer wall lines sit BeDayCong below the invert and above the crown, with
                ' the same cosine correction; p1 to p4 are overwritten here and are rebuilt at the
                ' start of the next row.
                If TD_Op_Congngoai = False Then
                    'Ve duong day cong Be day cong
                    p1 = New Point3d(p1.X, p1.Y - BeDayCong / TD_TLD / Math.Cos(GocNghieng), 0)
                    p2 = New Point3d(p2.X, p2.Y - BeDayCong / TD_TLD / Math.Cos(GocNghieng), 0)
                    pts3dColl.Add(p1) : pts3dColl.Add(p2)
                    AddPlineLTS(pts3dColl, "ZENLATO_TD_Cong thoat nuoc", TD_LinetypeScale) : pts3dColl.Clear()

                    'Ve duong bulong Day ong
                    p3 = New Point3d(p3.X, p3.Y + BeDayCong / TD_TLD / Math.Cos(GocNghieng), 0)
                    p4 = New Point3d(p4.X, p4.Y + BeDayCong / TD_TLD / Math.Cos(GocNghieng), 0)
                    pts3dColl.Add(p3) : pts3dColl.Add(p4)
                    AddPlineLTS(pts3dColl, "ZENLATO_TD_Cong thoat nuoc", TD_LinetypeScale) : pts3dColl.Clear()
                End If

                ' Moves to the next row's start manhole center, the same step TD_DrawManhole adds
                ' to pX.
                x_ = x_ + Length / TD_TLN
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws the start manhole of Row_i, then the end manhole of every row, each as a rectangle
    ''' running from the top elevation down to the bottom, with optional slab outlines around it.
    ''' Only AutoCAD runtime exceptions are swallowed; others, such as a failed CDbl conversion,
    ''' reach the caller.
    ''' </summary>
    Sub TD_DrawManhole(ByVal Col_Length As Integer, ByVal Col_CDTKD As Integer, ByVal Col_CDTKC As Integer, ByVal Col_CDDHGD As Integer, ByVal Col_CDDHGC As Integer, _
                       ByVal Col_RongHGD As Integer, ByVal Col_RongHGC As Integer, ByVal Row_i As Integer, ByVal Row_N As Integer)
        Try
            Dim pts3dColl As New Point3dCollection
            Dim Length, CaoDoTKD, CaoDoTKC, CaoDoDayHGD, CaoDoDayHGC, RongHGD, RongHGC As Double
            ' pX is the current manhole center; it starts at Pick_Point.X, matching TD_DrawPipe,
            ' whose first pipe begins RongHGD/2 to the right of it.
            Dim pX As Double = Pick_Point.X

            RongHGD = CDbl(GetCellValue(Row_i, Col_RongHGD))
            RongHGC = CDbl(GetCellValue(Row_i, Col_RongHGC))

            CaoDoTKD = CDbl(GetCellValue(Row_i, Col_CDTKD))
            CaoDoDayHGD = CDbl(GetCellValue(Row_i, Col_CDDHGD))

            'Ve hamgatren ddoad va mep be day ban day
            pts3dColl.Add(New Point3d(pX - RongHGD / 2 / TD_TLN, Pick_Point.Y + (CaoDoTKD - M_General.MSS) / TD_TLD, 0))
            ' Corners go top-left, top-right, bottom-right, bottom-left, centered on pX; a width
            ' of 1.0 with TD_TLN 1 spans pX-0.5 to pX+0.5.
            pts3dColl.Add(New Point3d(pX + RongHGD / 2 / TD_TLN, Pick_Point.Y + (CaoDoTKD - M_General.MSS) / TD_TLD, 0))
            pts3dColl.Add(New Point3d(pX + RongHGD / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD, 0))
            pts3dColl.Add(New Point3d(pX - RongHGD / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD, 0))
            AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()

            ' With TD_Op_HGngoai set, only an optional strip is drawn, 0.1 wider per side and
            ' hanging TD_BeDayBTLot below the bottom. Otherwise a body outline 0.2 wider per side
            ' reaches TD_BeDayBanDayHG below the bottom, with an optional strip 0.3 wider per side
            ' beneath it.
            If TD_Op_HGngoai Then
                'Neu dang ve ho ga dan vuot thi co day ban ngoai
                If TD_ShowBTLot Then
                    'Ve ban long 2 ben ho ga
                    pts3dColl.Add(New Point3d(pX - (RongHGD / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX + (RongHGD / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX + (RongHGD / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX - (RongHGD / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                    AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()
                End If
            Else
                'Neu dang ve da non vua thong thuong thi se co day ban day
                pts3dColl.Add(New Point3d(pX - (RongHGD / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoTKD - M_General.MSS) / TD_TLD, 0))
                ' The extra widths are added before dividing by TD_TLN, so they are in grid length
                ' units; for width 1.0 and TD_TLN 1 this outline spans pX-0.7 to pX+0.7.
                pts3dColl.Add(New Point3d(pX + (RongHGD / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoTKD - M_General.MSS) / TD_TLD, 0))
                pts3dColl.Add(New Point3d(pX + (RongHGD / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                pts3dColl.Add(New Point3d(pX - (RongHGD / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()

                'Ve ban long 2 ben ho ga
                If TD_ShowBTLot Then
                    ' The strip's top is the bottom of the body outline, so the two share an edge;
                    ' for width 1.0 it spans pX-0.8 to pX+0.8.
                    pts3dColl.Add(New Point3d(pX - (RongHGD / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX + (RongHGD / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX + (RongHGD / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX - (RongHGD / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGD - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                    AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()
                End If
            End If

            ' Only the first row's start manhole is drawn above; each row here adds just its end
            ' manhole, at the position reached by pX.
            For i As Integer = Row_i To Row_N
                RongHGD = CDbl(GetCellValue(i, Col_RongHGD))
                RongHGC = CDbl(GetCellValue(i, Col_RongHGC))

                CaoDoTKC = CDbl(GetCellValue(i, Col_CDTKC))
                CaoDoDayHGC = CDbl(GetCellValue(i, Col_CDDHGC))

                ' Uses the same step as TD_DrawPipe's x_: a grid length of 20 with widths 1.0 and
                ' 1.2 at TD_TLN 1 moves pX by 21.1. That puts this manhole's left wall at 20.5,
                ' where the pipe line stops.
                pX = pX + GetCellValue(i, Col_Length) / TD_TLN + RongHGD / 2 / TD_TLN + RongHGC / 2 / TD_TLN

                'Ve hamgatren ddoad va mep be day ban day
                pts3dColl.Add(New Point3d(pX - RongHGC / 2 / TD_TLN, Pick_Point.Y + (CaoDoTKC - M_General.MSS) / TD_TLD, 0))
                ' The same rectangle as the first manhole, but built from this row's end top and
                ' bottom elevations and width RongHGC.
                pts3dColl.Add(New Point3d(pX + RongHGC / 2 / TD_TLN, Pick_Point.Y + (CaoDoTKC - M_General.MSS) / TD_TLD, 0))
                pts3dColl.Add(New Point3d(pX + RongHGC / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD, 0))
                pts3dColl.Add(New Point3d(pX - RongHGC / 2 / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD, 0))
                AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()

                ' The same two surround options as for the first manhole, sized by RongHGC and
                ' based on CaoDoTKC and CaoDoDayHGC.
                If TD_Op_HGngoai Then
                    'Neu dang ve ho ga dan vuot thi co day ban ngoai
                    If TD_ShowBTLot Then
                        'Ve ban long 2 ben ho ga
                        pts3dColl.Add(New Point3d(pX - (RongHGC / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD, 0))
                        pts3dColl.Add(New Point3d(pX + (RongHGC / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD, 0))
                        pts3dColl.Add(New Point3d(pX + (RongHGC / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                        pts3dColl.Add(New Point3d(pX - (RongHGC / 2 + 0.1) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                        AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()
                    End If
                Else
                    'Neu dang ve da non vua thong thuong thi se co day ban day
                    pts3dColl.Add(New Point3d(pX - (RongHGC / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoTKC - M_General.MSS) / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX + (RongHGC / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoTKC - M_General.MSS) / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX + (RongHGC / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                    pts3dColl.Add(New Point3d(pX - (RongHGC / 2 + 0.2) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                    AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()

                    'Ve ban long 2 ben ho ga
                    If TD_ShowBTLot Then
                        pts3dColl.Add(New Point3d(pX - (RongHGC / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                        pts3dColl.Add(New Point3d(pX + (RongHGC / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD, 0))
                        pts3dColl.Add(New Point3d(pX + (RongHGC / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                        pts3dColl.Add(New Point3d(pX - (RongHGC / 2 + 0.3) / TD_TLN, Pick_Point.Y + (CaoDoDayHGC - M_General.MSS) / TD_TLD - TD_BeDayBanDayHG / TD_TLD - TD_BeDayBTLot / TD_TLD, 0))
                        AddPlineClosed(pts3dColl, "ZENLATO_TD_Ho ga", "ByLayer") : pts3dColl.Clear()
                    End If
                End If

            Next

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub


    Private Sub btnXrefClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Keeps tbStart from going above tbEnd by pulling it back to tbEnd's value; equal values are
    ''' allowed.
    ''' </summary>
    Private Sub tbStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbStart.ValueChanged
        If Me.tbStart.Value > Me.tbEnd.Value Then
            Me.tbStart.Value = Me.tbEnd.Value
        End If

    End Sub

End Class
