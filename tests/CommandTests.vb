Imports Microsoft.Win32
Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>The plug-in's commands run through the host, as it joins them (by their CommandMethod attribute).</summary>
Public Class CommandTests
    ''' <summary>
    ''' The plug-in's own registry key, where RunWithFalse saves and restores the licence values.
    ''' </summary>
    Private Const ZenKey As String = "HKEY_CURRENT_USER\SOFTWARE\ZENLATO"
    ''' <summary>
    ''' The Applications key that Host.Start creates under the product root; ZENLATO_Register writes
    ''' its ZENLATOStorm entry beneath it.
    ''' </summary>
    Private Shared ReadOnly AppsKey As String = HostApplicationServices.Current.RegistryProductRootKey & "\Applications"

    ''' <summary>
    ''' Runs once for the class, so the plug-in's commands are collected and the assembly-resolve
    ''' handler is added only once here; Host.Load also calls Host.Start.
    ''' </summary>
    Shared Sub New()
        Host.Load(GetType(ZENLATO_TD).Assembly)
    End Sub

    ''' <summary>Runs the command with the licence value as Welcome writes it (encrypted "False"), then puts the old value back.</summary>
    Private Shared Function RunWithFalse(valueName As String, command As String) As System.Exception
        ' Nothing here means the value was absent, and PutBack then deletes it rather than writing
        ' Nothing back.
        Dim old As Object = Registry.GetValue(ZenKey, valueName, Nothing)
        Ulti.WriteVTDinWindowsVersion(valueName, "False")
        Try
            ' RunCommand returns an escaped command exception instead of throwing it, so Finally
            ' restores the value in every case.
            Return Host.RunCommand(command)
        Finally
            DrawingTest.PutBack(valueName, old)
        End Try
    End Function

    Private Shared Function FontsCopy() As String
        Return HostSide.SupportPath.Split(";"c).First(Function(p) p.EndsWith("\fonts")) & "\uv-abc.shx"
    End Function

    <Fact>
    Public Sub Register_WritesEntryShowsAboutOnceAndCopiesFont()
        Try
            Using about = FormWatch.Watch(Of Dlg_About)()
                Assert.Null(Host.RunCommand("ZENLATO_Register"))
                Assert.Equal(1, about.Count)
            End Using
            Using entry As RegistryKey = Registry.CurrentUser.OpenSubKey(AppsKey & "\ZENLATOStorm")
                Assert.Equal("ZENLATOStorm", entry.GetValue("DESCRIPTION"))
                Assert.Equal(14, entry.GetValue("LOADCTRLS"))
                Assert.Equal(GetType(ZENLATO_TD).Assembly.Location, entry.GetValue("LOADER"))
                Assert.Equal(1, entry.GetValue("MANAGED"))
            End Using
            Assert.True(IO.File.Exists(FontsCopy()))
            ' The entry now exists, so a second Register shows no About dialog.
            Using about = FormWatch.Watch(Of Dlg_About)()
                Assert.Null(Host.RunCommand("ZENLATO_Register"))
                Assert.Equal(0, about.Count)
            End Using
        Finally
            ' Cleanup runs even when an assertion fails; the False argument means a missing entry
            ' raises no error.
            Registry.CurrentUser.OpenSubKey(AppsKey, True).DeleteSubKeyTree("ZENLATOStorm", False)
            IO.File.Delete(FontsCopy())
        End Try
    End Sub

    <Fact>
    Public Sub Unregister_RemovesEntry_AgainIsNoError()
        Using about = FormWatch.Watch(Of Dlg_About)()
            Host.RunCommand("ZENLATO_Register")
        End Using
        ' Register leaves a font copy behind, so it is removed here since this test has no
        ' Finally.
        IO.File.Delete(FontsCopy())
        Assert.Null(Host.RunCommand("ZENLATO_Unregister"))
        Assert.Null(Registry.CurrentUser.OpenSubKey(AppsKey & "\ZENLATOStorm"))
        ' With the entry already gone, a second Unregister must still let no exception escape.
        Assert.Null(Host.RunCommand("ZENLATO_Unregister"))
    End Sub

    <Theory>
    <InlineData("ZENLATO_SettingHeader")>
    <InlineData("ZENLATO_SettingXref")>
    <InlineData("ZENLATO_DrawProfiles")>
    <InlineData("ZENLATO_DrawPlanning")>
    <InlineData("ZENLATO_EditHeaderName")>
    Public Sub DrwFalse_ShowsNotice(command As String)
        Using notice = FormWatch.Watch(Of Dlg_ThongBao)()
            Assert.Null(RunWithFalse("DRW", command))
            Assert.Equal(1, notice.Count)
            Assert.Empty(notice.Others)
        End Using
    End Sub

    <Fact>
    Public Sub UpdatePlanning_LicFalse_ShowsError200()
        Dim code As String = Nothing
        ' The handler reads the error-code label while the dialog is open, before it closes.
        Using err = FormWatch.Watch(Of Dlg_Error)(Sub(f) code = f.Controls.Find("lbErrMaLoi", True)(0).Text)
            Assert.Null(RunWithFalse("LIC", "ZENLATO_UpdatePlanning"))
        End Using
        Assert.EndsWith("200", code)
    End Sub
End Class
