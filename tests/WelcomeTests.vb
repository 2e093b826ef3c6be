Imports Microsoft.Win32

''' <summary>
''' Welcome's jobs, run through the form itself (under Xvfb). Each test starts without the keys Welcome
''' writes; they are put back as found afterwards.
''' </summary>
Public Class WelcomeTests
    Implements IDisposable
    ''' <summary>
    ''' Root key whose values Welcome writes and Value reads.
    ''' </summary>
    Private Const Z As String = "HKEY_CURRENT_USER\SOFTWARE\ZENLATO"
    ''' <summary>
    ''' Excel trusted-location key; the tests compare its Path with the InstallDir that Welcome
    ''' uses.
    ''' </summary>
    Private Const Loc As String = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Office\16.0\Excel\Security\Trusted Locations\LocationZENLATO"
    ''' <summary>
    ''' Subtrees under HKEY_CURRENT_USER that are cleared before each test and restored after it;
    ''' Keys(2) also builds the zone-map path in the load test, so the order matters.
    ''' </summary>
    Private Shared ReadOnly Keys As String() = {"SOFTWARE\ZENLATO", "SOFTWARE\Microsoft\Office",
        "SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\drainage-tools.example"}
    ''' <summary>
    ''' One snapshot per Keys entry, in the same order, with Nothing where the key was absent.
    ''' </summary>
    Private ReadOnly saved As New List(Of Object())

    ''' <summary>
    ''' Each key is snapshotted before it is deleted; passing False lets DeleteSubKeyTree skip keys
    ''' that do not exist.
    ''' </summary>
    Public Sub New()
        For Each k In Keys
            saved.Add(Save(k))
            Registry.CurrentUser.DeleteSubKeyTree(k, False)
        Next
    End Sub

    ''' <summary>
    ''' Whatever the test wrote is removed first, then the snapshot is rebuilt; a Nothing snapshot
    ''' leaves the key absent, as it was found.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For i = 0 To Keys.Length - 1
            Registry.CurrentUser.DeleteSubKeyTree(Keys(i), False)
            Put(saved(i))
        Next
    End Sub

    ' A key as {path, its values as {name, value, kind}, its subkeys}; Nothing when it is absent.
    Private Shared Function Save(ByVal path As String) As Object()
        ' OpenSubKey opens read-only and returns Nothing for a missing key.
        Using k = Registry.CurrentUser.OpenSubKey(path)
            If k Is Nothing Then Return Nothing
            ' Subkeys are saved recursively by full path, so any depth is kept, and each value
            ' keeps its kind so SetValue restores the same registry type.
            Return {path, k.GetValueNames().Select(Function(n) {n, k.GetValue(n), k.GetValueKind(n)}).ToArray(),
                    k.GetSubKeyNames().Select(Function(s) Save(path & "\" & s)).ToArray()}
        End Using
    End Function

    ''' <summary>
    ''' Takes a snapshot from Save: key(0) is the path, key(1) the values, key(2) the child
    ''' snapshots.
    ''' </summary>
    Private Shared Sub Put(ByVal key As Object())
        If key Is Nothing Then Return
        ' CreateSubKey also recreates keys that had no values, so empty keys come back too.
        Using k = Registry.CurrentUser.CreateSubKey(key(0))
            For Each v In key(1)
                k.SetValue(v(0), v(1), v(2))
            Next
        End Using
        ' Children are restored after the parent is closed; each one carries its own full path.
        For Each s In key(2)
            Put(s)
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key or the value is absent.
    ''' </summary>
    Private Shared Function Value(ByVal name As String) As Object
        Return Registry.GetValue(Z, name, Nothing)
    End Function

    ''' <summary>
    ''' Show raises the form's Load, which is where the registry values checked below get written.
    ''' </summary>
    Private Shared Function Shown() As evleVex.Welcome
        Dim f As New evleVex.Welcome
        f.Show()
        Return f
    End Function

    <Fact> Public Sub LoadWritesWhatIsMissingAndKeepsWhatIsThere()
        ' Only the 16.0 Office key exists, and the test later checks that no 15.0 key is created
        ' beside it.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Office\16.0").Close()
        Shown().Close()
        Dim mb As String = AlneNex.Ulti.GetMainboard()
        ' OVR, LIC and DRW are decrypted with their own name plus the mainboard string as key;
        ' Type and License use the mainboard string alone.
        Assert.Equal("True", AlneNex.AES_DecryptUni(Value("OVR"), "OVR" & mb))
        Assert.Equal("False", AlneNex.AES_DecryptUni(Value("LIC"), "LIC" & mb))
        Assert.Equal("False", AlneNex.AES_DecryptUni(Value("DRW"), "DRW" & mb))
        Assert.Equal(Application.StartupPath, Value("InstallDir"))
        Assert.Equal("Trial", AlneNex.AES_DecryptUni(Value("Type"), mb))
        ' The stored License is ciphertext, not the plain empty string it decrypts to.
        Assert.NotEqual("", Value("License"))
        Assert.Equal("", AlneNex.AES_DecryptUni(Value("License"), mb))
        Assert.Equal("0", Value("ACAD"))
        For Each n In {"Name", "Email", "RecentFile", "SheetManhole", "SheetName"}
            Assert.Equal("", Value(n))
        Next
        For Each host In {"sewer", "storm"}
            ' Each host gets a zone-map value named https, compared here as the integer 2.
            Assert.Equal(2, Registry.GetValue("HKEY_CURRENT_USER\" & Keys(2) & "\" & host, "https", Nothing))
        Next
        Assert.Equal(Application.StartupPath, Registry.GetValue(Loc, "Path", Nothing))
        Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Office\15.0"))

        ' A second start keeps the values there; the trusted location follows the stored InstallDir.
        Registry.SetValue(Z, "InstallDir", "/opt/zen")
        Registry.SetValue(Z, "Name", "An")
        ' Kept so the second load can be shown to leave an existing value untouched.
        Dim lic As Object = Value("LIC")
        Shown().Close()
        Assert.Equal("/opt/zen", Value("InstallDir"))
        Assert.Equal("An", Value("Name"))
        Assert.Equal(lic, Value("LIC"))
        Assert.Equal("/opt/zen", Registry.GetValue(Loc, "Path", Nothing))
    End Sub

    ''' <summary>With no workbooks in InstallDir both buttons show the message; "Đóng" and the close image close the window.</summary>
    <Fact> Public Sub ButtonsShowTheMessageForAMissingWorkbookAndClose()
        ' Points InstallDir at a folder the test never creates, so the workbooks are missing.
        Registry.SetValue(Z, "InstallDir", IO.Path.Combine(IO.Path.GetTempPath(), "ZENLATO-none"))
        Dim f As evleVex.Welcome = Shown()
        Dim seen As New List(Of String)
        ' PerformClick blocks while the message box runs its modal loop, and this UI-thread timer
        ' still ticks there, records each extra form's caption and closes it so the click returns.
        Using watcher As New Timer With {.Interval = 100}
            AddHandler watcher.Tick, Sub()
                                         For Each m As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                             ' ToArray copies the list because closing a form
                                             ' changes OpenForms during the loop.
                                             If m IsNot f Then seen.Add(m.Text) : m.Close()
                                         Next
                                     End Sub
            watcher.Start()
            DirectCast(f.Controls("Button1"), Button).PerformClick()
            DirectCast(f.Controls("Button2"), Button).PerformClick()
        End Using
        Assert.Equal({"Tệp không tồn tại", "Tệp không tồn tại"}, seen)
        DirectCast(f.Controls("Cancel_Button"), Button).PerformClick()
        Assert.True(f.IsDisposed)

        f = Shown()
        ' PictureBox has no PerformClick, so its protected OnClick is invoked through reflection
        ' to raise Click.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Controls("PictureBox2"), {EventArgs.Empty})
        Assert.True(f.IsDisposed)
    End Sub
End Class
