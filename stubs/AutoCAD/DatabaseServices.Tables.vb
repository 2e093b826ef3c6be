' Stand-in for AutoCAD's symbol tables, dictionaries and layouts (Autodesk.AutoCAD.DatabaseServices)
' so the plug-in builds and runs without AutoCAD. Only the members the plug-in calls. Symbol names
' compare without regard to case, as in AutoCAD.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

#Region "Symbol tables"
    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable

        Friend Ids As New List(Of ObjectId)

        Protected Friend Overrides Sub CopyLists()
            Ids = New List(Of ObjectId)(Ids)
        End Sub

        Friend Function Records() As IEnumerable(Of SymbolTableRecord)
            Dim res As New List(Of SymbolTableRecord)
            For Each id As ObjectId In Ids
                Dim r As SymbolTableRecord = TryCast(_db.Lookup(id.H), SymbolTableRecord)
                If r IsNot Nothing AndAlso Not r.IsErased Then res.Add(r)
            Next
            Return res
        End Function

        Friend Function Find(ByVal name As String) As SymbolTableRecord
            If _db Is Nothing OrElse name Is Nothing Then Return Nothing
            For Each r As SymbolTableRecord In Records()
                If String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase) Then Return r
            Next
            Return Nothing
        End Function

        Public Function Has(ByVal key As String) As Boolean
            Return Find(key) IsNot Nothing
        End Function

        ''' <summary>The record's id; throws eKeyNotFound when the table has no such name.</summary>
        Default Public ReadOnly Property Item(ByVal key As String) As ObjectId
            Get
                Dim r As SymbolTableRecord = Find(key)
                If r Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound, key)
                Return r.ObjectId
            End Get
        End Property

        ''' <summary>Adds a record; the table must be open for write and the name new (eDuplicateRecordName).</summary>
        Public Function Add(ByVal value As SymbolTableRecord) As ObjectId
            CheckWrite()
            If String.IsNullOrEmpty(value.Name) Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            If Has(value.Name) Then Throw New Runtime.Exception(ErrorStatus.DuplicateRecordName, value.Name)
            Touch()
            Return AddInternal(value)
        End Function

        Friend Function AddInternal(ByVal value As SymbolTableRecord) As ObjectId
            Dim id As ObjectId = _db.AddObject(value, ObjectId)
            Ids.Add(id)
            Return id
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim res As New List(Of ObjectId)
            For Each r As SymbolTableRecord In Records()
                res.Add(r.ObjectId)
            Next
            Return res.GetEnumerator()
        End Function
    End Class

    Public MustInherit Class SymbolTableRecord
        Inherits DBObject

        Friend _name As String = ""

        ''' <summary>Renaming a record in a table fails with eDuplicateRecordName when the name is taken.</summary>
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                ' Unlike AutoCAD, which throws eNotOpenForWrite when a record in a database is
                ' renamed while open only for read, this setter never checks the open mode before
                ' changing the name.
                If _db IsNot Nothing Then
                    Dim table As SymbolTable = TryCast(_db.Lookup(_ownerId.H), SymbolTable)
                    Dim other As SymbolTableRecord = If(table Is Nothing, Nothing, table.Find(value))
                    If other IsNot Nothing AndAlso other IsNot Me Then Throw New Runtime.Exception(ErrorStatus.DuplicateRecordName, value)
                    Touch()
                End If
                _name = value
            End Set
        End Property
    End Class

    Public Class BlockTable
        Inherits SymbolTable
    End Class

    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable

        Public Const ModelSpace As String = "*Model_Space"
        Public Const PaperSpace As String = "*Paper_Space"

        Friend EntityIds As New List(Of ObjectId)
        Friend _layoutId As ObjectId

        ''' <summary>
        ''' Like every plain property of the records in this file, this auto-property takes a new
        ''' value without the write-open check that AutoCAD makes on an object in a database.
        ''' </summary>
        Public Property Origin As Point3d = Point3d.Origin

        Protected Friend Overrides Sub CopyLists()
            EntityIds = New List(Of ObjectId)(EntityIds)
        End Sub

        ''' <summary>Adds the entity to this block; the block must be open for write.</summary>
        Public Function AppendEntity(ByVal entity As Entity) As ObjectId
            CheckWrite()
            If _db Is Nothing Then Throw New Runtime.Exception(ErrorStatus.NoDatabase)
            Touch()
            Return AppendInternal(entity)
        End Function

        Friend Function AppendInternal(ByVal entity As Entity) As ObjectId
            Dim id As ObjectId = _db.AddObject(entity, ObjectId)
            EntityIds.Add(id)
            Return id
        End Function

        Public ReadOnly Property IsLayout As Boolean
            Get
                Return Not _layoutId.IsNull
            End Get
        End Property

        Friend Function Entities() As List(Of Entity)
            Dim res As New List(Of Entity)
            For Each id As ObjectId In EntityIds
                Dim e As Entity = TryCast(_db.Lookup(id.H), Entity)
                If e IsNot Nothing AndAlso Not e.IsErased Then res.Add(e)
            Next
            Return res
        End Function

        ''' <summary>Ids of the entities not erased, in the order they were appended.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim res As New List(Of ObjectId)
            For Each e As Entity In Entities()
                res.Add(e.ObjectId)
            Next
            Return res.GetEnumerator()
        End Function
    End Class

    Public Class LayerTable
        Inherits SymbolTable
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord

        Friend _linetypeId As ObjectId

        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByAci, 7)
        Public Property IsPlottable As Boolean = True

        Public Property LinetypeObjectId As ObjectId
            Get
                If _linetypeId.IsNull AndAlso _db IsNot Nothing AndAlso _db.LinetypeTableObject().Has("Continuous") Then Return _db.LinetypeTableObject().Item("Continuous")
                Return _linetypeId
            End Get
            Set(ByVal value As ObjectId)
                _linetypeId = value
            End Set
        End Property
    End Class

    Public Class LinetypeTable
        Inherits SymbolTable
    End Class

    Public Class LinetypeTableRecord
        Inherits SymbolTableRecord

        Friend Dashes As New List(Of Double)

        Public Property AsciiDescription As String = ""

        Protected Friend Overrides Sub CopyLists()
            Dashes = New List(Of Double)(Dashes)
        End Sub

    End Class

    Public Class TextStyleTable
        Inherits SymbolTable
    End Class

    Public Class TextStyleTableRecord
        Inherits SymbolTableRecord

        Public Property FileName As String = ""
        Public Property Font As FontDescriptor
        Public Property XScale As Double = 1
    End Class

    Public Class DimStyleTable
        Inherits SymbolTable
    End Class

    Public Class DimStyleTableRecord
        Inherits SymbolTableRecord

        Public Property Dimtad As Integer
        Public Property Dimtih As Boolean = True
        Public Property Dimtoh As Boolean = True
        Public Property Dimgap As Double = 0.09
        Public Property Dimdec As Integer = 4
        Public Property Dimexo As Double = 0.0625
        Public Property Dimasz As Double = 0.18
        Public Property Dimtxt As Double = 0.18
        Public Property Dimtxsty As ObjectId
    End Class
#End Region

#Region "Dictionaries"
    Public Structure DBDictionaryEntry
        Public ReadOnly Property Key As String
        Public ReadOnly Property Value As ObjectId

        Public Sub New(ByVal key As String, ByVal value As ObjectId)
            Me.Key = key
            Me.Value = value
        End Sub
    End Structure

    ''' <summary>Named objects, kept sorted by name; names compare without regard to case.</summary>
    Public Class DBDictionary
        Inherits DBObject
        Implements IEnumerable

        Friend Entries As New SortedList(Of String, ObjectId)(StringComparer.OrdinalIgnoreCase)

        Protected Friend Overrides Sub CopyLists()
            Entries = New SortedList(Of String, ObjectId)(Entries, StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Function Contains(ByVal entryName As String) As Boolean
            Return Entries.ContainsKey(entryName) AndAlso Not Entries(entryName).IsErased
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Count
            End Get
        End Property

        ''' <summary>Throws eKeyNotFound for a missing name.</summary>
        Public Function GetAt(ByVal entryName As String) As ObjectId
            If Not Contains(entryName) Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound, entryName)
            Return Entries(entryName)
        End Function

        Friend Function SetAtInternal(ByVal key As String, ByVal value As DBObject) As ObjectId
            If value._db Is Nothing Then _db.AddObject(value, ObjectId)
            Entries(key) = value.ObjectId
            Return value.ObjectId
        End Function

        Friend Sub Rename(ByVal oldKey As String, ByVal newKey As String)
            If Entries.ContainsKey(newKey) AndAlso Not String.Equals(oldKey, newKey, StringComparison.OrdinalIgnoreCase) Then Throw New Runtime.Exception(ErrorStatus.DuplicateKey, newKey)
            Touch()
            Dim id As ObjectId = Entries(oldKey)
            Entries.Remove(oldKey)
            Entries(newKey) = id
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim res As New List(Of DBDictionaryEntry)
            For Each kv As KeyValuePair(Of String, ObjectId) In Entries
                If Not kv.Value.IsErased Then res.Add(New DBDictionaryEntry(kv.Key, kv.Value))
            Next
            Return res.GetEnumerator()
        End Function
    End Class

    Public Class MlineStyle
        Inherits DBObject

        Friend Elements As New List(Of Double)

        Public Property Name As String = ""
        Public Property Description As String = ""

        Protected Friend Overrides Sub CopyLists()
            Elements = New List(Of Double)(Elements)
        End Sub
    End Class

    Public Enum MlineJustification
        Top = 0
        Zero = 1
        Bottom = 2
    End Enum

    ''' <summary>A data table object (only declared as a field type by the plug-in).</summary>
    Public Class DataTable
        Inherits DBObject
    End Class
#End Region

#Region "Layouts"
    Public Class Layout
        Inherits DBObject

        Friend _name As String = ""
        Friend _btrId As ObjectId
        Friend _tabOrder As Integer

        Public ReadOnly Property BlockTableRecordId As ObjectId
            Get
                Return _btrId
            End Get
        End Property

        Public ReadOnly Property TabOrder As Integer
            Get
                Return _tabOrder
            End Get
        End Property

        Public ReadOnly Property ModelType As Boolean
            Get
                Return String.Equals(_name, "Model", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>True for the current layout (its tab is the selected one).</summary>
        Public ReadOnly Property TabSelected As Boolean
            Get
                Return _db IsNot Nothing AndAlso String.Equals(_db.Header.CurrentLayout, _name, StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>Renaming raises LayoutToBeRenamed and LayoutRenamed; a taken name gives eDuplicateKey.</summary>
        Public Property LayoutName As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                If _db Is Nothing Then
                    _name = value
                    Return
                End If
                CheckWrite()
                If ModelType Then Throw New Runtime.Exception(ErrorStatus.NotApplicable)
                Dim lm As LayoutManager = _db.LayoutManagerOf()
                Dim oldName As String = _name
                Dim e As New LayoutRenamedEventArgs(Me, oldName, value)
                lm.RaiseToBeRenamed(e)
                _db.LayoutDictionaryObject().Rename(oldName, value)
                Touch()
                _name = value
                If TabSelected OrElse String.Equals(_db.Header.CurrentLayout, oldName, StringComparison.OrdinalIgnoreCase) Then _db.SetCurrentLayoutName(value)
                lm.RaiseRenamed(e)
            End Set
        End Property
    End Class

    Public Class LayoutRenamedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Layout As Layout
        Public ReadOnly Property OldName As String
        Public ReadOnly Property NewName As String

        Public Sub New(ByVal layout As Layout, ByVal oldName As String, ByVal newName As String)
            Me.Layout = layout
            Me.OldName = oldName
            Me.NewName = newName
        End Sub
    End Class

    Public Delegate Sub LayoutRenamedEventHandler(ByVal sender As Object, ByVal e As LayoutRenamedEventArgs)

    ''' <summary>The layouts of the working database.</summary>
    Public Class LayoutManager
        Private ReadOnly _db As Database

        Friend Sub New(ByVal db As Database)
            _db = db
        End Sub

        Public Event LayoutRenamed As LayoutRenamedEventHandler
        Public Event LayoutToBeRenamed As LayoutRenamedEventHandler

        Friend Sub RaiseRenamed(ByVal e As LayoutRenamedEventArgs)
            RaiseEvent LayoutRenamed(Me, e)
        End Sub

        Friend Sub RaiseToBeRenamed(ByVal e As LayoutRenamedEventArgs)
            RaiseEvent LayoutToBeRenamed(Me, e)
        End Sub

        ''' <summary>The layout manager of HostApplicationServices.WorkingDatabase.</summary>
        Public Shared ReadOnly Property Current As LayoutManager
            Get
                Dim db As Database = HostApplicationServices.WorkingDatabase
                If db Is Nothing Then Throw New Runtime.Exception(ErrorStatus.NoDatabase)
                Return db.LayoutManagerOf()
            End Get
        End Property

        ''' <summary>ObjectId.Null when there is no layout of that name.</summary>
        Public Function GetLayoutId(ByVal name As String) As ObjectId
            Dim d As DBDictionary = _db.LayoutDictionaryObject()
            If Not d.Contains(name) Then Return ObjectId.Null
            Return d.GetAt(name)
        End Function

        ''' <summary>Adds a paper-space layout with its own block; a taken or invalid name throws.</summary>
        Public Function CreateLayout(ByVal newName As String) As ObjectId
            SymbolUtilityServices.ValidateSymbolName(newName, False)
            Dim d As DBDictionary = _db.LayoutDictionaryObject()
            If d.Contains(newName) Then Throw New Runtime.Exception(ErrorStatus.DuplicateKey, newName)
            Dim bt As BlockTable = _db.BlockTableObject()
            Dim n As Integer = 0
            While bt.Has(BlockTableRecord.PaperSpace & n)
                n += 1
            End While
            Dim btr As New BlockTableRecord()
            btr.Name = BlockTableRecord.PaperSpace & n
            bt.Touch()
            bt.AddInternal(btr)
            d.Touch()
            Return _db.AddLayoutInternal(newName, btr, d.Count)
        End Function

        ''' <summary>
        ''' Name of the current layout. Making a paper-space layout current gives its block the name
        ''' *Paper_Space (the block of the previous one is renamed *Paper_SpaceN) and turns TILEMODE off.
        ''' </summary>
        Public Property CurrentLayout As String
            Get
                Return _db.Header.CurrentLayout
            End Get
            Set(ByVal value As String)
                Dim id As ObjectId = GetLayoutId(value)
                If id.IsNull Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound, value)
                Dim lay As Layout = _db.Obj(Of Layout)(id)
                If Not lay.ModelType Then
                    Dim newBtr As BlockTableRecord = _db.Obj(Of BlockTableRecord)(lay.BlockTableRecordId)
                    If Not String.Equals(newBtr.Name, BlockTableRecord.PaperSpace, StringComparison.OrdinalIgnoreCase) Then
                        Dim bt As BlockTable = _db.BlockTableObject()
                        Dim oldBtr As BlockTableRecord = CType(bt.Find(BlockTableRecord.PaperSpace), BlockTableRecord)
                        Dim freed As String = newBtr.Name
                        If oldBtr IsNot Nothing Then
                            oldBtr.Touch()
                            oldBtr._name = freed
                        End If
                        newBtr.Touch()
                        newBtr._name = BlockTableRecord.PaperSpace
                    End If
                End If
                _db.SetCurrentLayoutName(lay.LayoutName)
            End Set
        End Property

        Friend Function FirstPaperLayoutName() As String
            Dim best As Layout = Nothing
            For Each entry As DBDictionaryEntry In _db.LayoutDictionaryObject()
                Dim lay As Layout = _db.Obj(Of Layout)(entry.Value)
                If lay.ModelType Then Continue For
                Dim btr As BlockTableRecord = _db.Obj(Of BlockTableRecord)(lay.BlockTableRecordId)
                If String.Equals(btr.Name, BlockTableRecord.PaperSpace, StringComparison.OrdinalIgnoreCase) Then Return lay.LayoutName
                If best Is Nothing OrElse lay.TabOrder < best.TabOrder Then best = lay
            Next
            If best Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
            Return best.LayoutName
        End Function
    End Class
#End Region

End Namespace
