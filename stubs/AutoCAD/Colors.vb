' Stand-in for AutoCAD's Autodesk.AutoCAD.Colors (ACI colours) so the plug-in builds and runs
' without AutoCAD. Only the members the plug-in calls.
Namespace Autodesk.AutoCAD.Colors

    Public Enum ColorMethod
        ByBlock = 193
        ByLayer = 192
        ByAci = 195
        None = 200
    End Enum

    Public Class Color
        Public ReadOnly Property ColorMethod As ColorMethod
        Public ReadOnly Property ColorIndex As Short

        Private Sub New(ByVal method As ColorMethod, ByVal index As Short)
            ColorMethod = method
            ColorIndex = index
        End Sub

        Public Shared Function FromColorIndex(ByVal method As ColorMethod, ByVal index As Short) As Color
            If method = ColorMethod.ByLayer Then index = 256
            If method = ColorMethod.ByBlock Then index = 0
            If index < 0 OrElse index > 257 Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput)
            Return New Color(method, index)
        End Function

        Public Overrides Function ToString() As String
            If ColorMethod = ColorMethod.ByLayer Then Return "BYLAYER"
            If ColorMethod = ColorMethod.ByBlock Then Return "BYBLOCK"
            Return ColorIndex.ToString()
        End Function
    End Class

End Namespace
