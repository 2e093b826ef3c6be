' Stand-in for AutoCAD's Autodesk.AutoCAD.Runtime (exception with error status, command attribute,
' progress meter) so the plug-in builds and runs without AutoCAD. Only the members the plug-in calls.
Namespace Autodesk.AutoCAD.Runtime

    Public Enum ErrorStatus
        OK = 0
        NotImplementedYet
        InvalidInput
        KeyNotFound
        DuplicateKey
        DuplicateRecordName
        NullObjectId
        WasErased
        NotOpenForWrite
        NoActiveTransactions
        FileNotFound
        FilerError
        UndefinedLineType
        InvalidSymbolTableName
        NotApplicable
        NoDatabase
        AlreadyInDb
        NotInDatabase
        WrongObjectType
        InvalidIndex
        OutOfRange
    End Enum

    Public Class Exception
        Inherits System.Exception

        Public ReadOnly Property ErrorStatus As ErrorStatus

        Public Sub New(ByVal status As ErrorStatus)
            MyBase.New("e" & status.ToString())
            ErrorStatus = status
        End Sub

        Public Sub New(ByVal status As ErrorStatus, ByVal message As String)
            MyBase.New(message)
            ErrorStatus = status
        End Sub
    End Class

    <Flags>
    Public Enum CommandFlags
        NoHistory = 8388608
        NoUndoMarker = 16777216
    End Enum

    ''' <summary>Marks a method as a command; the host finds commands by this attribute.</summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String
        Public ReadOnly Property Flags As CommandFlags

        Public Sub New(ByVal globalName As String, ByVal flags As CommandFlags)
            Me.GlobalName = globalName
            Me.Flags = flags
        End Sub
    End Class

    ''' <summary>A progress meter; the progress is written to the console (the host's output).</summary>
    Public Class ProgressMeter
        Implements IDisposable

        Private _limit As Integer
        Private _pos As Integer
        Private _title As String = ""

        Public Sub SetLimit(ByVal max As Integer)
            _limit = max
        End Sub

        Public Sub Start(ByVal displayString As String)
            _title = displayString
            _pos = 0
            Console.WriteLine(_title)
        End Sub

        Public Sub MeterProgress()
            _pos += 1
            Console.WriteLine(_title & " " & _pos & "/" & _limit)
        End Sub

        Public Sub [Stop]()
            _pos = 0
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
