' Stand-in for AutoCAD's COM automation interface (Autodesk.AutoCAD.Interop): the application object with its
' preferences and active document, as the plug-in reaches them late-bound through Application.AcadApplication.
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Autodesk.AutoCAD.Interop

    Public Class AcadApplication
        Public ReadOnly Property Preferences As New AcadPreferences

        Public ReadOnly Property ActiveDocument As AcadDocument
            Get
                Return New AcadDocument
            End Get
        End Property
    End Class

    Public Class AcadDocument
        ''' <summary>Queues the text on the command line, like typing it; Enter (CR) or space submits each item.</summary>
        Public Sub SendCommand(Command As String)
            HostSide.QueueCommandText(Command)
        End Sub
    End Class

    Public Class AcadPreferences
        Public ReadOnly Property Files As New AcadPreferencesFiles
        Public ReadOnly Property Display As New AcadPreferencesDisplay
    End Class

    Public Class AcadPreferencesFiles
        ''' <summary>The host's support folders, separated by ';'.</summary>
        Public Property SupportPath As String
            Get
                Return HostSide.SupportPath
            End Get
            Set(value As String)
                HostSide.SupportPath = value
            End Set
        End Property
    End Class

    Public Class AcadPreferencesDisplay
        ''' <summary>Whether a new layout gets a viewport.</summary>
        Public Property LayoutCreateViewport As Boolean = True
    End Class

End Namespace
