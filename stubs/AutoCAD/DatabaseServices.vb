' Stand-in for AutoCAD's Autodesk.AutoCAD.DatabaseServices (drawing database, object ids, objects,
' transactions) so the plug-in builds and runs without AutoCAD. Only the members the plug-in calls,
' working in memory: objects live in their Database by handle; a Transaction records the state of
' every object it opens for write or adds, and Abort (or Dispose without Commit) puts it back.
Imports System.Reflection
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Structure ObjectId
        Friend ReadOnly Db As Database
        Friend ReadOnly H As Long

        Friend Sub New(ByVal db As Database, ByVal h As Long)
            Me.Db = db
            Me.H = h
        End Sub

        Public Shared ReadOnly Property Null As ObjectId
            Get
                Return New ObjectId()
            End Get
        End Property

        Public ReadOnly Property IsNull As Boolean
            Get
                Return H = 0
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                If IsNull Then Return False
                Dim o As DBObject = Db.Lookup(H)
                Return o Is Nothing OrElse o.IsErased
            End Get
        End Property

        ''' <summary>Opens the object through the top transaction of its database.</summary>
        Public Function GetObject(ByVal mode As OpenMode) As DBObject
            Return GetObject(mode, False)
        End Function

        Public Function GetObject(ByVal mode As OpenMode, ByVal openErased As Boolean) As DBObject
            If IsNull Then Throw New Runtime.Exception(ErrorStatus.NullObjectId)
            Dim tr As Transaction = Db.TransactionManager.TopTransaction
            If tr Is Nothing Then Throw New Runtime.Exception(ErrorStatus.NoActiveTransactions)
            Return tr.GetObject(Me, mode, openErased)
        End Function

        Public Shared Operator =(ByVal a As ObjectId, ByVal b As ObjectId) As Boolean
            Return a.H = b.H AndAlso (a.H = 0 OrElse a.Db Is b.Db)
        End Operator

        Public Shared Operator <>(ByVal a As ObjectId, ByVal b As ObjectId) As Boolean
            Return Not a = b
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is ObjectId AndAlso CType(obj, ObjectId) = Me
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return H.GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            Return "(" & H.ToString() & ")"
        End Function
    End Structure

    ''' <summary>Base of every database object.</summary>
    Public MustInherit Class DBObject
        Implements IDisposable

        Friend _db As Database
        Friend _handle As Long
        Friend _ownerId As ObjectId
        Friend _erased As Boolean
        Friend _writeEnabled As Boolean = True

        Public ReadOnly Property ObjectId As ObjectId
            Get
                If _db Is Nothing Then Return ObjectId.Null
                Return New ObjectId(_db, _handle)
            End Get
        End Property

        Public ReadOnly Property OwnerId As ObjectId
            Get
                Return _ownerId
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                Return _erased
            End Get
        End Property

        Public ReadOnly Property IsWriteEnabled As Boolean
            Get
                Return _db Is Nothing OrElse _writeEnabled
            End Get
        End Property

        ''' <summary>A per-object pointer value; the stand-in has no native objects, so it is the handle.</summary>
        Public ReadOnly Property UnmanagedObject As IntPtr
            Get
                Return New IntPtr(_handle)
            End Get
        End Property

        Public Sub UpgradeOpen()
            ' No check of the current open mode here, so calling this on an object already open
            ' for write succeeds; AutoCAD throws eWasOpenedForWrite in that case.
            Touch()
            _writeEnabled = True
        End Sub

        Public Sub DowngradeOpen()
            _writeEnabled = False
        End Sub

        Public Sub [Erase]()
            [Erase](True)
        End Sub

        Public Sub [Erase](ByVal erasing As Boolean)
            CheckWrite()
            Touch()
            _erased = erasing
        End Sub

        ''' <summary>
        ''' Disposing frees nothing in this stub; in AutoCAD, disposing an object that was never
        ''' added to a database deletes its native object.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>Throws eNotOpenForWrite when a database-resident object was opened for read.</summary>
        Friend Sub CheckWrite()
            If Not IsWriteEnabled Then Throw New Runtime.Exception(ErrorStatus.NotOpenForWrite)
        End Sub

        ''' <summary>Tells the top transaction of the database that this object is about to change.</summary>
        Friend Sub Touch()
            If _db IsNot Nothing Then _db.TransactionManager.NoteModify(Me)
        End Sub

        ''' <summary>Database of the object, or the working database for an object not yet added.</summary>
        Friend ReadOnly Property ContextDb As Database
            Get
                If _db IsNot Nothing Then Return _db
                Return HostApplicationServices.WorkingDatabase
            End Get
        End Property

        ''' <summary>A copy of the object's state for rollback; lists are copied by the subclasses.</summary>
        Friend Function Snapshot() As DBObject
            Dim c As DBObject = CType(MemberwiseClone(), DBObject)
            c.CopyLists()
            Return c
        End Function

        ''' <summary>Replaces list fields of a fresh memberwise copy by copies of their own.</summary>
        Protected Friend Overridable Sub CopyLists()
        End Sub

        Friend Sub RestoreFrom(ByVal snap As DBObject)
            Dim t As Type = [GetType]()
            While t IsNot Nothing AndAlso t IsNot GetType(Object)
                For Each f As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    f.SetValue(Me, f.GetValue(snap))
                Next
                t = t.BaseType
            End While
        End Sub

        ''' <summary>A copy that is not in any database (used by explode, offset, split, insert).</summary>
        Friend Function CloneDetached() As DBObject
            Dim c As DBObject = Snapshot()
            c._db = Nothing
            c._handle = 0
            c._ownerId = ObjectId.Null
            c._erased = False
            c._writeEnabled = True
            c.DetachChildren()
            Return c
        End Function

        ''' <summary>Clears references to child objects of another database (attributes, vertices).</summary>
        Protected Friend Overridable Sub DetachChildren()
        End Sub

        ''' <summary>Called after the object got its id, to add child objects.</summary>
        Protected Friend Overridable Sub OnAddedToDatabase()
        End Sub

        Public Shared Operator =(ByVal a As DBObject, ByVal b As DBObject) As Boolean
            Return a Is b
        End Operator

        Public Shared Operator <>(ByVal a As DBObject, ByVal b As DBObject) As Boolean
            Return a IsNot b
        End Operator
    End Class

    ''' <summary>Header values of a database (system variables saved with the drawing).</summary>
    Friend Class HeaderVars
        Public Clayer As ObjectId
        Public Textstyle As ObjectId
        Public Dimstyle As ObjectId
        Public Cmlstyle As ObjectId
        Public Celtype As ObjectId
        Public Celtscale As Double = 1
        Public Textsize As Double = 2.5
        Public TileMode As Boolean = True
        Public CurrentLayout As String = "Model"
        Public Insunits As Integer = 0
        Public Lunits As Integer = 2
        Public Ucsxdir As Vector3d = Vector3d.XAxis
        Public Ucsydir As Vector3d = Vector3d.YAxis
        Public Dimasz As Double = 0.18
        Public Dimgap As Double = 0.09
        Public Dimtxt As Double = 0.18
        Public Dimexo As Double = 0.0625
        Public Dimtad As Integer = 0
        Public Dimdec As Integer = 4
        Public Dimtih As Boolean = True
        Public Dimtoh As Boolean = True
        Public Dimtxsty As ObjectId

        Public Function Copy() As HeaderVars
            Return CType(MemberwiseClone(), HeaderVars)
        End Function
    End Class

    Public Class TransactionManager
        Friend ReadOnly Db As Database
        Private ReadOnly _stack As New List(Of Transaction)

        Friend Sub New(ByVal db As Database)
            Me.Db = db
        End Sub

        Public Function StartTransaction() As Transaction
            If Db.IsDisposed Then Throw New ObjectDisposedException("Database")
            Dim tr As New Transaction(Me)
            _stack.Add(tr)
            Return tr
        End Function

        Public ReadOnly Property TopTransaction As Transaction
            Get
                If _stack.Count = 0 Then Return Nothing
                Return _stack(_stack.Count - 1)
            End Get
        End Property

        ' Graphics: the stand-in draws nothing on screen, so flushing has nothing to do.

        Public Sub QueueForGraphicsFlush()
        End Sub

        ''' <summary>Whether an active transaction has the object open already (an object open for write stays so).</summary>
        Friend Function OpenedInActive(ByVal obj As DBObject) As Boolean
            For Each tr As Transaction In _stack
                If tr.IsOpenedHere(obj) Then Return True
            Next
            Return False
        End Function

        Friend Sub NoteModify(ByVal obj As DBObject)
            Dim tr As Transaction = TopTransaction
            If tr IsNot Nothing Then tr.RecordSnapshot(obj)
        End Sub

        Friend Sub NoteAdded(ByVal obj As DBObject)
            Dim tr As Transaction = TopTransaction
            If tr IsNot Nothing Then tr.RecordAdded(obj)
        End Sub

        Friend Sub NoteHeader()
            Dim tr As Transaction = TopTransaction
            If tr IsNot Nothing Then tr.RecordHeader(Db)
        End Sub

        Friend Sub EndTransaction(ByVal tr As Transaction, ByVal commit As Boolean)
            ' Ending an outer transaction first ends the ones started inside it (AutoCAD aborts them).
            Dim i As Integer = _stack.IndexOf(tr)
            If i < 0 Then Return
            While _stack.Count - 1 > i
                _stack(_stack.Count - 1).Abort()
            End While
            _stack.RemoveAt(i)
            If commit Then
                If i > 0 Then _stack(i - 1).MergeFrom(tr)
            Else
                tr.Rollback()
            End If
        End Sub
    End Class

    Public Class Transaction
        Implements IDisposable

        Private ReadOnly _tm As TransactionManager
        Private ReadOnly _snapshots As New Dictionary(Of DBObject, DBObject)
        Private ReadOnly _added As New List(Of DBObject)
        Private ReadOnly _addedSet As New HashSet(Of DBObject)
        Private ReadOnly _opened As New HashSet(Of DBObject)
        Private _header As HeaderVars
        Private _ended As Boolean

        Friend Sub New(ByVal tm As TransactionManager)
            _tm = tm
        End Sub

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return _tm
            End Get
        End Property

        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode) As DBObject
            Return GetObject(id, mode, False)
        End Function

        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode, ByVal openErased As Boolean) As DBObject
            If id.IsNull Then Throw New Runtime.Exception(ErrorStatus.NullObjectId)
            Dim obj As DBObject = id.Db.Lookup(id.H)
            If obj Is Nothing Then Throw New Runtime.Exception(ErrorStatus.WasErased)
            If obj._erased AndAlso Not openErased Then Throw New Runtime.Exception(ErrorStatus.WasErased)
            If mode = OpenMode.ForWrite Then
                RecordSnapshot(obj)
                obj._writeEnabled = True
            ElseIf Not (IsOpenedHere(obj) OrElse obj._db.TransactionManager.OpenedInActive(obj)) Then
                obj._writeEnabled = False
            End If
            _opened.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' forceOpenOnLockedLayer is ignored, and this stub has no locked-layer check. AutoCAD
        ''' throws eOnLockedLayer when an entity on a locked layer is opened for write without that
        ''' flag.
        ''' </summary>
        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode, ByVal openErased As Boolean, ByVal forceOpenOnLockedLayer As Boolean) As DBObject
            Return GetObject(id, mode, openErased)
        End Function

        ''' <summary>The stand-in adds objects to the transaction when they are appended; this checks the object is in a database.</summary>
        Public Sub AddNewlyCreatedDBObject(ByVal obj As DBObject, ByVal add As Boolean)
            If obj._db Is Nothing Then Throw New Runtime.Exception(ErrorStatus.NotInDatabase)
            ' An add of False is ignored here, so an object already in _opened stays there. In
            ' AutoCAD, False takes the object out of the transaction instead.
            If add Then _opened.Add(obj)
        End Sub

        Public Sub Commit()
            If _ended Then Throw New Runtime.Exception(ErrorStatus.NotApplicable)
            _ended = True
            _tm.EndTransaction(Me, True)
        End Sub

        Public Sub Abort()
            If _ended Then Return
            _ended = True
            _tm.EndTransaction(Me, False)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Abort()
        End Sub

        Friend Function IsOpenedHere(ByVal obj As DBObject) As Boolean
            Return _opened.Contains(obj) OrElse _addedSet.Contains(obj)
        End Function

        Friend Sub RecordSnapshot(ByVal obj As DBObject)
            If _ended OrElse obj._db Is Nothing Then Return
            If _addedSet.Contains(obj) OrElse _snapshots.ContainsKey(obj) Then Return
            _snapshots.Add(obj, obj.Snapshot())
        End Sub

        Friend Sub RecordAdded(ByVal obj As DBObject)
            If _ended Then Return
            _added.Add(obj)
            _addedSet.Add(obj)
        End Sub

        Friend Sub RecordHeader(ByVal db As Database)
            If _header Is Nothing Then _header = db.Header.Copy()
        End Sub

        Friend Sub MergeFrom(ByVal inner As Transaction)
            For Each kv As KeyValuePair(Of DBObject, DBObject) In inner._snapshots
                If Not _addedSet.Contains(kv.Key) AndAlso Not _snapshots.ContainsKey(kv.Key) Then _snapshots.Add(kv.Key, kv.Value)
            Next
            For Each o As DBObject In inner._added
                RecordAdded(o)
            Next
            For Each o As DBObject In inner._opened
                _opened.Add(o)
            Next
            If _header Is Nothing Then _header = inner._header
        End Sub

        Friend Sub Rollback()
            For Each kv As KeyValuePair(Of DBObject, DBObject) In _snapshots
                kv.Key.RestoreFrom(kv.Value)
            Next
            For i As Integer = _added.Count - 1 To 0 Step -1
                Dim o As DBObject = _added(i)
                If o._db IsNot Nothing Then o._db.Unregister(o)
            Next
            If _header IsNot Nothing Then _tm.Db.Header = _header
        End Sub
    End Class

    Public Class ObjectIdCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of ObjectId)

        Public Sub New()
        End Sub

        Public Function Add(ByVal value As ObjectId) As Integer
            _items.Add(value)
            Return _items.Count - 1
        End Function

        Public Sub RemoveAt(ByVal index As Integer)
            _items.RemoveAt(index)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As ObjectId
            Get
                Return _items(index)
            End Get
            Set(ByVal value As ObjectId)
                _items(index) = value
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class DBObjectCollection
        Implements IEnumerable, IDisposable

        Private ReadOnly _items As New List(Of DBObject)

        Public Function Add(ByVal value As DBObject) As Integer
            _items.Add(value)
            Return _items.Count - 1
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As DBObject
            Get
                Return _items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Enum DuplicateRecordCloning
        NotApplicable = 0
        Ignore = 1
        Replace = 2
    End Enum

    Public Structure IdPair
        Public ReadOnly Property Key As ObjectId
        Public ReadOnly Property Value As ObjectId

        Public Sub New(ByVal key As ObjectId, ByVal value As ObjectId)
            Me.Key = key
            Me.Value = value
        End Sub
    End Structure

    ''' <summary>Source-to-clone id pairs filled by Database.WblockCloneObjects.</summary>
    Public Class IdMapping
        Implements IEnumerable, IDisposable

        Private ReadOnly _pairs As New List(Of IdPair)

        Friend Sub Add(ByVal pair As IdPair)
            _pairs.Add(pair)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _pairs.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A group code and value, as in selection filters.</summary>
    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Short
        Public ReadOnly Property Value As Object

        Public Sub New(ByVal typeCode As Integer, ByVal value As Object)
            Me.TypeCode = CShort(typeCode)
            Me.Value = value
        End Sub

        Public Overrides Function ToString() As String
            Return "(" & TypeCode & "," & Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture) & ")"
        End Function
    End Structure

    ''' <summary>A selection filter: group codes and values the selected entities must match (tested by the Editor).</summary>
    Public Class SelectionFilter
        Private ReadOnly _values As TypedValue()

        Public Sub New(ByVal value As TypedValue())
            _values = If(value, New TypedValue() {})
        End Sub

        Public Function GetFilter() As TypedValue()
            Return CType(_values.Clone(), TypedValue())
        End Function
    End Class

    Public Enum DxfCode
        [Operator] = -4
        Start = 0
        Text = 1
        BlockName = 2
        LayerName = 8
        TextStyleName = 7
        Color = 62
        Elevation = 38
        Angle = 50
        Int16 = 70
    End Enum

    Public NotInheritable Class SymbolUtilityServices
        Private Sub New()
        End Sub

        Public Shared Function GetBlockModelSpaceId(ByVal db As Database) As ObjectId
            Return db.BlockTableObject().Item(BlockTableRecord.ModelSpace)
        End Function

        ''' <summary>The block name a drawing file gets when inserted: its file name without folder and extension.</summary>
        Public Shared Function GetBlockNameFromInsertPathName(ByVal pathName As String) As String
            Dim name As String = pathName.Replace("\"c, "/"c)
            Dim i As Integer = name.LastIndexOf("/"c)
            If i >= 0 Then name = name.Substring(i + 1)
            Dim dot As Integer = name.LastIndexOf("."c)
            If dot > 0 Then name = name.Substring(0, dot)
            Return name
        End Function

        ''' <summary>Throws eInvalidSymbolTableName for an empty name or one with characters symbol names may not hold.</summary>
        Public Shared Sub ValidateSymbolName(ByVal name As String, ByVal allowVerticalBar As Boolean)
            If String.IsNullOrEmpty(name) OrElse name.Trim().Length <> name.Length Then Throw New Runtime.Exception(ErrorStatus.InvalidSymbolTableName)
            For Each c As Char In name
                If "<>/\"":;?*,=`".IndexOf(c) >= 0 OrElse (c = "|"c AndAlso Not allowVerticalBar) OrElse AscW(c) < 32 Then
                    Throw New Runtime.Exception(ErrorStatus.InvalidSymbolTableName)
                End If
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Services of the application hosting the database. The host may derive from it and set Current,
    ''' for example to find support files in its own folders.
    ''' </summary>
    Public Class HostApplicationServices
        Private Shared _current As New HostApplicationServices()
        Private Shared _working As Database

        Public Shared Property Current As HostApplicationServices
            Get
                Return _current
            End Get
            Set(ByVal value As HostApplicationServices)
                _current = value
            End Set
        End Property

        Public Shared Property WorkingDatabase As Database
            Get
                Return _working
            End Get
            Set(ByVal value As Database)
                _working = value
            End Set
        End Property

        ''' <summary>The product's registry key under HKEY_CURRENT_USER.</summary>
        Public Overridable ReadOnly Property RegistryProductRootKey As String
            Get
                ' This stub always returns a fixed key, whatever host runs it. AutoCAD returns the
                ' key of the product and version actually running.
                Return "Software\Autodesk\AutoCAD\R24.0\ACAD-4101:409"
            End Get
        End Property

        ''' <summary>
        ''' Full path of a support file: the name itself when it exists, else the file in the folders
        ''' returned by SupportFolders. Throws eFileNotFound.
        ''' </summary>
        Public Overridable Function FindFile(ByVal fileName As String, ByVal database As Database, ByVal hint As FindFileHint) As String
            Dim f As String = fileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If IO.File.Exists(f) Then Return IO.Path.GetFullPath(f)
            Dim leaf As String = IO.Path.GetFileName(f)
            For Each folder As String In SupportFolders()
                Dim p As String = IO.Path.Combine(folder, leaf)
                If IO.File.Exists(p) Then Return p
            Next
            Throw New Runtime.Exception(ErrorStatus.FileNotFound, fileName)
        End Function

        ''' <summary>
        ''' Folders searched for support files: the folder of this assembly and its "support" subfolder
        ''' (where the stand-in's own acad.lin is copied), then the current directory.
        ''' </summary>
        Public Overridable Function SupportFolders() As IEnumerable(Of String)
            Dim own As String = IO.Path.GetDirectoryName(GetType(HostApplicationServices).Assembly.Location)
            Return New String() {own, IO.Path.Combine(own, "support"), Environment.CurrentDirectory}
        End Function
    End Class

    Public Enum FindFileHint
        [Default] = 0
    End Enum

End Namespace
