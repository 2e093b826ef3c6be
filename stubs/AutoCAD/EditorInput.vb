' Stand-in for AutoCAD's command line editor (Autodesk.AutoCAD.EditorInput): messages go to the host's output, and
' prompts for points, entities, numbers and selections are answered by the host's input lines (HostSide.Answer).
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        None
        OK
        Cancel
        [Error]
    End Enum

    Public Class PromptPointOptions
        Public Sub New(message As String)
            Me.Message = message
        End Sub

        Public Property Message As String
    End Class

    Public Class PromptEntityOptions
        Friend ReadOnly AllowedClasses As New List(Of KeyValuePair(Of Type, Boolean))
        Friend RejectMessage As String = ""

        Public Sub New(message As String)
            Me.Message = message
        End Sub

        Public Property Message As String

        Public Sub SetRejectMessage(message As String)
            RejectMessage = message
        End Sub

        ''' <summary>Only entities of the allowed classes can be picked; exactMatch leaves out derived classes.</summary>
        Public Sub AddAllowedClass(type As Type, exactMatch As Boolean)
            ' No check that SetRejectMessage was called first. AutoCAD throws when AddAllowedClass
            ' is called before SetRejectMessage.
            AllowedClasses.Add(New KeyValuePair(Of Type, Boolean)(type, exactMatch))
        End Sub
    End Class

    Public Class PromptPointResult
        Friend Sub New(status As PromptStatus, value As Point3d)
            Me.Status = status
            Me.Value = value
        End Sub

        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As Point3d
    End Class

    Public Class PromptEntityResult
        Friend Sub New(status As PromptStatus, objectId As ObjectId)
            Me.Status = status
            Me.ObjectId = objectId
        End Sub

        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property ObjectId As ObjectId
    End Class

    Public Class PromptIntegerResult
        Friend Sub New(status As PromptStatus, value As Integer)
            Me.Status = status
            Me.Value = value
        End Sub

        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As Integer
    End Class

    Public Class PromptSelectionResult
        Friend Sub New(status As PromptStatus, value As SelectionSet)
            Me.Status = status
            Me.Value = value
        End Sub

        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As SelectionSet
    End Class

    Public Class SelectionSet
        Private ReadOnly _Ids As ObjectId()

        Friend Sub New(ids As ObjectId())
            _Ids = ids
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _Ids.Length
            End Get
        End Property

        Public Function GetObjectIds() As ObjectId()
            Return CType(_Ids.Clone, ObjectId())
        End Function
    End Class

    Public Class Editor
        Private ReadOnly _Document As Document

        Friend Sub New(document As Document)
            _Document = document
        End Sub

        Public Property CurrentUserCoordinateSystem As Matrix3d = Matrix3d.Identity

        Public Sub WriteMessage(message As String, ParamArray parameter() As Object)
            Dim w As IO.TextWriter = If(HostSide.Output, Console.Out)
            If parameter Is Nothing OrElse parameter.Length = 0 Then w.Write(message) Else w.Write(String.Format(message, parameter))
            w.Flush()
        End Sub

        ''' <summary>Writes the prompt and echoes the answer; Nothing when cancelled (no line left, an empty line or *cancel*).</summary>
        Private Function Ask(message As String) As String
            WriteMessage(message)
            Dim line As String = HostSide.Answer()
            WriteMessage(If(line, "") & vbLf)
            If line Is Nothing Then Return Nothing
            line = line.Trim
            If line = "" OrElse line.Equals("*cancel*", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Return line
        End Function

        ''' <summary>Reads "x,y" or "x,y,z" in invariant culture.</summary>
        Private Shared Function ParsePoint(text As String, ByRef pt As Point3d) As Boolean
            Dim parts As String() = text.Split(","c)
            If parts.Length < 2 OrElse parts.Length > 3 Then Return False
            Dim v(2) As Double
            For i As Integer = 0 To parts.Length - 1
                If Not Double.TryParse(parts(i), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v(i)) Then Return False
            Next
            pt = New Point3d(v(0), v(1), v(2))
            Return True
        End Function

        Public Function GetPoint(message As String) As PromptPointResult
            Return GetPoint(New PromptPointOptions(message))
        End Function

        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Do
                Dim line As String = Ask(options.Message)
                If line Is Nothing Then Return New PromptPointResult(PromptStatus.Cancel, Nothing)
                Dim pt As Point3d
                If ParsePoint(line, pt) Then Return New PromptPointResult(PromptStatus.OK, pt)
                WriteMessage(vbLf & "Point or option keyword required.")
            Loop
        End Function

        Public Function GetInteger(message As String) As PromptIntegerResult
            Do
                Dim line As String = Ask(message)
                If line Is Nothing Then Return New PromptIntegerResult(PromptStatus.Cancel, 0)
                Dim n As Integer
                If Integer.TryParse(line, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, n) Then Return New PromptIntegerResult(PromptStatus.OK, n)
                WriteMessage(vbLf & "Requires an integer value.")
            Loop
        End Function

        Public Function GetEntity(message As String) As PromptEntityResult
            Return GetEntity(New PromptEntityOptions(message))
        End Function

        ''' <summary>The answer is the picked point; the entity of the current space whose extents hold it is taken (the smallest such).</summary>
        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Do
                Dim line As String = Ask(options.Message)
                If line Is Nothing Then Return New PromptEntityResult(PromptStatus.Cancel, ObjectId.Null)
                Dim pt As Point3d
                If Not ParsePoint(line, pt) Then
                    WriteMessage(vbLf & "Point or option keyword required.")
                    Continue Do
                End If
                Dim picked As ObjectId = ObjectId.Null
                Dim pickedType As Type = Nothing
                Dim smallest As Double = Double.MaxValue
                ForEachEntity(False, Sub(id As ObjectId, ent As Entity, ext As Extents3d)
                                         If pt.X < ext.MinPoint.X OrElse pt.Y < ext.MinPoint.Y OrElse pt.X > ext.MaxPoint.X OrElse pt.Y > ext.MaxPoint.Y Then Return
                                         Dim size As Double = (ext.MaxPoint.X - ext.MinPoint.X) + (ext.MaxPoint.Y - ext.MinPoint.Y)
                                         If size <= smallest Then
                                             smallest = size
                                             picked = id
                                             pickedType = ent.GetType
                                         End If
                                     End Sub)
                If picked = ObjectId.Null Then
                    WriteMessage(vbLf & "Nothing selected.")
                ElseIf options.AllowedClasses.Count > 0 AndAlso Not options.AllowedClasses.Exists(
                        Function(c) If(c.Value, pickedType Is c.Key, c.Key.IsAssignableFrom(pickedType))) Then
                    WriteMessage(options.RejectMessage)
                Else
                    Return New PromptEntityResult(PromptStatus.OK, picked)
                End If
            Loop
        End Function

        ''' <summary>The answer is two corners of a crossing window ("x1,y1 x2,y2"), one point, or ALL.</summary>
        Public Function GetSelection(filter As SelectionFilter) As PromptSelectionResult
            Do
                Dim line As String = Ask(vbLf & "Select objects: ")
                If line Is Nothing Then Return New PromptSelectionResult(PromptStatus.Cancel, Nothing)
                If line.Equals("ALL", StringComparison.OrdinalIgnoreCase) Then Return SelectAll(filter)
                Dim corners As String() = line.Split({" "c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim p1, p2 As Point3d
                If corners.Length = 2 AndAlso ParsePoint(corners(0), p1) AndAlso ParsePoint(corners(1), p2) Then Return SelectCrossingWindow(p1, p2, filter)
                If corners.Length = 1 AndAlso ParsePoint(corners(0), p1) Then Return SelectCrossingWindow(p1, p1, filter)
                WriteMessage(vbLf & "*Invalid selection*")
            Loop
        End Function

        ''' <summary>The entities of the current space that pass the filter and whose extents meet the window.</summary>
        Public Function SelectCrossingWindow(pt1 As Point3d, pt2 As Point3d, filter As SelectionFilter) As PromptSelectionResult
            Dim ids As New List(Of ObjectId)
            Dim x0 As Double = Math.Min(pt1.X, pt2.X), x1 As Double = Math.Max(pt1.X, pt2.X)
            Dim y0 As Double = Math.Min(pt1.Y, pt2.Y), y1 As Double = Math.Max(pt1.Y, pt2.Y)
            ForEachEntity(False, Sub(id As ObjectId, ent As Entity, ext As Extents3d)
                                     If ext.MaxPoint.X < x0 OrElse ext.MinPoint.X > x1 OrElse ext.MaxPoint.Y < y0 OrElse ext.MinPoint.Y > y1 Then Return
                                     If Matches(filter, ent) Then ids.Add(id)
                                 End Sub)
            Return Selected(ids)
        End Function

        ''' <summary>The entities of model space and of every layout that pass the filter.</summary>
        Public Function SelectAll(filter As SelectionFilter) As PromptSelectionResult
            Dim ids As New List(Of ObjectId)
            ForEachEntity(True, Sub(id As ObjectId, ent As Entity, ext As Extents3d)
                                    If Matches(filter, ent) Then ids.Add(id)
                                End Sub)
            Return Selected(ids)
        End Function

        Private Shared Function Selected(ids As List(Of ObjectId)) As PromptSelectionResult
            If ids.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(ids.ToArray))
        End Function

        ''' <summary>Calls action for each entity of the current space (or of all spaces), with its extents (empty when it has none).</summary>
        Private Sub ForEachEntity(allSpaces As Boolean, action As Action(Of ObjectId, Entity, Extents3d))
            Dim db As Database = _Document.Database
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim spaces As New List(Of ObjectId)
                If allSpaces Then
                    Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                    For Each btrId As ObjectId In bt
                        Dim btr As BlockTableRecord = tr.GetObject(btrId, OpenMode.ForRead)
                        If btr.IsLayout Then spaces.Add(btrId)
                    Next
                Else
                    spaces.Add(db.CurrentSpaceId)
                End If
                For Each spaceId As ObjectId In spaces
                    Dim space As BlockTableRecord = tr.GetObject(spaceId, OpenMode.ForRead)
                    For Each id As ObjectId In space
                        Dim ent As Entity = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                        If ent Is Nothing Then Continue For
                        Dim ext As Extents3d
                        Try
                            ext = ent.GeometricExtents
                        Catch ex As Autodesk.AutoCAD.Runtime.Exception
                            ext = New Extents3d(New Point3d(Double.MaxValue, Double.MaxValue, 0), New Point3d(Double.MinValue, Double.MinValue, 0))
                        End Try
                        action(id, ent, ext)
                    Next
                Next
                tr.Commit()
            End Using
        End Sub

        Private Shared Function Matches(filter As SelectionFilter, ent As Entity) As Boolean
            Return filter Is Nothing OrElse DrawingText.Matches(ent, filter.GetFilter)
        End Function

        ''' <summary>
        ''' Paper space of the current layout. The stand-in's drawing has no active viewport: with TILEMODE 0 its
        ''' current space already is the layout's paper space, so there is nothing to switch.
        ''' </summary>
        Public Sub SwitchToPaperSpace()
        End Sub

        ''' <summary>Model space through a viewport of the layout: not kept by the stand-in's drawing (see SwitchToPaperSpace).</summary>
        Public Sub SwitchToModelSpace()
        End Sub

        ''' <summary>Nothing is drawn on a screen here, so there is nothing to regenerate.</summary>
        Public Sub Regen()
        End Sub
    End Class

End Namespace
