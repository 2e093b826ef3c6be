Imports Microsoft.Win32
Imports AlneNex

''' <summary>
''' GetExcelData reads the workbook that RecentFile, SheetName and SheetManhole name: a pipe sheet with
''' three header rows and a manhole sheet with two. Registry values (and LIC, set as Welcome writes it) are put back after each test.
''' </summary>
Public Class ExcelDataTests
    Private Const ZenKey As String = "HKEY_CURRENT_USER\SOFTWARE\ZENLATO"
    Private Shared ReadOnly Book As String = IO.Path.Combine(IO.Path.GetTempPath(), "zenlato-exceldata.xlsx")

    Shared Sub New()
        Dim hoGa As Object() = New Object(14) {}
        hoGa(0) = "H1" : hoGa(1) = 5.2 : hoGa(14) = 3.3
        ' The row whose start-manhole cell (column B) is empty ends the pipe table.
        XlsxFile.Write(Book,
            ("Cong", {New Object() {"Bảng cống"}, New Object() {"STT", "Hố ga đầu", "Hố ga cuối"}, New Object() {"A", "B", "C"},
                      New Object() {1, "H1", "H2", "Ha", "Hb", 3.5}, New Object() {2, "H2", "H3", "Hb", "Hb", 3.4},
                      New Object() {Nothing, Nothing, "ghi chú"}}),
            ("HoGa", {New Object() {"Bảng hố ga"}, New Object() {"Tên hố ga", "CĐ thiết kế"}, hoGa, New Object() {"H2", 5.1}}))
    End Sub

    Private Shared Sub WithWorkbook(file As String, sheet As String, manhole As String, body As Action)
        Dim names As String() = {"RecentFile", "SheetName", "SheetManhole", "LIC"}
        Dim old As Object() = names.Select(Function(n) Registry.GetValue(ZenKey, n, Nothing)).ToArray()
        Registry.SetValue(ZenKey, "RecentFile", file)
        Registry.SetValue(ZenKey, "SheetName", sheet)
        Registry.SetValue(ZenKey, "SheetManhole", manhole)
        ' LIC as Welcome writes it (False): the dialog's trial check reads it on load.
        Ulti.WriteVTDinWindowsVersion("LIC", "False")
        Try
            body()
        Finally
            For i As Integer = 0 To names.Length - 1
                If old(i) Is Nothing Then
                    Registry.CurrentUser.OpenSubKey("SOFTWARE\ZENLATO", True).DeleteValue(names(i), False)
                Else
                    Registry.SetValue(ZenKey, names(i), old(i))
                End If
            Next
        End Try
    End Sub

    <Fact>
    Public Sub ActiveSheet_FillsProfileDialogGridWithPipeRows()
        WithWorkbook(Book, "Cong", "HoGa",
            Sub()
                Using dlg As New Dlg_TDVeTracDoc
                    dlg.Show()
                    Dim grid = CType(dlg.Controls.Find("DatabaseExcel", True)(0), DataGridView)
                    Assert.Equal(2, grid.RowCount)
                    ' Grid row 0 is STT 1; grid columns are sheet columns from A (Col_TenHGD = 1 is B).
                    Assert.Equal(1.0, grid.Rows(0).Cells(0).Value)
                    Assert.Equal("H1", grid.Rows(0).Cells(1).Value)
                    Assert.Equal("H3", grid.Rows(1).Cells(2).Value)
                    Assert.Equal(3.4, grid.Rows(1).Cells(5).Value)
                    dlg.Close()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ManholeSheet_GivesNameDesignAndBottomLevels()
        WithWorkbook(Book, "Cong", "HoGa",
            Sub()
                Dim hoGa As DataTable = GetExcelData.LoadDataHoGa()
                Assert.Equal(2, hoGa.Rows.Count)
                Assert.Equal("H1", hoGa.Rows(0)(0))
                Assert.Equal(5.2, hoGa.Rows(0)(1))
                Assert.Equal(3.3, hoGa.Rows(0)(14))
            End Sub)
    End Sub

    <Fact>
    Public Sub MissingWorkbookOrSheet_GivesNothing()
        WithWorkbook(Book & ".missing", "Cong", "HoGa", Sub() Assert.Null(GetExcelData.LoadDataActiveSheet()))
        WithWorkbook(Book, "Cong", "Khong co", Sub() Assert.Null(GetExcelData.LoadDataHoGa()))
    End Sub
End Class
