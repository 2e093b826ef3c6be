' Stand-in for AutoCAD's application services (Autodesk.AutoCAD.ApplicationServices): the application with its one
' open drawing, system variables and preferences, kept in memory; the console host in stubs/Host drives it through HostSide.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Autodesk.AutoCAD.ApplicationServices

    ''' <summary>
    ''' What the host gives the stand-in: its support folders, where prompts get their answers, where messages go, and
    ''' the command line text queued by SendStringToExecute/SendCommand, which the host runs after the current command.
    ''' </summary>
    Public NotInheritable Class HostSide
        ''' <summary>Folders separated by ';', as Preferences.Files.SupportPath answers them.</summary>
        Public Shared SupportPath As String = ""
        ''' <summary>Gives the next input line for a prompt, Nothing when there is none (the prompt is cancelled).</summary>
        Public Shared Answer As Func(Of String) = Function() Nothing
        ''' <summary>Where messages and prompts go; Nothing is the console.</summary>
        Public Shared Output As IO.TextWriter
        ''' <summary>Queued command line items (command names and their answers), in order.</summary>
        Public Shared ReadOnly CommandQueue As New Queue(Of String)

        ''' <summary>Queues command line text: Enter (CR or LF) and space end an item, as on AutoCAD's command line.</summary>
        Public Shared Sub QueueCommandText(text As String)
            For Each item As String In text.Split({ControlChars.Cr, ControlChars.Lf, " "c}, StringSplitOptions.RemoveEmptyEntries)
                CommandQueue.Enqueue(item)
            Next
        End Sub
    End Class

    Public NotInheritable Class Application
        Private Shared ReadOnly _DocumentManager As New DocumentCollection
        Private Shared ReadOnly _AcadApplication As New Autodesk.AutoCAD.Interop.AcadApplication
        ' The variables the plug-in reads and sets that live with the application, with AutoCAD's start values;
        ' TILEMODE, TEXTSTYLE, INSUNITS and LUNITS live in the drawing.
        Private Shared ReadOnly _SystemVariables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"OSMODE", CShort(4133)}, {"CMDECHO", CShort(1)}, {"REGENMODE", CShort(1)}, {"MODEMACRO", ""},
            {"VIEWCTR", New Autodesk.AutoCAD.Geometry.Point3d(0, 0, 0)}}

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property DocumentManager As DocumentCollection
            Get
                Return _DocumentManager
            End Get
        End Property

        ''' <summary>The COM automation object, reached late-bound (Preferences.Files.SupportPath, ActiveDocument.SendCommand).</summary>
        Public Shared ReadOnly Property AcadApplication As Object
            Get
                Return _AcadApplication
            End Get
        End Property

        Public Shared ReadOnly Property Preferences As Object
            Get
                Return _AcadApplication.Preferences
            End Get
        End Property

        Public Shared Function GetSystemVariable(name As String) As Object
            Dim db As Database = DocumentManager.MdiActiveDocument.Database
            Select Case name.ToUpperInvariant
                Case "TILEMODE" : Return CShort(If(db.TileMode, 1, 0))
                Case "INSUNITS" : Return CShort(db.Insunits)
                Case "LUNITS" : Return CShort(db.Lunits)
                Case "TEXTSTYLE"
                    Using tr As Transaction = db.TransactionManager.StartTransaction()
                        Return CType(tr.GetObject(db.Textstyle, OpenMode.ForRead), TextStyleTableRecord).Name
                    End Using
            End Select
            If Not _SystemVariables.ContainsKey(name) Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput)
            Return _SystemVariables(name)
        End Function

        ''' <summary>The value takes the variable's type; TEXTSTYLE must name a text style of the drawing.</summary>
        Public Shared Sub SetSystemVariable(name As String, value As Object)
            Dim v As Object
            Try
                v = Convert.ChangeType(value, GetSystemVariable(name).GetType, Globalization.CultureInfo.InvariantCulture)
            Catch ex As System.Exception When Not TypeOf ex Is Autodesk.AutoCAD.Runtime.Exception
                Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput)
            End Try
            Dim db As Database = DocumentManager.MdiActiveDocument.Database
            Select Case name.ToUpperInvariant
                Case "TILEMODE" : db.TileMode = (CShort(v) <> 0)
                Case "INSUNITS" : db.Insunits = CShort(v)
                Case "LUNITS" : db.Lunits = CShort(v)
                Case "TEXTSTYLE"
                    Using tr As Transaction = db.TransactionManager.StartTransaction()
                        Dim tst As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
                        If Not tst.Has(CStr(v)) Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput)
                        db.Textstyle = tst(CStr(v))
                        tr.Commit()
                    End Using
                Case Else : _SystemVariables(name) = v
            End Select
        End Sub

        ''' <summary>AutoCAD's alert box: the message with an OK button.</summary>
        Public Shared Sub ShowAlertDialog(message As String)
            System.Windows.Forms.MessageBox.Show(message, "AutoCAD")
        End Sub
    End Class

    Public Class DocumentCollection
        Private _MdiActiveDocument As Document

        ''' <summary>The open drawing; a new empty one when the host has opened none.</summary>
        Public Property MdiActiveDocument As Document
            Get
                If _MdiActiveDocument Is Nothing Then Me.MdiActiveDocument = New Document(New Database(True, False))
                Return _MdiActiveDocument
            End Get
            Set(value As Document)
                _MdiActiveDocument = value
                HostApplicationServices.WorkingDatabase = value.Database
            End Set
        End Property
    End Class

    Public Class Document
        Private ReadOnly _Database As Database
        Private ReadOnly _Editor As Editor
        Private ReadOnly _TransactionManager As TransactionManager

        Public Sub New(database As Database)
            _Database = database
            _Editor = New Editor(Me)
            _TransactionManager = New TransactionManager(database)
        End Sub

        Public ReadOnly Property Database As Database
            Get
                Return _Database
            End Get
        End Property

        Public ReadOnly Property Editor As Editor
            Get
                Return _Editor
            End Get
        End Property

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return _TransactionManager
            End Get
        End Property

        Public Property Name As String = "Drawing1.dwg"

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock
        End Function

        ''' <summary>Queues the text for the command line; it runs after the current command ends.</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            HostSide.QueueCommandText(command)
        End Sub
    End Class

    ''' <summary>The document's lock; one document and one command at a time here, so there is nothing to hold.</summary>
    Public Class DocumentLock
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The document's transaction manager: the drawing's transactions, and graphics flushing (nothing is drawn on a screen here).</summary>
    Public Class TransactionManager
        Private ReadOnly _Database As Database

        Public Sub New(database As Database)
            _Database = database
        End Sub

        Public Function StartTransaction() As Transaction
            Return _Database.TransactionManager.StartTransaction()
        End Function

        Public Sub EnableGraphicsFlush(doIt As Boolean)
        End Sub
    End Class

End Namespace
