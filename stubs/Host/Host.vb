' Stand-in for AutoCAD as the plug-in's host: a console program that loads the plug-in DLL, opens one drawing, runs the
' commands typed on its input (found by their CommandMethod attribute), answers prompts from the input lines, and at the end
' writes the drawing's entities in the stand-in's plain text form.
Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Microsoft.Win32

Public Class Host
    ''' <summary>Answers for prompts, taken before the input lines (tests queue them here).</summary>
    Public Shared ReadOnly Answers As New Queue(Of String)

    Private Shared ReadOnly _Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
    ' One instance per class for non-shared command methods, as AutoCAD makes for the document.
    Private Shared ReadOnly _Instances As New Dictionary(Of Type, Object)
    ' Command line items queued before the running command started: its prompts take them first.
    Private Shared ReadOnly _Feed As New Queue(Of String)
    Private Shared _Input As IO.TextReader
    Private Shared _Started As Boolean

    ''' <summary>
    ''' Creates HKCU\(product key)\Applications, as AutoCAD's setup does, and the support folders beside the host
    ''' (support, support\fonts), which Preferences.Files.SupportPath then answers; prompts read Answers, then the input.
    ''' </summary>
    Public Shared Sub Start()
        If _Started Then Return
        _Started = True
        Registry.CurrentUser.CreateSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications").Close()
        Dim dir As String = IO.Path.GetDirectoryName(GetType(Host).Assembly.Location)
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "support", "fonts"))
        Dim winDir As String = dir.Replace("/", "\")
        HostSide.SupportPath = winDir & "\support;" & winDir & "\support\fonts"
        HostSide.Answer = AddressOf NextAnswer
    End Sub

    Private Shared Function NextAnswer() As String
        If _Feed.Count > 0 Then Return _Feed.Dequeue
        If Answers.Count > 0 Then Return Answers.Dequeue
        If _Input IsNot Nothing Then Return _Input.ReadLine
        Return Nothing
    End Function

    ''' <summary>
    ''' Collects the plug-in's commands: the methods marked with CommandMethod. An assembly the plug-in needs that is not
    ''' found otherwise is loaded from the plug-in's folder, as AutoCAD does for an assembly it loads.
    ''' </summary>
    Public Shared Sub Load(plugIn As Assembly)
        Start()
        Dim plugInDir As String = IO.Path.GetDirectoryName(plugIn.Location)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender As Object, e As ResolveEventArgs) As Assembly
                Dim path As String = IO.Path.Combine(plugInDir, New AssemblyName(e.Name).Name & ".dll")
                If IO.File.Exists(path) Then Return Assembly.LoadFrom(path)
                Return Nothing
            End Function
        For Each t As Type In plugIn.GetTypes
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.Instance)
                For Each a As CommandMethodAttribute In m.GetCustomAttributes(GetType(CommandMethodAttribute), False)
                    _Commands(a.GlobalName) = m
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs command line text as typed (space or Enter ends an item), then what the commands queued with
    ''' SendStringToExecute/SendCommand. Gives the first exception that escaped a command, Nothing when none did.
    ''' </summary>
    Public Shared Function RunCommand(text As String) As System.Exception
        Dim firstError As System.Exception = Nothing
        HostSide.QueueCommandText(text)
        Do While HostSide.CommandQueue.Count > 0 OrElse _Feed.Count > 0
            While HostSide.CommandQueue.Count > 0
                _Feed.Enqueue(HostSide.CommandQueue.Dequeue)
            End While
            Dim ex As System.Exception = Execute(_Feed.Dequeue)
            If firstError Is Nothing Then firstError = ex
        Loop
        Return firstError
    End Function

    Private Shared Function Execute(name As String) As System.Exception
        Dim w As IO.TextWriter = If(HostSide.Output, Console.Out)
        Dim m As MethodInfo = Nothing
        If Not _Commands.TryGetValue(name, m) Then
            w.WriteLine("Unknown command """ & name.ToUpperInvariant & """.")
            Return Nothing
        End If
        w.WriteLine("Command: " & name)
        Try
            Dim target As Object = Nothing
            If Not m.IsStatic AndAlso Not _Instances.TryGetValue(m.DeclaringType, target) Then
                target = Activator.CreateInstance(m.DeclaringType)
                _Instances(m.DeclaringType) = target
            End If
            m.Invoke(target, Nothing)
            Return Nothing
        Catch ex As TargetInvocationException
            w.WriteLine("; error: " & ex.InnerException.GetType.FullName & ": " & ex.InnerException.Message)
            Return ex.InnerException
        End Try
    End Function

    ''' <summary>AcadHost.exe [plug-in DLL] [drawing in text form] [-o output file]</summary>
    <STAThread>
    Public Shared Function Main(args As String()) As Integer
        Dim hostDir As String = IO.Path.GetDirectoryName(GetType(Host).Assembly.Location)
        Dim plugInPath As String = IO.Path.Combine(hostDir, "..", "ZENLATO", "AlneNex.dll")
        Dim drawingPath As String = Nothing
        Dim outPath As String = Nothing
        Dim positional As Integer = 0
        Dim i As Integer = 0
        While i < args.Length
            If args(i) = "-o" AndAlso i + 1 < args.Length Then
                i += 1
                outPath = args(i)
            ElseIf positional = 0 Then
                plugInPath = args(i)
                positional = 1
            Else
                drawingPath = args(i)
            End If
            i += 1
        End While

        Start()
        Load(Assembly.LoadFrom(IO.Path.GetFullPath(plugInPath)))
        If drawingPath IsNot Nothing Then
            Dim db As New Database(False, True)
            db.ReadDwgFile(drawingPath, IO.FileShare.Read, True, "")
            db.CloseInput(True)
            Application.DocumentManager.MdiActiveDocument = New Document(db) With {.Name = IO.Path.GetFileName(drawingPath)}
        End If

        _Input = Console.In
        Do
            Dim line As String = _Input.ReadLine
            If line Is Nothing Then Exit Do
            RunCommand(line)
        Loop

        Dim drawing As Database = Application.DocumentManager.MdiActiveDocument.Database
        If outPath Is Nothing Then
            DrawingText.Write(drawing, Console.Out)
        Else
            Using out As New IO.StreamWriter(outPath)
                DrawingText.Write(drawing, out)
            End Using
        End If
        Return 0
    End Function
End Class
