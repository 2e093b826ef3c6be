' Defines AutoCAD commands that add or remove this assembly's entry under the current user's
' AutoCAD Applications registry key, and commands that open the drawing dialogs only after
' Ulti.ReadVTDinWindowsVersion("DRW") returns True. When that check fails, or an AutoCAD runtime
' exception is raised, each dialog command shows Dlg_ThongBao instead, and ZENLATO_UpdatePlanning
' runs an extra Ulti.ReadWindowsVersion check first. The shared helpers at the end work on module
' state in M_General: V0_TD_GetData fills TD_ settings from the XML file at M_General.ConfigFile,
' TD_ReleaseVar sets most of them back to defaults, and V1_LayerStyle creates layers and text
' styles using the width factor that the config read supplies. Option Compare Text makes the XML
' element-name tests ignore case.
Option Compare Text
Imports System.Math
Imports System.Array

Imports System.Data.SqlClient
Imports System.Data.OleDb 'Khai bao 4 dong nay

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Threading 'xu ly processs

Imports Autodesk.AutoCAD.Runtime 'Khai báo các dòng sau
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Imports System.Xml
Imports Microsoft.Win32
Public Class ZENLATO_TD

    ''' <summary>
    ''' Shared, so AutoCAD needs no instance of the class to run it; the flags keep the command out
    ''' of the repeat history and add no undo mark, since it changes only the registry.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_Register", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Shared Sub RegisterMyApp()
        ' Only AutoCAD runtime exceptions are caught and ignored here; other exception types, such
        ' as those raised by the registry calls, are not handled.
        Try
            'load cac file uv
            Ulti.LoadFontuv_abc()

            ' The value to write into the registry 
            Dim key As String = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey
            ' The entry goes under HKEY_CURRENT_USER below the running AutoCAD product's root key,
            ' so it applies to the current Windows user and that product only.
            Dim ApplicationName As String = "ZENLATOStorm"
            ' Open the key 
            Dim gKey As RegistryKey = Registry.CurrentUser.OpenSubKey(key)
            ' Applications is opened writable because the new subkey is created under it further
            ' down.
            Dim aKey As RegistryKey = gKey.OpenSubKey("Applications", True)
            Dim arrAppKeyName() As String = aKey.GetSubKeyNames
            'Kiem tra app co ton tai ko?
            For Each _AppKeyName As String In arrAppKeyName
                ' Registry key names ignore case (Mono's registry gives them back in lower case), so
                ' the name is compared under Option Compare Text.
                If _AppKeyName = ApplicationName Then
                    ' Both keys are closed before the early return, matching the close calls on
                    ' the normal path below.
                    aKey.Close()
                    gKey.Close()
                    ' An existing entry is left untouched, so a moved assembly keeps its old
                    ' LOADER path until ZENLATO_Unregister is run and registration is repeated.
                    ' The About dialog only shows on first registration.
                    Exit Sub
                End If
            Next
            ' Get the full location of this assembly 
            Dim Path As String = System.Reflection.Assembly.GetExecutingAssembly().Location
            ' CreateSubKey returns a writable key, so the values below can be set directly on it.
            Dim subKey As RegistryKey = aKey.CreateSubKey(ApplicationName)

            ' Set the RegKey value 
            subKey.SetValue("DESCRIPTION", ApplicationName, RegistryValueKind.String)
            subKey.SetValue("LOADCTRLS", 14, RegistryValueKind.DWord)
            ' LOADER receives the full path of the executing assembly found above; the other
            ' values are fixed and written the same way on every registration.
            subKey.SetValue("LOADER", Path, RegistryValueKind.String)
            subKey.SetValue("MANAGED", 1, RegistryValueKind.DWord)

            ' Close the Registry 
            subKey.Close()
            aKey.Close()
            gKey.Close()

            ' The dialog is shown modally only after all keys are closed, so the entry is already
            ' stored whatever the user does in the dialog.
            Dim _FormAbout As New Dlg_About
            _FormAbout.ShowDialog()
            _FormAbout = Nothing

        Catch acEx As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the same subkey ZENLATO_Register creates, so running ZENLATO_Register afterwards
    ''' writes a fresh entry with the current assembly path.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_Unregister", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Shared Sub UnregisterMyApp()
        Try
            ' The value to write into the registry 
            Dim key As String = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey
            Dim ApplicationName As String = "ZENLATOStorm"
            ' Open the key 
            Dim gKey As RegistryKey = Registry.CurrentUser.OpenSubKey(key)
            ' Opened writable because deleting a subkey needs write access to its parent key.
            Dim aKey As RegistryKey = gKey.OpenSubKey("Applications", True)

            ' Delete the key; an entry that is not there is no error.
            aKey.DeleteSubKeyTree(ApplicationName, False)

            ' Close the Registry 
            aKey.Close()
            gKey.Close()
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_SettingHeader", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Sub OpenTDDauTracDoc()
        Try
            ' The result picks one of two dialogs; ShowDialog blocks until the user closes the
            ' form, so the command ends only then.
            Dim k As Boolean = Ulti.ReadVTDinWindowsVersion("DRW")
            'Doc file config
            If k = False Then
                Dim _FormDauTD As New Dlg_ThongBao
                _FormDauTD.ShowDialog()
                _FormDauTD = Nothing
            Else
                Dim _FormDauTD As New Dlg_TDDauTracDoc
                _FormDauTD.ShowDialog()
                _FormDauTD = Nothing
            End If
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
            ' An AutoCAD runtime exception from the check or the dialog ends in Dlg_ThongBao too,
            ' the same form shown when the check returns False.
            Dim _FormDauTD As New Dlg_ThongBao
            _FormDauTD.ShowDialog()
            _FormDauTD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same gate and fallback as ZENLATO_SettingHeader; only the dialog opened on success differs,
    ''' here Dlg_TDXref.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_SettingXref", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Sub OpenTDXref()
        Try
            Dim k As Boolean = Ulti.ReadVTDinWindowsVersion("DRW")
            'Doc file config
            If k = False Then
                Dim _FormDauTD As New Dlg_ThongBao
                _FormDauTD.ShowDialog()
                _FormDauTD = Nothing
            Else
                Dim _FormDauTD As New Dlg_TDXref
                _FormDauTD.ShowDialog()
                _FormDauTD = Nothing
            End If
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
            Dim _FormDauTD As New Dlg_ThongBao
            _FormDauTD.ShowDialog()
            _FormDauTD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same gate and fallback as the other dialog commands, opening Dlg_TDVeTracDoc on success.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_DrawProfiles", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Sub OpenTDVeTracDoc()
        Try
            Dim k As Boolean = Ulti.ReadVTDinWindowsVersion("DRW")
            'Doc file config
            If k = False Then
                Dim _FormTD As New Dlg_ThongBao
                _FormTD.ShowDialog()
                _FormTD = Nothing
            Else
                Dim _FormTD As New Dlg_TDVeTracDoc
                _FormTD.ShowDialog()
                _FormTD = Nothing
            End If
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
            Dim _FormTD As New Dlg_ThongBao
            _FormTD.ShowDialog()
            _FormTD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same gate and fallback as the other dialog commands, opening Dlg_BDVeBinhDo on success.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_DrawPlanning", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Sub OpenTDVeBinhDo()
        Try
            Dim k As Boolean = Ulti.ReadVTDinWindowsVersion("DRW")
            'Doc file config
            If k = False Then
                Dim _FormTD As New Dlg_ThongBao
                _FormTD.ShowDialog()
                _FormTD = Nothing
            Else
                Dim _FormTD As New Dlg_BDVeBinhDo
                _FormTD.ShowDialog()
                _FormTD = Nothing
            End If
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
            Dim _FormTD As New Dlg_ThongBao
            _FormTD.ShowDialog()
            _FormTD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shared, and gated twice: Ulti.ReadWindowsVersion first, then the same DRW check the other
    ''' dialog commands use.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_UpdatePlanning", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Shared Sub CapNhatBinhDo()
        Try
            Dim _Authorization As Boolean = Ulti.ReadWindowsVersion
            If _Authorization = True Then
                Dim k As Boolean = Ulti.ReadVTDinWindowsVersion("DRW")
                'Doc file config
                If k = False Then
                    Dim _FormTD As New Dlg_ThongBao
                    _FormTD.ShowDialog()
                    _FormTD = Nothing
                Else
                    Dim _FormTD As New Dlg_BDUpdate
                    _FormTD.ShowDialog()
                    _FormTD = Nothing
                End If
            Else
                ' A failed first check reports M_General.Err200 through M_General.ZENLATOError and
                ' never reaches the DRW check or Dlg_ThongBao.
                M_General.ZENLATOError(M_General.Err200)
            End If
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
            Dim _FormTD As New Dlg_ThongBao
            _FormTD.ShowDialog()
            _FormTD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same gate and fallback as the other dialog commands, opening Dlg_editHeader on success.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("ZENLATO_EditHeaderName", Autodesk.AutoCAD.Runtime.CommandFlags.NoHistory Or Autodesk.AutoCAD.Runtime.CommandFlags.NoUndoMarker)> _
    Public Sub OpenTDEditHeader()
        Try
            Dim k As Boolean = Ulti.ReadVTDinWindowsVersion("DRW")
            'Doc file config
            If k = False Then
                Dim _FormEditHeader As New Dlg_ThongBao
                _FormEditHeader.ShowDialog()
                _FormEditHeader = Nothing
            Else
                Dim _FormEditHeader As New Dlg_editHeader
                _FormEditHeader.ShowDialog()
                _FormEditHeader = Nothing
            End If
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
            Dim _FormEditHeader As New Dlg_ThongBao
            _FormEditHeader.ShowDialog()
            _FormEditHeader = Nothing
        End Try
    End Sub

#Region "Kieu duong, lop ve"
    ''' <summary>
    ''' Creates the drawing layers and text styles through Ulti helpers; each AddLayer call passes a
    ''' layer name, an integer, a linetype name and a flag, in that order.
    ''' </summary>
    Public Shared Sub V1_LayerStyle()
        ''TFD style
        Ulti.AddLayer("ZENLATO_TD_Duong thiet ke", 6, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Duong tu nhien", 5, "Center", True)
        Ulti.AddLayer("ZENLATO_TD_Ho ga", 2, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Ten ho ga", 1, "Continuous", True)
        ' ZENLATO_TD_Sign here and ZENLATO_Layout_Khung TD below are the only layers passed False
        ' as the last argument.
        Ulti.AddLayer("ZENLATO_TD_Sign", 8, "Continuous", False)
        Ulti.AddLayer("ZENLATO_TD_Cong thoat nuoc", 1, "Dashed", True)
        Ulti.AddLayer("ZENLATO_TD_Cong bang", 4, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Duong giong", 8, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Dot cong", 3, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Khung trac doc", 245, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Dau trac doc", 7, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Text", 3, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Tieu de", 7, "Continuous", True)
        Ulti.AddLayer("ZENLATO_TD_Muc so sanh", 5, "Continuous", True)

        Ulti.AddLayer("ZENLATO_MB_Cong thoat nuoc", 1, "Continuous", True)
        Ulti.AddLayer("ZENLATO_MB_Ho ga", 2, "Continuous", True)
        Ulti.AddLayer("ZENLATO_MB_Arrow", 2, "Continuous", True)
        Ulti.AddLayer("ZENLATO_MB_Cao do ho ga", 6, "Continuous", True)
        Ulti.AddLayer("ZENLATO_MB_D-L-i", 7, "Continuous", True)
        Ulti.AddLayer("ZENLATO_MB_Error", 4, "Continuous", True)

        Ulti.AddLayer("ZENLATO_Layout_Khung TD_Old", 250, "Continuous", True)
        Ulti.AddLayer("ZENLATO_Layout_Khung", 7, "Continuous", True)
        Ulti.AddLayer("ZENLATO_Layout_Khung TD", 250, "Continuous", False)

        'Kieu chu
        Ulti.AddTextStyle("ZENLATO_Arial_Regular", "Arial", False, False, M_General.TD_Text_Width, False)
        Ulti.AddTextStyle("ZENLATO_Arial_Bold", "Arial", True, False, M_General.TD_Text_Width, False)
        ' This style names the shape font file uv-abc.shx and is the only text style passed True
        ' as the last argument.
        Ulti.AddTextStyle("ZENLATO_uv-abc", "uv-abc.shx", True, False, M_General.TD_Text_Width, True)
    End Sub
#End Region
#Region "Reset bien TD"
    ''' <summary>
    ''' Sets the TD_ settings in M_General back to defaults; assigning Nothing to a value-type field
    ''' gives its default (0 or False) and leaves a String field as Nothing. Fields set only in
    ''' V0_TD_GetData's later section, such as TD_DrawDuongTK, TD_ConfigLoaiCong, TD_ShowBTLot and
    ''' the rotate values, are not reset and keep their last values.
    ''' </summary>
    Public Shared Sub TD_ReleaseVar()
        M_General.TD_MSSChange = False

        M_General.TD_Header_Length = 0
        M_General.TD_XrefLength = 0
        M_General.TD_XrefX = 0
        M_General.TD_XrefY = 0

        M_General.Maximum = 0
        M_General.MSS = 0
        M_General.TD_LinetypeScale = 0
        M_General.TD_StartRow = Nothing
        M_General.TD_EndRow = Nothing
        M_General.TD_DrawAll = Nothing
        M_General.TD_Text_Height = Nothing
        M_General.TD_Text_Width = Nothing
        M_General.TD_LengthDauTD = Nothing
        M_General.TD_Precision = Nothing
        M_General.TD_LengthPrecision = Nothing
        M_General.TD_Op_Congngoai = Nothing
        M_General.TD_Op_HGngoai = Nothing
        M_General.TD_MSSFixed = Nothing
        M_General.TD_TLD = 0
        M_General.TD_TLN = 0
        M_General.TD_SoLuongVe = 0
        M_General.TD_Header_Check = Nothing
        M_General.TD_Header_Header = Nothing
        M_General.TD_Layout = Nothing
        M_General.TD_Header_TextCase = Nothing
        M_General.TD_XrefPath = Nothing
        M_General.TD_XrefLeft = Nothing
        M_General.TD_XrefBottom = Nothing
        M_General.TD_XrefRight = Nothing
        M_General.TD_BMSS = Nothing

    End Sub
#End Region
#Region "Get thong tin Config TD"
    ''' <summary>
    ''' Reads the XML file node by node and copies the text of each recognised element into its
    ''' M_General field; unknown elements are skipped, and a field whose element is absent keeps its
    ''' current value, so calling TD_ReleaseVar first gives a load that starts from defaults.
    ''' </summary>
    Public Shared Sub V0_TD_GetData()
        Dim _reader As XmlReader
        ' With XmlResolver set to Nothing, the reader does not fetch external resources such as
        ' DTDs or entities that the file refers to.
        _reader = New XmlTextReader(M_General.ConfigFile) With {.XmlResolver = Nothing}
        Try
            ' ReadInnerXml leaves the reader on the node after the element's end tag, so the later
            ' tests in the same pass look at that node, and the loop's next Read moves on from
            ' there.
            While _reader.Read
                If _reader.NodeType = XmlNodeType.Element Then
                    If _reader.Name = "TD_TextHeight" Then M_General.TD_Text_Height = Convert.ToDouble(_reader.ReadInnerXml.ToString) '01. Do cao chu
                    If _reader.Name = "TD_WidthFactor" Then M_General.TD_Text_Width = Convert.ToDouble(_reader.ReadInnerXml.ToString) '01. Do rong chu
                    If _reader.Name = "TD_Offset" Then M_General.TD_Header_Length = Convert.ToDouble(_reader.ReadInnerXml.ToString)
                    If _reader.Name = "TD_Layout" Then M_General.TD_Layout = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Draw" Then M_General.TD_DrawAll = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_DrawDuongTK" Then M_General.TD_DrawDuongTK = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_DrawDuongTN" Then M_General.TD_DrawDuongTN = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Start" Then M_General.TD_StartRow = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_End" Then M_General.TD_EndRow = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Item" Then M_General.TD_SoLuongVe = _reader.ReadInnerXml.ToString
                    ' The string is converted implicitly before the division, so a stored 1000
                    ' becomes 1 and 500 becomes 0.5; TD_TLN on the next line is scaled the same
                    ' way.
                    If _reader.Name = "TD_TLD" Then M_General.TD_TLD = _reader.ReadInnerXml.ToString / 1000
                    If _reader.Name = "TD_TLN" Then M_General.TD_TLN = _reader.ReadInnerXml.ToString / 1000
                    If _reader.Name = "TD_Precision" Then M_General.TD_Precision = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_LengthPrecision" Then M_General.TD_LengthPrecision = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_MSSChange" Then M_General.TD_MSSChange = _reader.ReadInnerXml.ToString
                    ' The integer 0 sets TD_BMSS True and any other integer sets it False; text
                    ' that is not an integer raises a FormatException, which the Catch does not
                    ' take, though Finally still closes the reader.
                    If _reader.Name = "TD_BMSS" Then If Convert.ToInt32(_reader.ReadInnerXml.ToString) = 0 Then M_General.TD_BMSS = True Else M_General.TD_BMSS = False
                    If _reader.Name = "TD_MSSFixed" Then M_General.TD_MSSFixed = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_XrefPath" Then M_General.TD_XrefPath = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_XrefLength" Then M_General.TD_XrefLength = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_XrefLeft" Then M_General.TD_XrefLeft = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_XrefBottom" Then M_General.TD_XrefBottom = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_XrefRight" Then M_General.TD_XrefRight = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_XrefX" Then M_General.TD_XrefX = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_XrefY" Then M_General.TD_XrefY = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Op_HGngoai" Then M_General.TD_Op_HGngoai = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Op_Congngoai" Then M_General.TD_Op_Congngoai = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_LinetypeScale" Then M_General.TD_LinetypeScale = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Header_Length" Then M_General.TD_LengthDauTD = _reader.ReadInnerXml.ToString
                    ' Here the text itself is compared, not a number: "0" gives True, while any
                    ' other text, including "00" or an empty element, gives False.
                    If _reader.Name = "TD_Header_TextCase" Then If _reader.ReadInnerXml.ToString = "0" Then M_General.TD_Header_TextCase = True Else M_General.TD_Header_TextCase = False
                    If _reader.Name = "TD_Header_Check" Then M_General.TD_Header_Check = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Header_Header" Then M_General.TD_Header_Header = _reader.ReadInnerXml.ToString

                    'Moi them vao
                    If _reader.Name = "TD_ConfigLoaiCong" Then M_General.TD_ConfigLoaiCong = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_ConfigChieuDai" Then M_General.TD_ConfigChieuDai = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_ConfigChieuCaoHG" Then M_General.TD_ConfigChieuCaoHG = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_BeDayBanDayHG" Then M_General.TD_BeDayBanDayHG = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_ShowBTLot" Then M_General.TD_ShowBTLot = _reader.ReadInnerXml.ToString
                    ' The result depends on TD_ShowBTLot as set so far, either by an earlier
                    ' element in the file or, if none came before, by the value held before this
                    ' read.
                    If _reader.Name = "TD_BeDayBTLot" Then
                        If M_General.TD_ShowBTLot = True Then
                            M_General.TD_BeDayBTLot = _reader.ReadInnerXml.ToString
                        Else
                            ' When TD_ShowBTLot is False the element is not consumed; the reader
                            ' steps into its text on the next Read, and a text node matches none
                            ' of the tests.
                            M_General.TD_BeDayBTLot = 0
                        End If
                    End If

                    'Moi them vao ngay 22/10/2013
                    If _reader.Name = "TD_Name10_Rotate" Then M_General.TD_TenHG_GocQuay0 = _reader.ReadInnerXml.ToString
                    If _reader.Name = "TD_Name11_Rotate" Then M_General.TD_LoaiHG_GocQuay0 = _reader.ReadInnerXml.ToString
                End If
            End While
            _reader.Close()
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
        Finally
            ' Finally closes the reader on every way out of the Try, including exceptions the
            ' Catch does not handle.
            _reader.Close()
        End Try
    End Sub
#End Region

End Class
