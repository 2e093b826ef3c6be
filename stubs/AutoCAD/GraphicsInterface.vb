' Stand-in for AutoCAD's Autodesk.AutoCAD.GraphicsInterface (font descriptor of text styles) so the
' plug-in builds and runs without AutoCAD. Only the members the plug-in calls.
Namespace Autodesk.AutoCAD.GraphicsInterface

    Public Structure FontDescriptor
        Public ReadOnly Property TypeFace As String
        Public ReadOnly Property Bold As Boolean
        Public ReadOnly Property Italic As Boolean
        Public ReadOnly Property CharacterSet As Integer
        Public ReadOnly Property PitchAndFamily As Integer

        Public Sub New(ByVal typeFace As String, ByVal bold As Boolean, ByVal italic As Boolean, ByVal characterSet As Integer, ByVal pitchAndFamily As Integer)
            Me.TypeFace = typeFace
            Me.Bold = bold
            Me.Italic = italic
            Me.CharacterSet = characterSet
            Me.PitchAndFamily = pitchAndFamily
        End Sub
    End Structure

End Namespace
