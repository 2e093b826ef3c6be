Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports autocad = Autodesk.AutoCAD
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal


Module M_General
#Region "Variable"
    'Registry infomations of ZENLATO
    Public LocationPath As String = ReadZENLATORegistry("InstallDir")
    ''' <summary>
    ''' Module fields are initialized in declaration order, so LocationPath is already read from the
    ''' registry when this path and PatchIns are built from it; both stay fixed even if InstallDir
    ''' changes later in the session.
    ''' </summary>
    Public ConfigFile As String = LocationPath & "\app.config"
    Public PatchIns As String = LocationPath & "\dwg"
    ''' <summary>
    ''' One shared client serves every call to DownloadFile, and WithEvents lets handlers receive
    ''' its progress and completion events, since DownloadFileAsync returns before the file is
    ''' written.
    ''' </summary>
    Public WithEvents WC As New System.Net.WebClient
    ''' <summary>
    ''' Fixed column numbers for one row of data, counted from 1; numbers 41 to 44 are skipped, so
    ''' Col_KichThuocCongHop follows Col_LoaiCongHopTron at 45.
    ''' </summary>
    Public Col_TenHGD As Integer = 1, Col_TenHGC As Integer = 2, Col_LoaiHGD As Integer = 3, Col_LoaiHGC As Integer = 4, Col_CDDCV1 As Integer = 5, Col_DKCV1 As Integer = 6, _
            Col_CDDCV2 As Integer = 7, Col_DKCV2 As Integer = 8, Col_CDDinhD As Integer = 9, Col_CDDinhC As Integer = 10, Col_CDDCD As Integer = 11, _
            Col_CDDCC As Integer = 12, Col_CDTKD As Integer = 13, Col_CDTKC As Integer = 14, Col_CDTND As Integer = 15, Col_CDTNC As Integer = 16, _
            Col_CDDHGD As Integer = 17, Col_CDDHGC As Integer = 18, Col_DK As Integer = 19, Col_Length As Integer = 20, _
            Col_TotalLength As Integer = 21, Col_DoDoc As Integer = 22, Col_XHGD As Integer = 23, Col_YHGD As Integer = 24, _
            Col_XHGC As Integer = 25, Col_YHGC As Integer = 26, Col_RongHGD As Integer = 27, Col_RongHGC As Integer = 28, _
            Col_BeDayCong As Integer = 29, Col_STTCongVao As Integer = 30, Col_DotCong As Integer = 31, Col_CDDCVHGC As Integer = 32, Col_DKCVHGC As Integer = 33, _
            Col_CDDCRHGC As Integer = 34, Col_DKCRHGC As Integer = 35, Col_LoaiHGDTracDoc As Integer = 36, Col_LoaiHGCTracDoc As Integer = 37, Col_LengthTimHG As Integer = 38, _
            Col_TotalLengthTimHG As Integer = 39, Col_LoaiCongHopTron As Integer = 40, Col_KichThuocCongHop As Integer = 45, Col_HopBangDuong_B1 As Integer = 46, Col_HopBangDuong_B2 As Integer = 47, _
            Col_HopBangDuong_KichThuoc1 As Integer = 48, Col_HopBangDuong_KichThuoc2 As Integer = 49, Col_HopBangDuongHGC_B1 As Integer = 50, Col_HopBangDuongHGC_B2 As Integer = 51, Col_HopBangDuongHGC_KichThuoc1 As Integer = 52, Col_HopBangDuongHGC_KichThuoc2 As Integer = 53

    ' Error messager
    Public Err200() As String = {"200", "Phiên bản miễn phí không hỗ trợ chức năng này"}
    ''' <summary>
    ''' Like Err200, each error array keeps the code at index 0 and the message at index 1, which is
    ''' the layout ZENLATOError reads.
    ''' </summary>
    Public Err201() As String = {"201", "Không tìm thấy Block ""ZENLATO_BD_P"", tên Block đã bị thay đổi"}
    Public Err202() As String = {"202", "Lỗi cập nhật giá trị hố ga"}
    Public Err203() As String = {"203", "Không load được dữ liệu. Thực hiện lại trên file Excel"}

    'Application enviroment
    Public Excel As Excel.Application
    Public Pick_Point As Point3d
    Public TrialVersion As Boolean
#End Region

#Region "Message"
    ''' <summary>
    ''' Shows the code and message in a new modal Dlg_Error; ErrNum needs at least two elements, or
    ''' reading index 1 throws.
    ''' </summary>
    Sub ZENLATOError(ByVal ErrNum() As String)
        Dim Msg As New Dlg_Error
        Msg.lbErrMaLoi.Text = "Mã lỗi: " & ErrNum(0)
        Msg.lbErrNoiDung.Text = ErrNum(1)
        Msg.ShowDialog()
    End Sub
#End Region

#Region "Registry"
    ''' <summary>
    ''' Values named License or Type are encrypted with the value name itself as the password, which
    ''' is what ReadZENLATORegistry uses to decrypt them; any registry error is swallowed, leaving
    ''' the previous value in place.
    ''' </summary>
    Sub WriteZENLATORegistry(ByVal NameRegistry As String, ByVal ValRegistry As String)
        Try
            ' Under Option Compare Text this test ignores case, so names such as license or TYPE
            ' are encrypted too.
            If NameRegistry = "License" Or NameRegistry = "Type" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, M_RWRegistry.AES_EncryptUni(ValRegistry, NameRegistry))
            Else
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, ValRegistry)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' License and Type are decrypted first; a missing key or value reads as an empty string before
    ''' the fallback below.
    ''' </summary>
    Function ReadZENLATORegistry(ByVal NameRegistry As String) As String
        If NameRegistry = "License" Or NameRegistry = "Type" Then
            ReadZENLATORegistry = M_RWRegistry.AES_DecryptUni(CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, "")), NameRegistry)
        Else
            ReadZENLATORegistry = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, ""))
        End If
        ' AES_DecryptUni returns an empty string on any failure, so a License or Type value stored
        ' as plain text is read back unchanged here; for other names this only repeats the same
        ' read.
        If ReadZENLATORegistry = "" Then
            ReadZENLATORegistry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, "")
        End If
    End Function
#End Region

#Region "Convert"
    ''' <summary>
    ''' Maps a column index counted from 0 to letters: 27 gives 27 Mod 26 = 1 and Int(27 / 26) = 1,
    ''' so the result is A then B, i.e. AB; one or two letters cover 0 (A) to 701 (ZZ).
    ''' </summary>
    Public Function ConvertNumToLetter(ByRef iCol As Integer) As String
        ' Mục đích: Chuyển chỉ số cột dạng số thành ký tự
        ' Output: Trả về chuỗi 2 ký tự xác định cột
        ' Input: - iCol: cột dạng số
        Dim CurrCol, firstchar, secondchar As Integer

        CurrCol = iCol
        secondchar = CurrCol Mod 26
        firstchar = Int(CurrCol / 26)

        If firstchar = 0 Then
            ConvertNumToLetter = Chr(secondchar + Asc("A"))
            Exit Function
        End If
        ' '@' sits just before 'A' in ASCII, so a first digit of 1 yields A, while the second
        ' letter counts from 'A', so 26 becomes AA.
        ConvertNumToLetter = Chr(firstchar + Asc("@")) & Chr(secondchar + Asc("A"))
    End Function

    ''' <summary>
    ''' Handles single letters only: Asc reads just the first character, so C gives 67 - 65 = 2 and
    ''' AB gives 0; an empty string makes Asc throw.
    ''' </summary>
    Public Function ConvertLetterToNum(ByRef Letter As String) As Integer
        ' Mục đích: Chuyển chỉ số chuỗi thành số
        ' Output: Trả về chỉ số cột dạng số
        ' Input: - Letter: ký tự xác định cột
        ConvertLetterToNum = Asc(Letter) - 65
    End Function
#End Region

#Region "Download"
    ''' <summary>
    ''' Starts a background download into FileName and returns at once; a malformed URL, or a call
    ''' while WC is still busy, raises an exception that is swallowed, so nothing starts and the
    ''' caller is not told.
    ''' </summary>
    Public Sub DownloadFile(ByVal url As String, ByVal FileName As String)
        Try
            WC.DownloadFileAsync(New Uri(url), FileName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the inner XML of the last Download element in the update file, or an empty string if
    ''' there is none; network and parse errors are not caught here.
    ''' </summary>
    Public Function GetURLDownload() As String
        Dim reader As System.Xml.XmlReader
        ' With no resolver, DTDs and external entities referenced by the document are not fetched.
        reader = New System.Xml.XmlTextReader("http://downloads.example/data/storm/update.xml") With {.XmlResolver = Nothing}
        Dim AtDownload As String = ""
        While reader.Read()
            Select Case reader.NodeType
                Case System.Xml.XmlNodeType.Element
                    If (reader.Name = "Download") Then
                        ' ReadInnerXml moves the reader past the element's end tag, so the loop
                        ' resumes after it.
                        AtDownload = reader.ReadInnerXml.ToString()
                    End If
            End Select
        End While
        reader.Close()
        Return AtDownload
    End Function
#End Region

#Region "Variable Define"
    'ZENLATO_TD
    Public TD_DrawAll As Boolean
    ''' <summary>
    ''' These settings have no initializers, so they hold False, 0 or Nothing until assigned.
    ''' </summary>
    Public TD_MSSChange As Boolean
    Public TD_Header_Length As Double
    Public TD_StartRow As Long
    Public TD_EndRow As Long
    Public TD_Text_Height As Double
    Public TD_Text_Width As Double
    Public TD_XrefLength As Double
    Public TD_XrefX As Double
    Public TD_XrefY As Double
    Public TD_LengthDauTD As Double
    Public TD_Precision As String
    Public TD_LengthPrecision As String
    Public TD_TenHG_GocQuay0 As Boolean
    Public TD_LoaiHG_GocQuay0 As Boolean
    Public Maximum As Integer
    Public MSS As Integer
    Public TD_MSSFixed As Double
    Public TD_LinetypeScale As Double
    Public TD_DrawDuongTK As Boolean
    Public TD_DrawDuongTN As Boolean
    Public TD_Op_Congngoai As Boolean
    Public TD_Op_HGngoai As Boolean
    Public TD_TLD As Double
    Public TD_TLN As Double
    Public TD_SoLuongVe As Integer
    Public TD_Header_Check As String
    Public TD_Header_Header As String
    Public TD_ConfigLoaiCong As Integer
    Public TD_ConfigChieuDai As Integer
    Public TD_ConfigChieuCaoHG As Integer
    Public TD_BeDayBanDayHG As Double
    Public TD_ShowBTLot As Boolean
    Public TD_BeDayBTLot As Double
    Public TD_Layout As Boolean
    Public TD_Header_TextCase As Boolean
    Public TD_XrefPath As String
    Public TD_XrefLeft As Double
    Public TD_XrefBottom As Double
    Public TD_XrefRight As Double

    Public TD_BMSS As Boolean

    'ZENLATO_DoDoc
    Public BD_DrawAll As Boolean
    Public BD_StartRow As Long
    Public BD_EndRow As Long
    Public BD_DLi As Boolean
    Public BD_SLV As Integer
    Public BD_Rotate As Boolean
    Public BD_GocQuayCDHG As Double
    Public BD_Precision As String
    Public BD_LengthPrecision As String
    Public BD_Text_Height As Double
    Public BD_Text_Width As Double
    Public BD_ShortDLCheck As Boolean
    Public BD_ShortDLValue As Double
    Public BD_LoaiCong As Boolean
#End Region

End Module
