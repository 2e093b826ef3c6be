Imports System.IO
Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Test helper: writes a minimal .xlsx workbook (one worksheet per sheet; strings as inline
''' strings, numbers as numbers, Nothing as an empty cell) so tests make their own workbook.
''' </summary>
Public Module XlsxFile
    ''' <summary>
    ''' Sheet index s ties together sheetN.xml, sheetId N and rIdN across the content types,
    ''' workbook and relationship parts, which are built up during the loop; File.Create overwrites
    ''' any existing file.
    ''' </summary>
    Public Sub Write(ByVal path As String, ByVal ParamArray sheets() As (Name As String, Rows As Object()()))
        Const Ns As String = "http://schemas.openxmlformats.org/"
        Dim types As New StringBuilder("<Types xmlns=""" & Ns & "package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/>")
        Dim book As New StringBuilder("<workbook xmlns=""" & Ns & "spreadsheetml/2006/main"" xmlns:r=""" & Ns & "officeDocument/2006/relationships""><sheets>")
        Dim rels As New StringBuilder("<Relationships xmlns=""" & Ns & "package/2006/relationships"">")
        ' Disposing the archive closes the file stream and completes the zip.
        Using zip As New ZipArchive(File.Create(path), ZipArchiveMode.Create)
            For s As Integer = 1 To sheets.Length
                types.Append("<Override PartName=""/xl/worksheets/sheet" & s & ".xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>")
                ' Names are escaped because they sit inside an XML attribute.
                book.Append("<sheet name=""" & Security.SecurityElement.Escape(sheets(s - 1).Name) & """ sheetId=""" & s & """ r:id=""rId" & s & """/>")
                rels.Append("<Relationship Id=""rId" & s & """ Type=""" & Ns & "officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet" & s & ".xml""/>")
                Dim sheet As New StringBuilder("<worksheet xmlns=""" & Ns & "spreadsheetml/2006/main""><sheetData>")
                ' Rows are numbered from 1, so the cell at column index 2 of row 3 becomes C3.
                For r As Integer = 1 To sheets(s - 1).Rows.Length
                    sheet.Append("<row r=""" & r & """>")
                    Dim row As Object() = sheets(s - 1).Rows(r - 1)
                    For c As Integer = 0 To row.Length - 1
                        Dim v As Object = row(c)
                        Dim ref As String = ColumnName(c) & r
                        ' Inline strings avoid a shared-strings part.
                        If TypeOf v Is String Then
                            sheet.Append("<c r=""" & ref & """ t=""inlineStr""><is><t>" & Security.SecurityElement.Escape(CStr(v)) & "</t></is></c>")
                        ElseIf v IsNot Nothing Then
                            ' Invariant culture keeps 12.3 as "12.3" whatever the machine culture;
                            ' Nothing writes no cell, leaving a gap.
                            sheet.Append("<c r=""" & ref & """><v>" & Convert.ToString(v, Globalization.CultureInfo.InvariantCulture) & "</v></c>")
                        End If
                    Next
                    sheet.Append("</row>")
                Next
                ' Each worksheet entry is written as soon as its rows are done.
                Part(zip, "xl/worksheets/sheet" & s & ".xml", sheet.Append("</sheetData></worksheet>").ToString())
            Next
            ' These parts are written after the loop because they list every sheet.
            Part(zip, "[Content_Types].xml", types.Append("</Types>").ToString())
            Part(zip, "_rels/.rels", "<Relationships xmlns=""" & Ns & "package/2006/relationships""><Relationship Id=""rId1"" Type=""" & Ns & "officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>")
            Part(zip, "xl/workbook.xml", book.Append("</sheets></workbook>").ToString())
            Part(zip, "xl/_rels/workbook.xml.rels", rels.Append("</Relationships>").ToString())
        End Using
    End Sub

    ''' <summary>0 gives A, 25 gives Z, 26 gives AA.</summary>
    Private Function ColumnName(ByVal c As Integer) As String
        If c < 26 Then Return ChrW(65 + c)
        ' Bijective base 26: for 27, ColumnName(0) gives A and 27 Mod 26 = 1 gives B, so AB; 26
        ' gives AA.
        Return ColumnName(c \ 26 - 1) & ChrW(65 + c Mod 26)
    End Function

    Private Sub Part(ByVal zip As ZipArchive, ByVal name As String, ByVal xml As String)
        ' UTF-8 without a BOM, so the XML declaration is the first bytes; disposing the writer
        ' closes the entry stream.
        Using w As New StreamWriter(zip.CreateEntry(name).Open(), New UTF8Encoding(False))
            w.Write("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & xml)
        End Using
    End Sub
End Module
