' Stand-in for AutoCAD's Autodesk.AutoCAD.DatabaseServices.Database: an in-memory drawing with its
' tables, dictionaries, layouts and header values. Drawing files are read in the stand-in's plain
' text form (see DrawingText). Only the members the plug-in calls.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Class Database
        Implements IDisposable

        Private ReadOnly _objects As New Dictionary(Of Long, DBObject)
        Private _nextHandle As Long = 16
        Friend Header As New HeaderVars()
        Private _tm As TransactionManager
        Private _layoutManager As LayoutManager

        Friend BlockTableH, LayerTableH, LinetypeTableH, TextStyleTableH, DimStyleTableH, NamedObjectsH, LayoutDictH, MlineStyleDictH As ObjectId

        ''' <summary>
        ''' The noDocument argument is ignored in this stub. In AutoCAD it decides whether the new
        ''' database is tied to the current document.
        ''' </summary>
        Public Sub New(ByVal buildDefaultDrawing As Boolean, ByVal noDocument As Boolean)
            _tm = New TransactionManager(Me)
            If buildDefaultDrawing Then BuildDefaults()
        End Sub

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return _tm
            End Get
        End Property

        ''' <summary>Path of the drawing file read into this database, if any.</summary>
        Public Property Filename As String = ""

#Region "Objects"
        Friend Function Lookup(ByVal h As Long) As DBObject
            Dim o As DBObject = Nothing
            _objects.TryGetValue(h, o)
            Return o
        End Function

        ''' <summary>Gives the object a handle in this database and records it in the top transaction.</summary>
        Friend Function AddObject(ByVal obj As DBObject, ByVal owner As ObjectId) As ObjectId
            If obj._db IsNot Nothing Then Throw New Runtime.Exception(ErrorStatus.AlreadyInDb)
            obj._db = Me
            obj._handle = _nextHandle
            _nextHandle += 1
            obj._ownerId = owner
            obj._writeEnabled = True
            _objects.Add(obj._handle, obj)
            _tm.NoteAdded(obj)
            obj.OnAddedToDatabase()
            Return obj.ObjectId
        End Function

        Friend Sub Unregister(ByVal obj As DBObject)
            _objects.Remove(obj._handle)
            obj._db = Nothing
            obj._handle = 0
        End Sub

        Friend Iterator Function AllObjects() As IEnumerable(Of DBObject)
            For Each o As DBObject In New List(Of DBObject)(_objects.Values)
                Yield o
            Next
        End Function

        Friend Function Obj(Of T As DBObject)(ByVal id As ObjectId) As T
            If id.IsNull Then Return Nothing
            Return TryCast(id.Db.Lookup(id.H), T)
        End Function

        Friend Function BlockTableObject() As BlockTable
            If BlockTableH.IsNull Then Throw New Runtime.Exception(ErrorStatus.NoDatabase)
            Return Obj(Of BlockTable)(BlockTableH)
        End Function

        Friend Function LayerTableObject() As LayerTable
            Return Obj(Of LayerTable)(LayerTableH)
        End Function

        Friend Function LinetypeTableObject() As LinetypeTable
            Return Obj(Of LinetypeTable)(LinetypeTableH)
        End Function

        Friend Function TextStyleTableObject() As TextStyleTable
            Return Obj(Of TextStyleTable)(TextStyleTableH)
        End Function

        Friend Function LayoutDictionaryObject() As DBDictionary
            Return Obj(Of DBDictionary)(LayoutDictH)
        End Function

        Friend ReadOnly Property HasTables As Boolean
            Get
                Return Not BlockTableH.IsNull
            End Get
        End Property
#End Region

#Region "Default drawing"
        ''' <summary>The tables and objects every drawing holds: model space, one paper-space layout, layer 0, ...</summary>
        Friend Sub BuildDefaults()
            If HasTables Then Return
            BlockTableH = AddObject(New BlockTable(), ObjectId.Null)
            LayerTableH = AddObject(New LayerTable(), ObjectId.Null)
            LinetypeTableH = AddObject(New LinetypeTable(), ObjectId.Null)
            TextStyleTableH = AddObject(New TextStyleTable(), ObjectId.Null)
            DimStyleTableH = AddObject(New DimStyleTable(), ObjectId.Null)
            NamedObjectsH = AddObject(New DBDictionary(), ObjectId.Null)
            Dim nod As DBDictionary = Obj(Of DBDictionary)(NamedObjectsH)
            LayoutDictH = nod.SetAtInternal("ACAD_LAYOUT", New DBDictionary())
            MlineStyleDictH = nod.SetAtInternal("ACAD_MLINESTYLE", New DBDictionary())

            Dim lt As LinetypeTable = LinetypeTableObject()
            For Each n As String In New String() {"ByBlock", "ByLayer", "Continuous"}
                Dim r As New LinetypeTableRecord()
                r.Name = n
                If n = "Continuous" Then r.AsciiDescription = "Solid line"
                lt.AddInternal(r)
            Next
            Header.Celtype = lt.Item("ByLayer")

            Dim layer0 As New LayerTableRecord()
            layer0.Name = "0"
            Header.Clayer = LayerTableObject().AddInternal(layer0)

            Dim standard As New TextStyleTableRecord()
            standard.Name = "Standard"
            standard.FileName = "txt"
            Header.Textstyle = TextStyleTableObject().AddInternal(standard)

            Dim ds As New DimStyleTableRecord()
            ds.Name = "Standard"
            Header.Dimstyle = Obj(Of DimStyleTable)(DimStyleTableH).AddInternal(ds)
            Header.Dimtxsty = Header.Textstyle

            Dim ms As New MlineStyle()
            ms.Name = "Standard"
            ms.Elements.Add(0.5)
            ms.Elements.Add(-0.5)
            Header.Cmlstyle = Obj(Of DBDictionary)(MlineStyleDictH).SetAtInternal("Standard", ms)

            Dim bt As BlockTable = BlockTableObject()
            Dim model As New BlockTableRecord()
            model.Name = BlockTableRecord.ModelSpace
            bt.AddInternal(model)
            Dim paper As New BlockTableRecord()
            paper.Name = BlockTableRecord.PaperSpace
            bt.AddInternal(paper)
            AddLayoutInternal("Model", model, 0)
            AddLayoutInternal("Layout1", paper, 1)
        End Sub

        Friend Function AddLayoutInternal(ByVal name As String, ByVal btr As BlockTableRecord, ByVal tabOrder As Integer) As ObjectId
            Dim lay As New Layout()
            lay._name = name
            lay._btrId = btr.ObjectId
            lay._tabOrder = tabOrder
            Dim id As ObjectId = LayoutDictionaryObject().SetAtInternal(name, lay)
            btr._layoutId = id
            Return id
        End Function
#End Region

#Region "Table and dictionary ids"
        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return BlockTableH
            End Get
        End Property

        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return LayerTableH
            End Get
        End Property

        Public ReadOnly Property LinetypeTableId As ObjectId
            Get
                Return LinetypeTableH
            End Get
        End Property

        Public ReadOnly Property TextStyleTableId As ObjectId
            Get
                Return TextStyleTableH
            End Get
        End Property

        Public ReadOnly Property DimStyleTableId As ObjectId
            Get
                Return DimStyleTableH
            End Get
        End Property

        Public ReadOnly Property LayoutDictionaryId As ObjectId
            Get
                Return LayoutDictH
            End Get
        End Property

        Public ReadOnly Property MLStyleDictionaryId As ObjectId
            Get
                Return MlineStyleDictH
            End Get
        End Property

        ''' <summary>Model space while TILEMODE is on, else the block of the current layout.</summary>
        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                If Header.TileMode Then Return BlockTableObject().Item(BlockTableRecord.ModelSpace)
                Dim lay As Layout = Obj(Of Layout)(LayoutDictionaryObject().GetAt(Header.CurrentLayout))
                Return lay.BlockTableRecordId
            End Get
        End Property
#End Region

#Region "Header values (system variables kept in the drawing)"
        Private Sub SetHeader(ByVal change As Action(Of HeaderVars))
            _tm.NoteHeader()
            change(Header)
        End Sub

        Public Property Clayer As ObjectId
            Get
                Return Header.Clayer
            End Get
            Set(ByVal value As ObjectId)
                If Obj(Of LayerTableRecord)(value) Is Nothing Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                SetHeader(Sub(h) h.Clayer = value)
            End Set
        End Property

        Public Property Textstyle As ObjectId
            Get
                Return Header.Textstyle
            End Get
            Set(ByVal value As ObjectId)
                If Obj(Of TextStyleTableRecord)(value) Is Nothing Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                SetHeader(Sub(h) h.Textstyle = value)
            End Set
        End Property

        Public Property Dimstyle As ObjectId
            Get
                Return Header.Dimstyle
            End Get
            Set(ByVal value As ObjectId)
                If Obj(Of DimStyleTableRecord)(value) Is Nothing Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                SetHeader(Sub(h) h.Dimstyle = value)
            End Set
        End Property

        Public Property CmlstyleID As ObjectId
            Get
                Return Header.Cmlstyle
            End Get
            Set(ByVal value As ObjectId)
                If Obj(Of MlineStyle)(value) Is Nothing Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                SetHeader(Sub(h) h.Cmlstyle = value)
            End Set
        End Property

        Public Property Celtype As ObjectId
            Get
                Return Header.Celtype
            End Get
            Set(ByVal value As ObjectId)
                If Obj(Of LinetypeTableRecord)(value) Is Nothing Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                SetHeader(Sub(h) h.Celtype = value)
            End Set
        End Property

        Public Property Celtscale As Double
            Get
                Return Header.Celtscale
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then Throw New Runtime.Exception(ErrorStatus.OutOfRange)
                SetHeader(Sub(h) h.Celtscale = value)
            End Set
        End Property

        Public Property Textsize As Double
            Get
                Return Header.Textsize
            End Get
            Set(ByVal value As Double)
                SetHeader(Sub(h) h.Textsize = value)
            End Set
        End Property

        Public Property Insunits As Integer
            Get
                Return Header.Insunits
            End Get
            Set(ByVal value As Integer)
                SetHeader(Sub(h) h.Insunits = value)
            End Set
        End Property

        Public Property Lunits As Integer
            Get
                Return Header.Lunits
            End Get
            Set(ByVal value As Integer)
                SetHeader(Sub(h) h.Lunits = value)
            End Set
        End Property

        Public ReadOnly Property Ucsxdir As Vector3d
            Get
                Return Header.Ucsxdir
            End Get
        End Property

        Public ReadOnly Property Ucsydir As Vector3d
            Get
                Return Header.Ucsydir
            End Get
        End Property

        ''' <summary>TILEMODE: on shows model space; turning it off makes the last paper-space layout current.</summary>
        Public Property TileMode As Boolean
            Get
                Return Header.TileMode
            End Get
            Set(ByVal value As Boolean)
                If value = Header.TileMode Then Return
                If value Then
                    LayoutManagerOf().CurrentLayout = "Model"
                Else
                    LayoutManagerOf().CurrentLayout = LayoutManagerOf().FirstPaperLayoutName()
                End If
            End Set
        End Property

        ''' <summary>Copies the values of a dimension style into the drawing's current dimension values.</summary>
        Public Sub SetDimstyleData(ByVal style As DimStyleTableRecord)
            ' This stub copies only these nine values into the header. AutoCAD's SetDimstyleData
            ' copies every dimension variable of the style, so values such as extension-line
            ' offsets or tolerances keep their old settings here.
            SetHeader(Sub(h)
                          h.Dimasz = style.Dimasz
                          h.Dimgap = style.Dimgap
                          h.Dimtxt = style.Dimtxt
                          h.Dimexo = style.Dimexo
                          h.Dimtad = style.Dimtad
                          h.Dimdec = style.Dimdec
                          h.Dimtih = style.Dimtih
                          h.Dimtoh = style.Dimtoh
                          h.Dimtxsty = style.Dimtxsty
                      End Sub)
        End Sub

        Public ReadOnly Property Dimasz As Double
            Get
                Return Header.Dimasz
            End Get
        End Property

        Public ReadOnly Property Dimgap As Double
            Get
                Return Header.Dimgap
            End Get
        End Property

        Public ReadOnly Property Dimtxt As Double
            Get
                Return Header.Dimtxt
            End Get
        End Property

        Friend Sub SetCurrentLayoutName(ByVal name As String)
            SetHeader(Sub(h)
                          h.CurrentLayout = name
                          h.TileMode = String.Equals(name, "Model", StringComparison.OrdinalIgnoreCase)
                      End Sub)
        End Sub

        Friend Function LayoutManagerOf() As LayoutManager
            If _layoutManager Is Nothing Then _layoutManager = New LayoutManager(Me)
            Return _layoutManager
        End Function
#End Region

#Region "Support files"
        ''' <summary>
        ''' Loads a linetype from a .lin file (found through HostApplicationServices.FindFile). The name may
        ''' hold the wildcard *. Throws eFileNotFound, or eUndefinedLineType when the file lacks the name.
        ''' </summary>
        Public Sub LoadLineTypeFile(ByVal ltypeName As String, ByVal fileName As String)
            Dim path As String = HostApplicationServices.Current.FindFile(fileName, Me, FindFileHint.Default)
            Dim lines As String() = IO.File.ReadAllLines(path)
            Dim table As LinetypeTable = LinetypeTableObject()
            Dim found As Boolean = False
            For i As Integer = 0 To lines.Length - 1
                Dim l As String = lines(i).Trim()
                If Not l.StartsWith("*") Then Continue For
                Dim comma As Integer = l.IndexOf(","c)
                Dim name As String = If(comma > 0, l.Substring(1, comma - 1), l.Substring(1)).Trim()
                If Not (ltypeName = "*" OrElse Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, ltypeName, CompareMethod.Text)) Then Continue For
                found = True
                If table.Has(name) Then Continue For
                Dim r As New LinetypeTableRecord()
                r.Name = name
                If comma > 0 Then r.AsciiDescription = l.Substring(comma + 1)
                ' Only fields that parse as plain numbers become dashes in this stub. The shape
                ' and text elements of complex linetypes (the bracketed parts) are dropped, while
                ' AutoCAD loads them into the record.
                If i + 1 < lines.Length AndAlso lines(i + 1).Trim().StartsWith("A", StringComparison.OrdinalIgnoreCase) Then
                    For Each part As String In lines(i + 1).Trim().Substring(1).Split(","c)
                        Dim d As Double
                        If Double.TryParse(part.Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then r.Dashes.Add(d)
                    Next
                End If
                table.AddInternal(r)
            Next
            If Not found Then Throw New Runtime.Exception(ErrorStatus.UndefinedLineType, ltypeName)
        End Sub

        ''' <summary>
        ''' Loads a multiline style from a .mln file (pairs of group-code and value lines: 2 = name,
        ''' 3 = description, 49 = element offset; 0 ends a style). Throws eFileNotFound, or eKeyNotFound
        ''' when the file has no style of that name.
        ''' </summary>
        Public Sub LoadMlineStyleFile(ByVal name As String, ByVal fileName As String)
            Dim path As String = HostApplicationServices.Current.FindFile(fileName, Me, FindFileHint.Default)
            Dim lines As String() = IO.File.ReadAllLines(path)
            Dim dict As DBDictionary = Obj(Of DBDictionary)(MlineStyleDictH)
            Dim style As MlineStyle = Nothing
            ' A leading line that is no group code (such as MLSTYLE) is skipped; code 0 ends a style.
            Dim start As Integer = 0
            Dim n As Integer
            While start < lines.Length AndAlso Not Integer.TryParse(lines(start).Trim(), n)
                start += 1
            End While
            ' This stub keeps only each style's name, description (code 3) and element offsets
            ' (code 49). Every other group code is passed over, including the element colours and
            ' linetypes. AutoCAD also loads those into the style's elements.
            For i As Integer = start To lines.Length - 2 Step 2
                Dim code As String = lines(i).Trim()
                Dim value As String = lines(i + 1).Trim()
                If code = "0" AndAlso style IsNot Nothing Then Exit For
                If code = "2" Then
                    If style IsNot Nothing Then Exit For
                    If String.Equals(value, name, StringComparison.OrdinalIgnoreCase) Then
                        style = New MlineStyle()
                        style.Name = value
                    End If
                ElseIf style IsNot Nothing AndAlso code = "3" Then
                    style.Description = value
                ElseIf style IsNot Nothing AndAlso code = "49" Then
                    style.Elements.Add(Double.Parse(value, Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            If style Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound, name)
            If dict.Contains(style.Name) Then Return
            dict.Touch()
            dict.SetAtInternal(style.Name, style)
        End Sub
#End Region

#Region "Drawing files and blocks"
        ''' <summary>
        ''' Reads a drawing file. The stand-in reads its plain text form (see DrawingText.Read).
        ''' Throws eFileNotFound when the file is missing. As in AutoCAD, the file stays open with the given
        ''' sharing until CloseInput(True) or Dispose.
        ''' </summary>
        Public Sub ReadDwgFile(ByVal fileName As String, ByVal fileSharing As IO.FileShare, ByVal allowCPConversion As Boolean, ByVal password As String)
            ' This stub ignores allowCPConversion and password, so an encrypted drawing opens with
            ' no password check. AutoCAD reads the binary DWG format and uses the password.
            Dim f As String = fileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(f) Then Throw New Runtime.Exception(ErrorStatus.FileNotFound, fileName)
            BuildDefaults()
            DrawingText.Read(Me, f)
            _input = New IO.FileStream(f, IO.FileMode.Open, IO.FileAccess.Read, fileSharing)
            Filename = fileName
        End Sub

        Private _input As IO.Stream

        Public Sub CloseInput(ByVal closeFile As Boolean)
            If closeFile AndAlso _input IsNot Nothing Then _input.Dispose()
        End Sub

        ''' <summary>
        ''' Makes a block definition named blockName from the source drawing's model space, replacing an
        ''' existing definition of that name, and returns its id. Layers, linetypes, text styles and
        ''' blocks the entities use are copied when missing.
        ''' </summary>
        Public Function Insert(ByVal blockName As String, ByVal dataBase As Database, ByVal preserveSourceDatabase As Boolean) As ObjectId
            ' This stub ignores preserveSourceDatabase and always leaves the source drawing
            ' untouched. The definition is always rebuilt from the source's model space, and a
            ' block of the same name is replaced.
            Dim src As BlockTableRecord = dataBase.Obj(Of BlockTableRecord)(dataBase.BlockTableObject().Item(BlockTableRecord.ModelSpace))
            Return CopyBlock(src, blockName, True)
        End Function

        ''' <summary>Copies block definitions (and what they use) from another database into this one's block table.</summary>
        Public Sub WblockCloneObjects(ByVal identifiers As ObjectIdCollection, ByVal id As ObjectId, ByVal mapping As IdMapping, ByVal cloning As DuplicateRecordCloning, ByVal deferTranslation As Boolean)
            ' This stub ignores the owner id and deferTranslation, and every block lands in this
            ' database's block table. Each id must name a block table record, otherwise
            ' eWrongObjectType is thrown. AutoCAD clones any objects into the given owner. Any
            ' cloning mode other than Replace keeps the existing block of that name.
            For Each srcId As ObjectId In identifiers
                Dim src As BlockTableRecord = TryCast(srcId.Db.Lookup(srcId.H), BlockTableRecord)
                If src Is Nothing Then Throw New Runtime.Exception(ErrorStatus.WrongObjectType)
                Dim exists As Boolean = BlockTableObject().Has(src.Name)
                Dim newId As ObjectId
                If exists AndAlso cloning <> DuplicateRecordCloning.Replace Then
                    newId = BlockTableObject().Item(src.Name)
                Else
                    newId = CopyBlock(src, src.Name, True)
                End If
                If mapping IsNot Nothing Then mapping.Add(New IdPair(srcId, newId))
            Next
        End Sub

        Friend Function CopyBlock(ByVal src As BlockTableRecord, ByVal name As String, ByVal replace As Boolean) As ObjectId
            Dim bt As BlockTable = BlockTableObject()
            Dim target As BlockTableRecord
            If bt.Has(name) Then
                target = Obj(Of BlockTableRecord)(bt.Item(name))
                If Not replace Then Return target.ObjectId
                target.Touch()
                For Each old As ObjectId In New List(Of ObjectId)(target.EntityIds)
                    Dim e As DBObject = Lookup(old.H)
                    If e IsNot Nothing Then
                        e.Touch()
                        e._erased = True
                    End If
                Next
                target.EntityIds.Clear()
            Else
                target = New BlockTableRecord()
                target.Name = name
                bt.Touch()
                bt.AddInternal(target)
            End If
            target.Touch()
            target.Origin = src.Origin
            For Each eid As ObjectId In src.EntityIds
                Dim e As Entity = TryCast(src._db.Lookup(eid.H), Entity)
                If e Is Nothing OrElse e.IsErased Then Continue For
                Dim c As Entity = ImportEntity(e)
                target.AppendInternal(c)
            Next
            Return target.ObjectId
        End Function

        ''' <summary>A detached copy of an entity of another database, with its symbols made present here.</summary>
        Friend Function ImportEntity(ByVal e As Entity) As Entity
            Dim c As Entity = CType(e.CloneDetached(), Entity)
            EnsureLayer(e.Layer, e._db)
            EnsureLinetype(e.Linetype, e._db)
            Dim t As DBText = TryCast(e, DBText)
            If t IsNot Nothing Then CType(c, DBText)._styleId = EnsureTextStyle(t._styleId)
            Dim br As BlockReference = TryCast(e, BlockReference)
            If br IsNot Nothing Then
                Dim srcBtr As BlockTableRecord = e._db.Obj(Of BlockTableRecord)(br.BlockTableRecord)
                Dim cbr As BlockReference = CType(c, BlockReference)
                cbr._btrId = CopyBlock(srcBtr, srcBtr.Name, False)
                For Each aid As ObjectId In br.AttributeIds
                    Dim a As AttributeReference = e._db.Obj(Of AttributeReference)(aid)
                    If a IsNot Nothing AndAlso Not a.IsErased Then cbr.AttributeCollection.AppendAttribute(CType(ImportEntity(a), AttributeReference))
                Next
            End If
            Dim mpl As Mline = TryCast(e, Mline)
            If mpl IsNot Nothing Then
                Dim st As MlineStyle = e._db.Obj(Of MlineStyle)(mpl.Style)
                Dim dict As DBDictionary = Obj(Of DBDictionary)(MlineStyleDictH)
                If st IsNot Nothing Then
                    If Not dict.Contains(st.Name) Then dict.SetAtInternal(st.Name, st.CloneDetached())
                    CType(c, Mline)._style = dict.GetAt(st.Name)
                Else
                    CType(c, Mline)._style = Header.Cmlstyle
                End If
            End If
            Return c
        End Function

        Friend Sub EnsureLayer(ByVal name As String, ByVal source As Database)
            Dim lt As LayerTable = LayerTableObject()
            If lt.Has(name) Then Return
            Dim r As LayerTableRecord
            If source IsNot Nothing AndAlso source.HasTables AndAlso source.LayerTableObject().Has(name) Then
                Dim s As LayerTableRecord = source.Obj(Of LayerTableRecord)(source.LayerTableObject().Item(name))
                r = CType(s.CloneDetached(), LayerTableRecord)
                Dim ltName As String = source.Obj(Of LinetypeTableRecord)(s.LinetypeObjectId)?.Name
                If ltName IsNot Nothing Then
                    EnsureLinetype(ltName, source)
                    r._linetypeId = LinetypeTableObject().Item(ltName)
                Else
                    r._linetypeId = ObjectId.Null
                End If
            Else
                r = New LayerTableRecord()
                r.Name = name
            End If
            lt.Touch()
            lt.AddInternal(r)
        End Sub

        Friend Sub EnsureLinetype(ByVal name As String, ByVal source As Database)
            Dim lt As LinetypeTable = LinetypeTableObject()
            If lt.Has(name) Then Return
            Dim r As LinetypeTableRecord
            If source IsNot Nothing AndAlso source.HasTables AndAlso source.LinetypeTableObject().Has(name) Then
                r = CType(source.Obj(Of LinetypeTableRecord)(source.LinetypeTableObject().Item(name)).CloneDetached(), LinetypeTableRecord)
            Else
                r = New LinetypeTableRecord()
                r.Name = name
            End If
            lt.Touch()
            lt.AddInternal(r)
        End Sub

        Friend Function EnsureTextStyle(ByVal srcId As ObjectId) As ObjectId
            Dim s As TextStyleTableRecord = Obj(Of TextStyleTableRecord)(srcId)
            If s Is Nothing Then Return Header.Textstyle
            If s._db Is Me Then Return srcId
            Dim tt As TextStyleTable = TextStyleTableObject()
            If tt.Has(s.Name) Then Return tt.Item(s.Name)
            tt.Touch()
            Return tt.AddInternal(CType(s.CloneDetached(), TextStyleTableRecord))
        End Function

        ''' <summary>Leaves in the collection only the ids nothing refers to (blocks with no reference, layers with no entity).</summary>
        Public Sub Purge(ByVal ids As ObjectIdCollection)
            ' Only four things count as use here: block references, entity layers, layout blocks
            ' and the current layer. AutoCAD counts every reference, such as a layer's linetype or
            ' a text's style. Linetype, text style and other ids therefore stay in the collection,
            ' as purgeable, even when something uses them.
            Dim used As New HashSet(Of ObjectId)
            For Each o As DBObject In AllObjects()
                If o.IsErased Then Continue For
                Dim br As BlockReference = TryCast(o, BlockReference)
                If br IsNot Nothing Then used.Add(br.BlockTableRecord)
                Dim e As Entity = TryCast(o, Entity)
                If e IsNot Nothing Then used.Add(e.LayerId)
                Dim btr As BlockTableRecord = TryCast(o, BlockTableRecord)
                If btr IsNot Nothing AndAlso (btr.IsLayout) Then used.Add(btr.ObjectId)
            Next
            used.Add(Header.Clayer)
            For i As Integer = ids.Count - 1 To 0 Step -1
                If used.Contains(ids(i)) Then ids.RemoveAt(i)
            Next
        End Sub
#End Region

        ''' <summary>Releases the drawing and the file ReadDwgFile opened: a disposed database starts no more
        ''' transactions, so disposing the open drawing's database leaves that drawing unusable.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            CloseInput(True)
            _disposed = True
        End Sub

        Private _disposed As Boolean

        Public ReadOnly Property IsDisposed As Boolean
            Get
                Return _disposed
            End Get
        End Property
    End Class

End Namespace
