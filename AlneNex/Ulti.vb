Option Compare Text

Imports System.IO
Imports System.Xml

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Partial Public Class Ulti
    Public Table As Autodesk.AutoCAD.DatabaseServices.DataTable
#Region "XML"

    ''' <summary>
    ''' Creates the default file first if none exists, loads it, replaces the text of one element
    ''' and saves. On Error Resume Next makes any failing statement be skipped, so when NodeName
    ''' matches nothing the assignment fails quietly and the file is saved with its content
    ''' unchanged.
    ''' </summary>
    Public Shared Sub UpdateXML(ByVal NodeName As String, ByVal Value As String)
        On Error Resume Next
        ' CreateXML swallows its own errors, so the file is checked for again rather than assumed
        ' to exist.
        If File.Exists(M_General.ConfigFile) = False Then CreateXML()
        If File.Exists(M_General.ConfigFile) = True Then
            Dim xmlDoc As New XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities named in the
            ' document.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(M_General.ConfigFile)

            ' NodeName is an XPath relative to the root element; for example "TD_XrefLength"
            ' selects the child of ZENLATO written by CreateXML. Setting InnerText replaces any
            ' child markup with plain text.
            xmlDoc.DocumentElement.SelectSingleNode(NodeName).InnerText = Value
            xmlDoc.Save(M_General.ConfigFile)
        End If
    End Sub
    ''' <summary>
    ''' Scans the file element by element and returns the inner XML of a matching element, or
    ''' Nothing. When the file is absent it writes the defaults through CreateXML, but this call
    ''' still returns Nothing; only later calls see the new values.
    ''' </summary>
    Public Shared Function ViewXML(ByVal NodeName As String) As String
        On Error Resume Next
        ViewXML = Nothing
        If File.Exists(M_General.ConfigFile) = True Then
            Dim reader As XmlReader

            reader = New XmlTextReader(M_General.ConfigFile) With {.XmlResolver = Nothing}

            Do While (reader.Read())
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        ' Option Compare Text makes this match ignore case. A later element with
                        ' the same name overwrites the result, so the last match wins.
                        If reader.Name = NodeName Then
                            ' ReadInnerXml returns markup as written, so escaped characters such
                            ' as "&amp;" come back still encoded and are not unescaped.
                            ViewXML = reader.ReadInnerXml.ToString
                        End If
                End Select
            Loop
            ' Closing releases the file, so UpdateXML can save to it afterwards.
            reader.Close()
        Else
            CreateXML()
        End If
        Return ViewXML
    End Function
    ''' <summary>
    ''' Downloads only when no local config exists, so a file already on disk, edited or not, is
    ''' never replaced.
    ''' </summary>
    Public Shared Sub DownloadConfigFile()
        If Not IO.File.Exists(M_General.ConfigFile) Then
            Dim FileURLConfig As String = "http://downloads.example/db/app.config"
            M_General.DownloadFile(FileURLConfig, M_General.ConfigFile)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as DownloadConfigFile, but the caller chooses the destination, and an existing
    ''' file at that path is kept.
    ''' </summary>
    Public Shared Sub DownloadMlineFile(ByVal StrCopyPath As String)
        If Not IO.File.Exists(StrCopyPath) Then
            Dim Fileurl As String = "http://downloads.example/dwg/ZENLATO.mln"
            M_General.DownloadFile(Fileurl, StrCopyPath)
            System.Threading.Thread.Sleep(10)
        End If
    End Sub

    ''' <summary>
    ''' Writes the default settings: one root element ZENLATO with one child per setting, each
    ''' holding text. These element names are what UpdateXML and ViewXML look up. An existing file
    ''' is left untouched, so defaults apply only on first creation.
    ''' </summary>
    Public Shared Sub CreateXML()
        On Error Resume Next
        If File.Exists(M_General.ConfigFile) = False Then
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            ' Indenting puts each element on its own line, which keeps the file readable when
            ' edited by hand.
            settings.Indent = True
            Dim writer As System.Xml.XmlWriter
            ' If the file cannot be created, each later call on the writer also fails and is
            ' skipped under On Error Resume Next.
            writer = XmlWriter.Create(M_General.ConfigFile, settings)
            With writer
                .WriteStartDocument()
                .WriteComment("ZENLATO Database")

                .WriteStartElement("ZENLATO")

                .WriteStartElement("TD_TextHeight")
                .WriteString("2")
                .WriteEndElement()

                .WriteStartElement("TD_WidthFactor")
                .WriteString("0.9")
                .WriteEndElement()

                .WriteStartElement("TD_Offset")
                .WriteString("200")
                .WriteEndElement()

                .WriteStartElement("TD_Layout")
                ' CStr on a Boolean gives "True" or "False", which CBool turns back into the same
                ' value when read.
                .WriteString(CStr(False))
                .WriteEndElement()

                .WriteStartElement("TD_Draw")
                .WriteString(CStr(True))
                .WriteEndElement()

                .WriteStartElement("TD_Start")
                .WriteString("1")
                .WriteEndElement()

                .WriteStartElement("TD_End")
                .WriteString("20")
                .WriteEndElement()

                .WriteStartElement("TD_Item")
                .WriteString("2")
                .WriteEndElement()
                .WriteStartElement("TD_TLD")
                .WriteString("100")
                .WriteEndElement()
                .WriteStartElement("TD_TLN")
                .WriteString("500")
                .WriteEndElement()
                .WriteStartElement("TD_Precision")
                .WriteString("0.000")
                .WriteEndElement()
                .WriteStartElement("TD_MSSChange")
                .WriteString(CStr(True))
                .WriteEndElement()

                .WriteStartElement("TD_BMSS")
                .WriteString("1")
                .WriteEndElement()

                .WriteStartElement("TD_MSSFixed")
                .WriteString("0.000")
                .WriteEndElement()

                .WriteStartElement("TD_XrefPath")
                ' The path is built from PatchIns when the file is first written and is then
                ' stored as plain text, so changing PatchIns later does not change an existing
                ' file.
                .WriteString(PatchIns + "\Khung ten A3.dwg")
                .WriteEndElement()
                .WriteStartElement("TD_XrefLength")
                .WriteString("420")
                .WriteEndElement()
                .WriteStartElement("TD_XrefLeft")
                .WriteString("30")
                .WriteEndElement()
                .WriteStartElement("TD_XrefBottom")
                .WriteString("50")
                .WriteEndElement()
                .WriteStartElement("TD_XrefRight")
                .WriteString("10")
                .WriteEndElement()
                .WriteStartElement("TD_XrefX")
                ' Numbers are stored as text; the decimal places here only set how the value looks
                ' in the file.
                .WriteString("0.00000")
                .WriteEndElement()
                .WriteStartElement("TD_XrefY")
                .WriteString("0.00000")
                .WriteEndElement()


                .WriteStartElement("TD_Op_HGngoai")
                .WriteString(CStr(False))
                .WriteEndElement()

                .WriteStartElement("TD_Op_Congngoai")
                .WriteString(CStr(False))
                .WriteEndElement()

                .WriteStartElement("TD_LinetypeScale")
                .WriteString("5.0")
                .WriteEndElement()

                .WriteStartElement("TD_LengthPrecision")
                .WriteString("0.00")
                .WriteEndElement()

                .WriteStartElement("TD_Header_Length")
                .WriteString("50")
                .WriteEndElement()
                .WriteStartElement("TD_Header_TextCase")
                .WriteString("1")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Check")
                .WriteString("1111111101")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Header")
                .WriteString("0123456789")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H1Height")
                .WriteString("10")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H2Height")
                .WriteString("10")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H3Height")
                .WriteString("10")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H4Height")
                .WriteString("10")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H5Height")
                .WriteString("10")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H6Height")
                .WriteString("12")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H7Height")
                .WriteString("15")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H8Height")
                .WriteString("12")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H9Height")
                .WriteString("10")
                .WriteEndElement()
                .WriteStartElement("TD_Header_H10Height")
                .WriteString("12")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name1")
                .WriteString("Cao độ thiết kế (m)")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name2")
                .WriteString("Cao độ tự nhiên (m)")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name3")
                .WriteString("Cao độ đáy cống vào (m)")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name4")
                .WriteString("Cao độ đáy cống ra (m)")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name5")
                .WriteString("Cao độ đáy hố ga (m)")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name6")
                .WriteString("Đường kính (mm) - Độ dốc (%)")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name7")
                .WriteString("Chiều dài - Chiều dài cộng dồn (m)")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name8")
                .WriteString("Tên hố ga")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name9")
                .WriteString("Loại hố ga")
                .WriteEndElement()
                .WriteStartElement("TD_Header_Name10")
                .WriteString("Số đốt cống - Loại cống")
                .WriteEndElement()
                .WriteStartElement("TD_ConfigLoaiCong")
                .WriteString("1")
                .WriteEndElement()

                .WriteStartElement("BD_TextHeight")
                .WriteString("1")
                .WriteEndElement()

                .WriteStartElement("BD_WidthFactor")
                .WriteString("0.9")
                .WriteEndElement()

                .WriteStartElement("BD_Precision")
                .WriteString("0.000")
                .WriteEndElement()

                .WriteStartElement("BD_LengthPrecision")
                .WriteString("0.00")
                .WriteEndElement()

                .WriteStartElement("BD_Draw")
                .WriteString(CStr(True))
                .WriteEndElement()

                .WriteStartElement("BD_Start")
                .WriteString("1")
                .WriteEndElement()

                .WriteStartElement("BD_End")
                .WriteString("20")
                .WriteEndElement()

                .WriteStartElement("BD_Rotate")
                .WriteString(CStr(False))
                .WriteEndElement()

                .WriteStartElement("BD_DLi")
                .WriteString(CStr(True))
                .WriteEndElement()

                .WriteStartElement("BD_DLShortLength")
                .WriteString(CStr(False))
                .WriteEndElement()

                .WriteStartElement("BD_DLi_Length")
                .WriteString("15")
                .WriteEndElement()

                .WriteStartElement("BD_LoaiCong")
                .WriteString(CStr(False))
                .WriteEndElement()

                ' Slope
                .WriteStartElement("TTL_Slope")
                .WriteString("Vmin")
                .WriteEndElement()

                ' Pipe Type
                .WriteStartElement("TTL_PipeType")
                .WriteString("abcdefghij")
                .WriteEndElement()

                ' WriteEndDocument closes every element still open, including the root, and Close
                ' flushes the writer and releases the file.
                .WriteEndDocument()
                .Close()
            End With

        End If
    End Sub
#End Region
#Region "ZENLATO"
    ''' <summary>
    ''' Queues the text on the active document's command line; the added space acts as Enter so the
    ''' command is submitted. The string runs after the current command returns, not before this
    ''' method ends, and the final False keeps it from being echoed.
    ''' </summary>
    Public Shared Sub ACADSendCM(str As String)
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(str + " ", False, False, False)
        acDoc = Nothing
    End Sub
    ''' <summary>
    ''' Drops Z; for example (3, 4, 7) becomes (3, 4).
    ''' </summary>
    Public Shared Function Pnt3dToPnt2d(ByVal pnt As Point3d) As Point2d
        Pnt3dToPnt2d = New Point2d(pnt.X, pnt.Y)
        Return Pnt3dToPnt2d
    End Function
    ''' <summary>
    ''' Adds one circle to model space in its own transaction. If a step fails with an AutoCAD
    ''' exception, such as a layer name that does not exist, the message goes to the command line
    ''' and the uncommitted transaction is discarded when the Using block ends, so no circle is
    ''' added.
    ''' </summary>
    Public Shared Sub AddCircle(ByVal PtCen As Point3d, ByVal Radius As Double, ByVal Layer As String)
        'Get Current Database

        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database

        acCurDb = acDoc.Database

        'Get Current Editors
        Dim acDocEd As Editor = acDoc.Editor

        Try
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                Dim acBlkTbl As BlockTable
                Dim acBlkTblRec As BlockTableRecord

                acBlkTbl = TryCast(acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead), BlockTable)

                acBlkTblRec = TryCast(acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                Dim acCirc As Autodesk.AutoCAD.DatabaseServices.Circle
                acCirc = New Autodesk.AutoCAD.DatabaseServices.Circle

                ' Defaults are applied before the explicit values, so the centre, radius and layer
                ' set below win over the drawing's current settings.
                acCirc.SetDatabaseDefaults()

                acCirc.Center = PtCen
                acCirc.Radius = Radius
                acCirc.Layer = Layer

                acBlkTblRec.AppendEntity(acCirc)

                ' Registering the circle with the transaction ties it to Commit; without this it
                ' would not be managed by the transaction.
                acTrans.AddNewlyCreatedDBObject(acCirc, True)

                acTrans.Commit()
            End Using
        Catch acEx As Autodesk.AutoCAD.Runtime.Exception
            acDocEd.WriteMessage(acEx.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the value named LIC under the application's user key and decrypts it with a key made
    ''' of that name plus the board ID from GetMainboard. A value written on another machine yields
    ''' a different key. When the decrypted text is empty, a plain value with the same name under a
    ''' second key is used instead.
    ''' </summary>
    Public Shared Function ReadWindowsVersion() As Boolean
        Try
            Dim MainbardID As String
            MainbardID = GetMainboard()

            Dim name As String = "LIC"
            Dim Registry As String
            Registry = M_RWRegistry.AES_DecryptUni(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", name, ""), name & MainbardID)

            If Registry = "" Then Registry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion", name, "")

            ' CBool accepts "True", "False" or a numeric string such as "1".
            ReadWindowsVersion = CBool(Registry)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ReadWindowsVersion = False
        End Try
        Return ReadWindowsVersion
    End Function
    ''' <summary>
    ''' Reads the base board's serial number and product name through WMI and joins them, so serial
    ''' "ABC" with product "XYZ" gives "ABCXYZ". Two lookups are made, and the second one overwrites
    ''' whatever the first found.
    ''' </summary>
    Public Shared Function GetMainboard() As String
        Try
            Dim O2
            O2 = CreateObject("Scripting.FileSystemObject")
            Dim Sp1_MBNum As String = Nothing
            Dim Sp1_MBModel As String = Nothing

            Try
                Dim Scope As System.Management.ManagementScope
                ' The scope names the local machine and the root\cimv2 namespace, where the
                ' Win32_BaseBoard class lives.
                Scope = New System.Management.ManagementScope("\\" &
                                                               System.Environment.MachineName & "\root\cimv2")
                Scope.Connect()
                Dim Bios2 As System.Management.ManagementObject
                ' Fetches the single instance whose Tag key is "Base Board" directly, without a
                ' query.
                Bios2 = New System.Management.ManagementObject(Scope, New System.Management.ManagementPath("Win32_BaseBoard.Tag=""Base Board"""), New System.Management.ObjectGetOptions())
                Dim objPD As System.Management.PropertyData

                For Each objPD In Bios2.Properties
                    If objPD.Name = "SerialNumber" Then Sp1_MBNum = Convert.ToString(objPD.Value)
                    If objPD.Name = "Product" Then Sp1_MBModel = Convert.ToString(objPD.Value)
                Next

                ' The query returns every base board instance, and each one overwrites both
                ' values, so the last instance wins.
                Dim Scope2 As New System.Management.ManagementObjectSearcher("Select * From Win32_BaseBoard")
                Dim Bios As System.Management.ManagementObject
                For Each Bios In Scope2.Get()
                    Sp1_MBNum = Bios("SerialNumber").ToString
                    Sp1_MBModel = Bios("Product").ToString
                Next
            Catch ex As Autodesk.AutoCAD.Runtime.Exception

            End Try
            ' In VB a Nothing string counts as empty in +, so the result is "" when neither
            ' property was read.
            GetMainboard = Sp1_MBNum + Sp1_MBModel
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            GetMainboard = ""
        End Try
    End Function
    ''' <summary>
    ''' Works like ReadWindowsVersion, but the caller names the registry value. The decryption key
    ''' is NameRegistry plus the board ID, the same key WriteVTDinWindowsVersion encrypts with, so a
    ''' stored value reads back only where GetMainboard returns the same ID.
    ''' </summary>
    Public Shared Function ReadVTDinWindowsVersion(ByVal NameRegistry As String) As Boolean
        Try
            Dim MainbardID As String
            MainbardID = GetMainboard()
            Dim Registry As String
            Registry = M_RWRegistry.AES_DecryptUni(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, ""), NameRegistry & MainbardID)
            If Registry = "" Then
                Registry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion", NameRegistry, "")
            End If
            ReadVTDinWindowsVersion = CBool(Registry)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ReadVTDinWindowsVersion = False
        End Try
    End Function
    ''' <summary>
    ''' Encrypts ValRegistry with NameRegistry plus the board ID and stores it under the
    ''' application's user key, which SetValue creates if it does not exist. ReadVTDinWindowsVersion
    ''' reads it back with the same name.
    ''' </summary>
    Public Shared Sub WriteVTDinWindowsVersion(ByVal NameRegistry As String, ByVal ValRegistry As String)
        Try
            Dim MainbardID As String
            MainbardID = GetMainboard()
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, M_RWRegistry.AES_EncryptUni(ValRegistry, NameRegistry & MainbardID))
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

#End Region
#Region "AUTOCAD"
    ''' <summary>
    ''' Adds single-line text to model space. TAHorizon picks from 0 to 2 and TAVertical from 0 to 3
    ''' in the tables below; any other index raises an out-of-range error before anything is added.
    ''' </summary>
    Public Shared Sub AddText(ByVal Str As String, ByVal Pt As Point3d, ByVal Layer As String, ByVal TextH As Double, ByVal Angle As Double, ByVal TAHorizon As Integer, ByVal TAVertical As Integer)
        'Get Current Database
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database

        acCurDb = acDoc.Database

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            Dim acBlkTblRec As BlockTableRecord

            acBlkTbl = CType(acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead), BlockTable)

            acBlkTblRec = CType(acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

            Dim acText As DBText
            acText = New DBText

            acText.SetDatabaseDefaults()

            acText.Position = Pt
            acText.Height = TextH
            acText.TextString = Str
            acText.Layer = Layer
            acText.Rotation = Angle
            ' The width factor comes from the shared TD_Text_Width, not from a parameter, so every
            ' call uses the same value.
            acText.WidthFactor = TD_Text_Width

            Dim MyTextHorizontalMode(2) As Integer
            Dim MyTextVerticalMode(3) As Integer
            MyTextHorizontalMode(0) = 0
            MyTextHorizontalMode(1) = 1
            MyTextHorizontalMode(2) = 2

            MyTextVerticalMode(0) = 0
            MyTextVerticalMode(1) = 1
            ' Index 2 maps to mode 3 and index 3 to mode 2; with TextVerticalMode, where 0 is
            ' Base, 1 Bottom, 2 Middle and 3 Top, TAVertical runs base, bottom, top, middle.
            MyTextVerticalMode(2) = 3
            MyTextVerticalMode(3) = 2

            acText.HorizontalMode = MyTextHorizontalMode(TAHorizon)
            acText.VerticalMode = MyTextVerticalMode(TAVertical)
            ' Position and alignment point are both set to Pt. For left and baseline text the
            ' position anchors the text; for other modes the alignment point does, so Pt is the
            ' anchor in either case.
            acText.AlignmentPoint = Pt

            acBlkTblRec.AppendEntity(acText)

            acTrans.AddNewlyCreatedDBObject(acText, True)
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Adds a text style only when StyleName is not yet in the table; an existing style keeps its
    ''' font and width. With BigF the font name is stored as a font file name, otherwise it becomes
    ''' a typeface with the given bold and italic flags. AutoCAD exceptions are swallowed.
    ''' </summary>
    Public Shared Sub AddTextStyle(ByVal StyleName As String, ByVal FontName As String, ByVal Bold As Boolean, ByVal Italic As Boolean, ByVal WidthFactor As Double, ByVal BigF As Boolean)
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acTransaction As Transaction = acCurDb.TransactionManager.StartTransaction()

        Dim acEd As Editor = acDoc.Editor

        Try
            ' Using on the same transaction under a second name makes sure it is disposed; if
            ' Commit is not reached, disposal discards the changes.
            Using acTrans0 As Transaction = acTransaction
                Dim acTextStyleTbl As TextStyleTable

                acTextStyleTbl = CType(acTransaction.GetObject(acCurDb.TextStyleTableId, OpenMode.ForWrite, False), TextStyleTable)

                Dim acTextStyleTblRec As New TextStyleTableRecord()

                If Not acTextStyleTbl.Has(StyleName) Then

                    acTextStyleTblRec.Name = StyleName

                    acTextStyleTbl.Add(acTextStyleTblRec)
                    ' The record is added to the table and the transaction before its font and
                    ' width are set.
                    acTransaction.AddNewlyCreatedDBObject(acTextStyleTblRec, True)
                    If BigF = True Then
                        acTextStyleTblRec.FileName = FontName
                    Else
                        acTextStyleTblRec.Font = New Autodesk.AutoCAD.GraphicsInterface.FontDescriptor(FontName, Bold, Italic, 0, 0)
                    End If
                    acTextStyleTblRec.XScale = WidthFactor

                End If
                acTransaction.Commit()

            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like AddTextStyle but returns the style's ObjectId, whether it was just created or
    ''' already existed; an existing style is returned unchanged. When an AutoCAD exception is
    ''' caught the function ends without Return, so it gives the default ObjectId.Null.
    ''' </summary>
    Public Shared Function AddTextStyleR(ByVal StyleName As String, ByVal FontName As String, ByVal Bold As Boolean, ByVal Italic As Boolean, ByVal WidthFactor As Double, ByVal BigF As Boolean) As ObjectId
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acTransaction As Transaction = acCurDb.TransactionManager.StartTransaction()
        Dim acEd As Editor = acDoc.Editor
        Try
            Using acTrans0 As Transaction = acTransaction
                Dim acTextStyleTbl As TextStyleTable
                acTextStyleTbl = CType(acTransaction.GetObject(acCurDb.TextStyleTableId, OpenMode.ForWrite, False), TextStyleTable)
                Dim acTextStyleTblRec As New TextStyleTableRecord()
                If Not acTextStyleTbl.Has(StyleName) Then
                    acTextStyleTblRec.Name = StyleName
                    acTextStyleTbl.Add(acTextStyleTblRec)
                    acTransaction.AddNewlyCreatedDBObject(acTextStyleTblRec, True)
                    If BigF = True Then
                        acTextStyleTblRec.FileName = FontName
                    Else
                        acTextStyleTblRec.Font = New Autodesk.AutoCAD.GraphicsInterface.FontDescriptor(FontName, Bold, Italic, 0, 0)
                    End If
                    acTextStyleTblRec.XScale = WidthFactor
                Else
                    ' For an existing name the stored record replaces the unused new one, so the
                    ' id returned below is the real style's.
                    acTextStyleTblRec = CType(acTransaction.GetObject(acTextStyleTbl(StyleName), OpenMode.ForWrite), TextStyleTableRecord)
                End If
                acTransaction.Commit()
                ' The id is read after Commit; ids stay valid once the transaction has ended.
                Return acTextStyleTblRec.ObjectId
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Function
#End Region
    ''' <summary>
    ''' Attaches the shared Excel field to an Excel instance that is already running; it never
    ''' starts one.
    ''' </summary>
    Public Shared Sub ExcelConnect()
        Try
            Excel = Runtime.InteropServices.Marshal.GetActiveObject("Excel.Application")
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Excel = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Releases the COM reference and clears the field, so GetCellValue needs ExcelConnect to run
    ''' again first.
    ''' </summary>
    Public Shared Sub ExcelClose()
        ReleaseComObject(Excel)
        Excel = Nothing
    End Sub
    ''' <summary>
    ''' Late-bound read from whichever workbook and sheet are active in Excel at call time. Row and
    ''' column are 1-based, so (2, 3) reads cell C2, and the value comes back as Object.
    ''' </summary>
    Public Shared Function GetCellValue(ByVal row As Integer, ByVal column As Integer)
        Return Excel.ActiveWorkbook.ActiveSheet.Cells(row, column).Value
    End Function
    ''' <summary>
    ''' Lowers the COM reference count of obj when it is not Nothing. The Finally block forces a
    ''' garbage collection on every call, including a call with Nothing.
    ''' </summary>
    Public Shared Sub ReleaseComObject(ByVal obj As Object)
        Try
            If obj IsNot Nothing Then Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub


End Class
