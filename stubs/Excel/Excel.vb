' Stand-in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): only the members
' the plug-in calls (Application.ActiveWorkbook, Workbook.ActiveSheet, Worksheet.Cells/Range,
' Range.Value/Cells/Item and enumeration), over a plain in-memory sheet. Excel itself cannot run here.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property ActiveWorkbook As Workbook = New Workbook()
    End Class

    Public Class Workbook
        Public ReadOnly Property ActiveSheet As Worksheet = New Worksheet()
    End Class

    ''' <summary>An in-memory sheet: cell values by 1-based (row, column); an empty cell holds Nothing.</summary>
    Public Class Worksheet
        Friend ReadOnly Values As New Dictionary(Of Long, Object)

        ''' <summary>All cells of the sheet; Cells(row, column) picks one.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        ''' <summary>An A1-style address: "B4", "$B$4", "A1:C5".</summary>
        Public ReadOnly Property Range(ByVal Cell1 As String) As Range
            Get
                Dim parts() As String = Cell1.Replace("$", "").ToUpperInvariant().Split(":"c)
                Dim r1, c1, r2, c2 As Integer
                ParseCell(parts(0), r1, c1)
                If parts.Length > 1 Then ParseCell(parts(1), r2, c2) Else r2 = r1 : c2 = c1
                Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Abs(r2 - r1) + 1, Math.Abs(c2 - c1) + 1)
            End Get
        End Property

        Private Shared Sub ParseCell(ByVal s As String, ByRef row As Integer, ByRef col As Integer)
            Dim i As Integer = 0
            col = 0
            While i < s.Length AndAlso Char.IsLetter(s(i))
                col = col * 26 + (AscW(s(i)) - AscW("A"c) + 1)
                i += 1
            End While
            If i = 0 OrElse i = s.Length Then Throw New ArgumentException("Bad cell address: " & s)
            row = Integer.Parse(s.Substring(i), Globalization.CultureInfo.InvariantCulture)
        End Sub
    End Class

    ''' <summary>A rectangle of cells on a sheet, from (Row, Column), RowCount by ColumnCount.</summary>
    Public Class Range
        Implements IEnumerable

        Private ReadOnly Sheet As Worksheet
        Private ReadOnly Row, Column, RowCount, ColumnCount As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer)
            Me.Sheet = sheet : Me.Row = row : Me.Column = column : Me.RowCount = rowCount : Me.ColumnCount = columnCount
        End Sub

        ''' <summary>The cell at 1-based (RowIndex, ColumnIndex) relative to this range.</summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
            Get
                Return New Range(Sheet, Row + CInt(RowIndex) - 1, Column + CInt(ColumnIndex) - 1, 1, 1)
            End Get
        End Property

        ''' <summary>Each cell of the range as a one-cell range.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>A single cell gives its value (Nothing when empty); more cells give a 1-based
        ''' two-dimensional array. Setting a single value fills every cell of the range.</summary>
        Public Property Value As Object
            Get
                If RowCount = 1 AndAlso ColumnCount = 1 Then Return CellValue(Row, Column)
                Dim a As Array = Array.CreateInstance(GetType(Object), New Integer() {RowCount, ColumnCount}, New Integer() {1, 1})
                For r As Integer = 1 To RowCount
                    For c As Integer = 1 To ColumnCount
                        a.SetValue(CellValue(Row + r - 1, Column + c - 1), r, c)
                    Next
                Next
                Return a
            End Get
            Set(ByVal v As Object)
                Dim a As Array = TryCast(v, Array)
                For r As Integer = 1 To RowCount
                    For c As Integer = 1 To ColumnCount
                        Dim x As Object = v
                        If a IsNot Nothing AndAlso a.Rank = 2 Then x = a.GetValue(a.GetLowerBound(0) + r - 1, a.GetLowerBound(1) + c - 1)
                        Dim key As Long = CLng(Row + r - 1) * 16384 + (Column + c - 1)
                        If x Is Nothing Then Sheet.Values.Remove(key) Else Sheet.Values(key) = x
                    Next
                Next
            End Set
        End Property

        Private Function CellValue(ByVal r As Integer, ByVal c As Integer) As Object
            Dim v As Object = Nothing
            Sheet.Values.TryGetValue(CLng(r) * 16384 + c, v)
            Return v
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Range)
            For r As Integer = 0 To RowCount - 1
                For c As Integer = 0 To ColumnCount - 1
                    list.Add(New Range(Sheet, Row + r, Column + c, 1, 1))
                Next
            Next
            Return list.GetEnumerator()
        End Function
    End Class
End Namespace
