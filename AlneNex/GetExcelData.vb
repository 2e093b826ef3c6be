Option Compare Text
Imports System.IO
Imports ExcelDataReader

''' <summary>
''' Đọc bảng tính ZENLATO: đường dẫn file (RecentFile), sheet cống (SheetName) và sheet hố ga
''' (SheetManhole) lấy từ registry do Welcome ghi. Dòng 0 của bảng trả về là dòng dữ liệu đầu tiên,
''' cột 0 là cột A của sheet (đánh số như M_General.Col_*). Trả về Nothing khi không đọc được file
''' hoặc không có sheet.
''' </summary>
Public Module GetExcelData
    ' Sheet cống: 3 dòng tiêu đề, dữ liệu từ dòng 4 (như ZENLATO_BD quét cột B từ dòng 4).
    ' Sheet hố ga: 2 dòng tiêu đề, dữ liệu từ dòng 3 (như BD_UpdateManhole_V2).
    Const SoDongTieuDeCong As Integer = 3
    Const SoDongTieuDeHoGa As Integer = 2

    Public Function LoadDataActiveSheet() As DataTable
        Return LoadSheet(ReadZENLATORegistry("SheetName"), SoDongTieuDeCong, Col_TenHGD)
    End Function

    Public Function LoadDataHoGa() As DataTable
        Return LoadSheet(ReadZENLATORegistry("SheetManhole"), SoDongTieuDeHoGa, 0)
    End Function

    ''' <summary>
    ''' Bỏ qua SoDongTieuDe dòng đầu; dữ liệu dừng ở dòng đầu tiên có ô CotTen trống.
    ''' </summary>
    Private Function LoadSheet(ByVal SheetName As String, ByVal SoDongTieuDe As Integer, ByVal CotTen As Integer) As DataTable
        Try
            ' FileShare.ReadWrite: file vẫn đọc được khi đang mở trong Excel
            Using stream As FileStream = File.Open(ReadZENLATORegistry("RecentFile"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                    Do
                        If reader.Name = SheetName Then
                            Dim Data As New DataTable(SheetName)
                            For c As Integer = 0 To reader.FieldCount - 1
                                Data.Columns.Add(ConvertNumToLetter(c), GetType(Object))
                            Next
                            Dim Dong As Integer = 0
                            While reader.Read()
                                Dong += 1
                                If Dong > SoDongTieuDe Then
                                    If CStr(reader.GetValue(CotTen)) = "" Then Exit While
                                    Dim values(reader.FieldCount - 1) As Object
                                    For c As Integer = 0 To reader.FieldCount - 1
                                        values(c) = reader.GetValue(c)
                                    Next
                                    Data.Rows.Add(values)
                                End If
                            End While
                            Return Data
                        End If
                    Loop While reader.NextResult()
                End Using
            End Using
        Catch ex As System.Exception
        End Try
        Return Nothing
    End Function
End Module
