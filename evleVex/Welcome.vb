' Seeds per-user registry state when the Welcome dialog loads and then lets the user open one of
' two Excel workbooks from the recorded install folder. Setup_Load calls CheckRegitryZENLATO to
' fill in missing values under HKCU\SOFTWARE\ZENLATO. It then reads InstallDir back through
' ReadRegistry and hands it to WriteTrustedLocation after WriteTrustedSite runs. WriteLICRegistry
' and ReadRegistry share one rule: License and Type are stored encrypted with the GetMainboard
' string as key, and every other name is stored as plain text, so both methods must keep the same
' list of names. Both existence helpers look only under HKEY_CURRENT_USER.
Imports Microsoft.Win32

''' <summary>
''' Welcome dialog. On load it fills in missing per-user entries under HKCU\SOFTWARE\ZENLATO, adds
''' ZoneMap entries for two hosts and an Excel Security entry for the install folder. The buttons
''' then open the Storm or Sewer workbook from the stored InstallDir.
''' </summary>
Public Class Welcome
#Region "Khai báo"
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Seeds each missing value once; values already present are never overwritten, so later runs
    ''' keep whatever state was stored. OVR, LIC and DRW hold CStr of a Boolean, so "True" or
    ''' "False", encrypted with a key made of the value name plus the mainboard string; for example
    ''' LIC stores "False" encrypted with "LIC" &amp; mb.
    ''' </summary>
    Private Sub CheckRegitryZENLATO()
        Dim ovr As Boolean = True, lic As Boolean = False, drw As Boolean = False
        Dim mb As String = GetMainboard()
        ' The key has to exist before the value checks below, because RegistryValueExists throws
        ' when it cannot open the key.
        If RegistryKeyExists("SOFTWARE\ZENLATO") = False Then
            My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\ZENLATO")
        End If

        ' Registry key paths are case-insensitive, so "Software\ZENLATO" and "SOFTWARE\ZENLATO"
        ' name the same key.
        If RegistryValueExists("Software\ZENLATO", "OVR") = False Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ZENLATO", "OVR", AES_EncryptUni(CStr(ovr), "OVR" & mb))
        End If

        If RegistryValueExists("Software\ZENLATO", "LIC") = False Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ZENLATO", "LIC", AES_EncryptUni(CStr(lic), "LIC" & mb))
        End If

        If RegistryValueExists("Software\ZENLATO", "DRW") = False Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ZENLATO", "DRW", AES_EncryptUni(CStr(drw), "DRW" & mb))
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "InstallDir") = False Then
            ' InstallDir is taken from the running executable's folder only when absent, so
            ' running the program from another folder later leaves the first path in place.
            WriteLICRegistry("InstallDir", Application.StartupPath)
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "License") = False Then
            ' Going through WriteLICRegistry means License and Type are encrypted with the bare
            ' mainboard string, unlike OVR, LIC and DRW above, while the remaining names below are
            ' stored as plain text.
            WriteLICRegistry("License", "")
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "Type") = False Then
            WriteLICRegistry("Type", "Trial")
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "Name") = False Then
            WriteLICRegistry("Name", "")
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "Email") = False Then
            WriteLICRegistry("Email", "")
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "ACAD") = False Then
            WriteLICRegistry("ACAD", "0")
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "RecentFile") = False Then
            WriteLICRegistry("RecentFile", "")
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "SheetManhole") = False Then
            WriteLICRegistry("SheetManhole", "")
        End If

        If RegistryValueExists("SOFTWARE\ZENLATO", "SheetName") = False Then
            WriteLICRegistry("SheetName", "")
        End If
    End Sub

    ''' <summary>
    ''' Adds each host's ZoneMap key and its https value only when the key is missing; if the key
    ''' already exists without the value, nothing is written. Exceptions are swallowed, so
    ''' Setup_Load carries on either way.
    ''' </summary>
    Public Sub WriteTrustedSite()
        Dim HKCU As Microsoft.Win32.RegistryKey
        Try
            HKCU = Registry.CurrentUser
            If Not HKCU Is Nothing Then

                If RegistryKeyExists("SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\drainage-tools.example\sewer") = False Then
                    My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\drainage-tools.example\sewer")
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\drainage-tools.example\sewer", "https", "2", Microsoft.Win32.RegistryValueKind.DWord)
                End If

                If RegistryKeyExists("SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\drainage-tools.example\storm") = False Then
                    My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\drainage-tools.example\storm")
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\drainage-tools.example\storm", "https", "2", Microsoft.Win32.RegistryValueKind.DWord)
                End If

                HKCU.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the key under HKEY_CURRENT_USER read-only and searches GetValueNames for ValueName;
    ''' Array.IndexOf compares exactly and case-sensitively, so "ovr" would not match "OVR". A
    ''' missing key raises an exception instead of returning False, so the key must be created
    ''' first.
    ''' </summary>
    Private Function RegistryValueExists(ByVal Keypath As String, ByVal ValueName As String) As Boolean
        Dim rk As RegistryKey
        Dim rkeys As RegistryKey
        Dim KeyFound As Boolean = False
        rk = Registry.CurrentUser
        rkeys = rk.OpenSubKey(Keypath, False)
        If rkeys Is Nothing Then
            Throw New Exception("The specified key path contains members that do not exist.")
        Else
            KeyFound = Array.IndexOf(rkeys.GetValueNames(), ValueName) > -1
            rkeys.Close()
            rkeys = Nothing
            rk.Close()
            rk = Nothing
        End If

        Return KeyFound
    End Function

    ''' <summary>
    ''' Returns True only when OpenSubKey under HKEY_CURRENT_USER opens the path; the key is closed
    ''' at once, so the result says nothing about which values it holds.
    ''' </summary>
    Private Function RegistryKeyExists(ByVal KeyPath As String) As Boolean
        Dim rkeys As RegistryKey
        Dim rk As RegistryKey
        Dim Found As Boolean = False
        rkeys = Registry.CurrentUser
        If Not rkeys Is Nothing Then
            rk = rkeys.OpenSubKey(KeyPath)
            If rk Is Nothing Then
                Found = False
            Else
                Found = True
                rk.Close()
            End If
        End If
        RegistryKeyExists = Found
    End Function

    ''' <summary>
    ''' Only Office versions 12.0 to 17.0 that already have a key under HKCU get an entry. An Office
    ''' installed later is picked up on the next load. Existing LocationZENLATO values are
    ''' rewritten every time. AllowSubFolders = 1 extends the entry to folders below PathStr.
    ''' </summary>
    Public Sub WriteTrustedLocation(ByVal PathStr As String)
        Dim HKCU As Microsoft.Win32.RegistryKey
        HKCU = Registry.CurrentUser
        If Not HKCU Is Nothing Then
            If RegistryKeyExists("SOFTWARE\Microsoft\Office\12.0") = True Then
                ' CreateSubKey builds every missing level down to LocationZENLATO, and its
                ' returned handle is closed right away because the SetValue calls open the key by
                ' full path on their own.
                My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\12.0\Excel\Security\Trusted Locations\LocationZENLATO").Close()
                ' Path is written as PathStr exactly; Setup_Load passes the stored InstallDir, so
                ' an empty InstallDir gives an empty Path here.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Excel\Security\Trusted Locations\LocationZENLATO", "Path", PathStr)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Excel\Security\Trusted Locations\LocationZENLATO", "Description", "Cho phép chạy ứng dụng ZENLATO")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Excel\Security\Trusted Locations\LocationZENLATO", "AllowSubFolders", "1", Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If RegistryKeyExists("SOFTWARE\Microsoft\Office\13.0") = True Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\13.0\Excel\Security\Trusted Locations\LocationZENLATO").Close()
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\13.0\Excel\Security\Trusted Locations\LocationZENLATO", "Path", PathStr)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\13.0\Excel\Security\Trusted Locations\LocationZENLATO", "Description", "Cho phép chạy ứng dụng ZENLATO")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\13.0\Excel\Security\Trusted Locations\LocationZENLATO", "AllowSubFolders", "1", Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If RegistryKeyExists("SOFTWARE\Microsoft\Office\14.0") = True Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\14.0\Excel\Security\Trusted Locations\LocationZENLATO").Close()
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\14.0\Excel\Security\Trusted Locations\LocationZENLATO", "Path", PathStr)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\14.0\Excel\Security\Trusted Locations\LocationZENLATO", "Description", "Cho phép chạy ứng dụng ZENLATO")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\14.0\Excel\Security\Trusted Locations\LocationZENLATO", "AllowSubFolders", "1", Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If RegistryKeyExists("SOFTWARE\Microsoft\Office\15.0") = True Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\15.0\Excel\Security\Trusted Locations\LocationZENLATO").Close()
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\15.0\Excel\Security\Trusted Locations\LocationZENLATO", "Path", PathStr)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\15.0\Excel\Security\Trusted Locations\LocationZENLATO", "Description", "Cho phép chạy ứng dụng ZENLATO")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\15.0\Excel\Security\Trusted Locations\LocationZENLATO", "AllowSubFolders", "1", Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If RegistryKeyExists("SOFTWARE\Microsoft\Office\16.0") = True Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\16.0\Excel\Security\Trusted Locations\LocationZENLATO").Close()
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Excel\Security\Trusted Locations\LocationZENLATO", "Path", PathStr)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Excel\Security\Trusted Locations\LocationZENLATO", "Description", "Cho phép chạy ứng dụng ZENLATO")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Excel\Security\Trusted Locations\LocationZENLATO", "AllowSubFolders", "1", Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If RegistryKeyExists("SOFTWARE\Microsoft\Office\17.0") = True Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\17.0\Excel\Security\Trusted Locations\LocationZENLATO").Close()
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\17.0\Excel\Security\Trusted Locations\LocationZENLATO", "Path", PathStr)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\17.0\Excel\Security\Trusted Locations\LocationZENLATO", "Description", "Cho phép chạy ứng dụng ZENLATO")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\17.0\Excel\Security\Trusted Locations\LocationZENLATO", "AllowSubFolders", "1", Microsoft.Win32.RegistryValueKind.DWord)
            End If

            HKCU.Close()
        Else
            ' Reached only when Registry.CurrentUser is Nothing; no Office key is written in that
            ' case.
            MsgBox("Không đọc được Registry tại HKEY_CURRENT_USER")
        End If
    End Sub

    ''' <summary>
    ''' Errors are swallowed, so a caller cannot tell whether the value was written. For License and
    ''' Type the stored text is the AES_EncryptUni output keyed by GetMainboard, so it decrypts only
    ''' where GetMainboard returns the same string; ReadRegistry uses the same two names.
    ''' </summary>
    Public Sub WriteLICRegistry(ByVal NameRegistry As String, ByVal ValRegistry As String)
        Try
            Dim mainboard As String = GetMainboard()
            If NameRegistry = "License" Or NameRegistry = "Type" Then
                Dim dataEnc As String = AES_EncryptUni(ValRegistry, mainboard)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, dataEnc)
            Else
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, ValRegistry)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors WriteLICRegistry: License and Type are decrypted with the mainboard string, other
    ''' names are returned as stored, and "" is the default when the value is missing.
    ''' </summary>
    Public Function ReadRegistry(ByVal NameRegistry As String) As String
        Dim mainboard As String = GetMainboard()
        Dim ValRegistry As String
        If NameRegistry = "License" Or NameRegistry = "Type" Then
            ValRegistry = AES_DecryptUni(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, ""), mainboard)
        Else
            ValRegistry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, "")
        End If

        ' When the first read yields an empty string, the value is read again without decryption,
        ' so a License or Type that was stored as plain text still comes back readable; for other
        ' names the second read returns the same value as the first.
        If ValRegistry = "" Then
            ValRegistry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\ZENLATO", NameRegistry, "")
        End If

        Return ValRegistry
    End Function

#End Region

#Region "Form_load"
    ''' <summary>
    ''' Closes the dialog with Cancel as its result; PictureBox2 does the same.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' CheckRegitryZENLATO has to run first so that InstallDir exists before it is read. An
    ''' exception in any step skips the steps after it, with no message.
    ''' </summary>
    Private Sub Setup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            CheckRegitryZENLATO()
            Dim dirPath As String = ReadRegistry("InstallDir")
            ' WriteTrustedSite catches its own exceptions, so a failure there does not stop
            ' WriteTrustedLocation from running.
            WriteTrustedSite()
            ' dirPath is the stored InstallDir, which on a first run is Application.StartupPath as
            ' written by CheckRegitryZENLATO.
            WriteTrustedLocation(dirPath)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim dirPath As String = ReadRegistry("InstallDir")
        ' Button1 has DialogResult = Cancel in the designer, so when the form is shown modally it
        ' closes after this handler runs. If InstallDir is empty, the path becomes "\ZENLATO
        ' Storm.xlsx".
        Dim filePath As String = dirPath & "\" & "ZENLATO Storm.xlsx"
        Try
            ' Process.Start is given the workbook path itself, so the file opens in the program
            ' registered for it; any exception, such as a missing file, shows the message below.
            Process.Start(filePath)
        Catch ex As Exception
            MsgBox("Không mở được tệp ZENLATO Storm do bị xóa hoặc đổi tên", vbInformation, "Tệp không tồn tại")
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Dim dirPath As String = ReadRegistry("InstallDir")
        ' Built the same way as in Button1, so an empty InstallDir gives "\ZENLATO Sewer.xlsx".
        Dim filePath As String = dirPath & "\" & "ZENLATO Sewer.xlsx"
        Try
            Process.Start(filePath)
        Catch ex As Exception
            MsgBox("Không mở được tệp ZENLATO Sewer do bị xóa hoặc đổi tên", vbInformation, "Tệp không tồn tại")
        End Try
    End Sub

    ''' <summary>
    ''' Closing through the picture gives the same Cancel result as Cancel_Button.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region
End Class
