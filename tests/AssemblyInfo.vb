Imports Microsoft.Win32
Imports Xunit.Abstractions
Imports Xunit.Sdk

' The tests share the registry and the forms' message loop: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestFramework("Tests.Setup", "ZENLATO.Tests")>

''' <summary>
''' Made once by xunit before any test: M_General reads InstallDir when first touched, so it points at
''' build/ZENLATO from the start. The value found is put back when the run ends.
''' </summary>
Public Class Setup
    Inherits XunitTestFramework
    Implements IDisposable
    Private Const Key As String = "HKEY_CURRENT_USER\SOFTWARE\ZENLATO"
    Private ReadOnly found As Object = Registry.GetValue(Key, "InstallDir", Nothing)

    Public Sub New(ByVal sink As IMessageSink)
        MyBase.New(sink)
        Registry.SetValue(Key, "InstallDir", IO.Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory & "/../ZENLATO"))
    End Sub

    Private Sub Restore() Implements IDisposable.Dispose
        DrawingTest.PutBack("InstallDir", found)
        MyBase.Dispose()
    End Sub
End Class
