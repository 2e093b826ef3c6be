' Stand-in for the Windows COM class Scripting.FileSystemObject. Mono's CreateObject makes an instance
' of the class whose ProgId matches, looking in the assemblies beside the caller; none of its members
' are called, so it has none.
Namespace Global.Scripting
    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
    End Class
End Namespace
