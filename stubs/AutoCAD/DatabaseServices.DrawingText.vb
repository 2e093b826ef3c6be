' Stand-in only (not an AutoCAD type): the plain text form in which the AutoCAD stand-in reads drawing
' files (Database.ReadDwgFile) and the host writes drawings out, plus the selection-filter test the
' host's Editor uses. Form: UTF-8, one entity a line, "TypeName<TAB>Key=Value<TAB>...", points
' x,y,z in invariant culture, angles in radians; blank lines and lines starting with # are skipped;
' in values \\ \t \n stand for backslash, tab and newline.
' Sections (the stand-in's own): "Block<TAB>Name=<name>[<TAB>Origin=x,y,z]" ... "EndBlock" defines a
' block from the lines between; "Layout<TAB>Name=<name>" sends the following lines to that layout's
' paper space (created when missing), "Layout<TAB>Name=Model" back to model space.
Imports System.Globalization
Imports System.Text
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public NotInheritable Class DrawingText
        Private Sub New()
        End Sub

        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

#Region "Values"
        Private Shared Function Num(ByVal d As Double) As String
            Return d.ToString("R", Inv)
        End Function

        Private Shared Function Pt(ByVal p As Point3d) As String
            Return Num(p.X) & "," & Num(p.Y) & "," & Num(p.Z)
        End Function

        Private Shared Function Pts(ByVal ps As IEnumerable(Of Point3d)) As String
            Dim parts As New List(Of String)
            For Each p As Point3d In ps
                parts.Add(Pt(p))
            Next
            Return String.Join(";", parts)
        End Function

        Private Shared Function Escape(ByVal s As String) As String
            Return If(s, "").Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCrLf, "\n").Replace(vbLf, "\n").Replace(vbCr, "\n")
        End Function

        Private Shared Function Unescape(ByVal s As String) As String
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < s.Length
                If s(i) = "\"c AndAlso i + 1 < s.Length Then
                    Select Case s(i + 1)
                        Case "t"c : sb.Append(vbTab)
                        Case "n"c : sb.Append(vbLf)
                        Case Else : sb.Append(s(i + 1))
                    End Select
                    i += 2
                Else
                    sb.Append(s(i))
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        Private Shared Function ParseNum(ByVal s As String) As Double
            Return Double.Parse(s.Trim(), NumberStyles.Float, Inv)
        End Function

        Private Shared Function ParsePt(ByVal s As String) As Point3d
            Dim p As String() = s.Split(","c)
            If p.Length < 2 Then Throw New Runtime.Exception(ErrorStatus.FilerError, "bad point: " & s)
            Return New Point3d(ParseNum(p(0)), ParseNum(p(1)), If(p.Length > 2, ParseNum(p(2)), 0))
        End Function

        Private Shared Function ParsePts(ByVal s As String) As List(Of Point3d)
            Dim res As New List(Of Point3d)
            For Each part As String In s.Split(";"c)
                If part.Trim() <> "" Then res.Add(ParsePt(part))
            Next
            Return res
        End Function
#End Region

#Region "Writing"
        ''' <summary>The DXF type name of an entity, as used by selection filters (group code 0).</summary>
        Public Shared Function DxfName(ByVal ent As Entity) As String
            If TypeOf ent Is Line Then Return "LINE"
            If TypeOf ent Is Circle Then Return "CIRCLE"
            If TypeOf ent Is Arc Then Return "ARC"
            If TypeOf ent Is Ellipse Then Return "ELLIPSE"
            If TypeOf ent Is Polyline Then Return "LWPOLYLINE"
            If TypeOf ent Is PolylineWithVertices Then Return "POLYLINE"
            If TypeOf ent Is AttributeDefinition Then Return "ATTDEF"
            If TypeOf ent Is AttributeReference Then Return "ATTRIB"
            If TypeOf ent Is DBText Then Return "TEXT"
            If TypeOf ent Is MText Then Return "MTEXT"
            If TypeOf ent Is BlockReference Then Return "INSERT"
            If TypeOf ent Is Hatch Then Return "HATCH"
            If TypeOf ent Is Mline Then Return "MLINE"
            If TypeOf ent Is Leader Then Return "LEADER"
            If TypeOf ent Is Dimension Then Return "DIMENSION"
            If TypeOf ent Is Viewport Then Return "VIEWPORT"
            Return ent.GetType().Name.ToUpperInvariant()
        End Function

        ''' <summary>One line of the text form for an entity (type name, layer, geometry, text, attributes).</summary>
        Public Shared Function EntityLine(ByVal ent As Entity) As String
            Dim f As New List(Of String) From {ent.GetType().Name, "Layer=" & Escape(ent.Layer)}
            If Not String.Equals(ent.Linetype, "ByLayer", StringComparison.OrdinalIgnoreCase) Then f.Add("Linetype=" & Escape(ent.Linetype))
            If ent.ColorIndex <> 256 Then f.Add("Color=" & ent.ColorIndex)
            If TypeOf ent Is Line Then
                Dim l As Line = CType(ent, Line)
                f.Add("Start=" & Pt(l.StartPoint)) : f.Add("End=" & Pt(l.EndPoint))
            ElseIf TypeOf ent Is Circle Then
                Dim c As Circle = CType(ent, Circle)
                f.Add("Center=" & Pt(c.Center)) : f.Add("Radius=" & Num(c.Radius))
            ElseIf TypeOf ent Is Arc Then
                Dim a As Arc = CType(ent, Arc)
                f.Add("Center=" & Pt(a.Center)) : f.Add("Radius=" & Num(a.Radius))
                f.Add("StartAngle=" & Num(a.StartAngle)) : f.Add("EndAngle=" & Num(a.EndAngle))
                If a.Normal.Z < 0 Then f.Add("Normal=" & Num(a.Normal.X) & "," & Num(a.Normal.Y) & "," & Num(a.Normal.Z))
            ElseIf TypeOf ent Is Ellipse Then
                Dim e As Ellipse = CType(ent, Ellipse)
                f.Add("Center=" & Pt(e.Center)) : f.Add("MajorAxis=" & Num(e.MajorAxis.X) & "," & Num(e.MajorAxis.Y) & "," & Num(e.MajorAxis.Z))
                f.Add("Ratio=" & Num(e.RadiusRatio)) : f.Add("StartAngle=" & Num(e.StartAngle)) : f.Add("EndAngle=" & Num(e.EndAngle))
            ElseIf TypeOf ent Is Polyline Then
                Dim pl As Polyline = CType(ent, Polyline)
                Dim parts As New List(Of String)
                For i As Integer = 0 To pl.NumberOfVertices - 1
                    Dim p As Point2d = pl.GetPoint2dAt(i)
                    parts.Add(Num(p.X) & "," & Num(p.Y))
                Next
                f.Add("Points=" & String.Join(";", parts)) : f.Add("Closed=" & pl.Closed.ToString())
                If pl.Elevation <> 0 Then f.Add("Elevation=" & Num(pl.Elevation))
                If ent.LinetypeScale <> 1 Then f.Add("LinetypeScale=" & Num(ent.LinetypeScale))
            ElseIf TypeOf ent Is PolylineWithVertices Then
                Dim pv As PolylineWithVertices = CType(ent, PolylineWithVertices)
                f.Add("Points=" & Pts(pv.VertexPoints())) : f.Add("Closed=" & pv.IsClosedLoop.ToString())
            ElseIf TypeOf ent Is DBText Then
                Dim t As DBText = CType(ent, DBText)
                If TypeOf t Is AttributeDefinition Then
                    Dim ad As AttributeDefinition = CType(t, AttributeDefinition)
                    f.Add("Tag=" & Escape(ad.Tag)) : f.Add("Prompt=" & Escape(ad.Prompt))
                ElseIf TypeOf t Is AttributeReference Then
                    f.Add("Tag=" & Escape(CType(t, AttributeReference).Tag))
                End If
                f.Add("Position=" & Pt(If(t.IsDefaultAlignment, t.Position, t.AlignmentPoint))) : f.Add("Height=" & Num(t.Height))
                f.Add("Rotation=" & Num(t.Rotation)) : f.Add("TextString=" & Escape(t.TextString))
                If t.TextStyleName <> "" Then f.Add("Style=" & Escape(t.TextStyleName))
                If Not t.IsDefaultAlignment Then f.Add("Justify=" & CInt(t.HorizontalMode) & "," & CInt(t.VerticalMode))
                If t.WidthFactor <> 1 Then f.Add("WidthFactor=" & Num(t.WidthFactor))
            ElseIf TypeOf ent Is MText Then
                Dim m As MText = CType(ent, MText)
                f.Add("Position=" & Pt(m.Location)) : f.Add("Height=" & Num(m.TextHeight))
                f.Add("Rotation=" & Num(m.Rotation)) : f.Add("TextString=" & Escape(m.Contents))
            ElseIf TypeOf ent Is BlockReference Then
                Dim br As BlockReference = CType(ent, BlockReference)
                f.Add("Name=" & Escape(br.Name)) : f.Add("Position=" & Pt(br.Position)) : f.Add("Rotation=" & Num(br.Rotation))
                f.Add("Scale=" & Num(br.ScaleFactors.X) & "," & Num(br.ScaleFactors.Y) & "," & Num(br.ScaleFactors.Z))
                For Each a As AttributeReference In br.Attributes()
                    f.Add("Attr." & Escape(a.Tag).Replace("=", "") & "=" & Escape(a.TextString))
                Next
            ElseIf TypeOf ent Is Mline Then
                Dim ml As Mline = CType(ent, Mline)
                f.Add("Style=" & Escape(ml.StyleName)) : f.Add("Scale=" & Num(ml.Scale)) : f.Add("Points=" & Pts(ml.Verts))
            ElseIf TypeOf ent Is Hatch Then
                Dim h As Hatch = CType(ent, Hatch)
                f.Add("Pattern=" & Escape(h.PatternName)) : f.Add("PatternScale=" & Num(h.PatternScale))
                Dim loops As New List(Of String)
                For i As Integer = 0 To h.NumberOfLoops - 1
                    loops.Add(Pts(h.LoopPoints(i)))
                Next
                f.Add("Loops=" & String.Join("|", loops))
            ElseIf TypeOf ent Is Leader Then
                f.Add("Points=" & Pts(CType(ent, Leader).Verts))
            ElseIf TypeOf ent Is RotatedDimension Then
                Dim d As RotatedDimension = CType(ent, RotatedDimension)
                f.Add("XLine1=" & Pt(d.XLine1Point)) : f.Add("XLine2=" & Pt(d.XLine2Point)) : f.Add("DimLine=" & Pt(d.DimLinePoint))
                f.Add("Rotation=" & Num(d.Rotation)) : f.Add("Text=" & Escape(d.DimensionText))
            ElseIf TypeOf ent Is Viewport Then
                Dim v As Viewport = CType(ent, Viewport)
                f.Add("Center=" & Pt(v.CenterPoint)) : f.Add("Width=" & Num(v.Width)) : f.Add("Height=" & Num(v.Height))
                f.Add("ViewCenter=" & Num(v.ViewCenter.X) & "," & Num(v.ViewCenter.Y)) : f.Add("CustomScale=" & Num(v.CustomScale))
            End If
            Return String.Join(vbTab, f)
        End Function

        ''' <summary>
        ''' Writes model space, then each paper-space layout that holds entities (as a Layout section).
        ''' </summary>
        Public Shared Sub Write(ByVal db As Database, ByVal writer As IO.TextWriter)
            Dim bt As BlockTable = db.BlockTableObject()
            Dim model As BlockTableRecord = db.Obj(Of BlockTableRecord)(bt.Item(BlockTableRecord.ModelSpace))
            For Each e As Entity In model.Entities()
                writer.WriteLine(EntityLine(e))
            Next
            Dim layouts As New List(Of Layout)
            For Each entry As DBDictionaryEntry In db.LayoutDictionaryObject()
                Dim lay As Layout = db.Obj(Of Layout)(entry.Value)
                If Not lay.ModelType Then layouts.Add(lay)
            Next
            layouts.Sort(Function(a, b) a.TabOrder.CompareTo(b.TabOrder))
            For Each lay As Layout In layouts
                Dim btr As BlockTableRecord = db.Obj(Of BlockTableRecord)(lay.BlockTableRecordId)
                Dim ents As List(Of Entity) = btr.Entities()
                If ents.Count = 0 Then Continue For
                writer.WriteLine("Layout" & vbTab & "Name=" & Escape(lay.LayoutName))
                For Each e As Entity In ents
                    writer.WriteLine(EntityLine(e))
                Next
            Next
        End Sub

#End Region

#Region "Reading"
        ''' <summary>Adds the entities of a text-form file to the database (layers and blocks it names are created when missing).</summary>
        Public Shared Sub Read(ByVal db As Database, ByVal fileName As String)
            Read(db, IO.File.ReadAllLines(fileName, Encoding.UTF8))
        End Sub

        Public Shared Sub Read(ByVal db As Database, ByVal lines As IEnumerable(Of String))
            db.BuildDefaults()
            Dim bt As BlockTable = db.BlockTableObject()
            Dim space As BlockTableRecord = db.Obj(Of BlockTableRecord)(bt.Item(BlockTableRecord.ModelSpace))
            Dim outer As BlockTableRecord = space
            Dim lineNo As Integer = 0
            For Each raw As String In lines
                lineNo += 1
                Dim line As String = raw.TrimEnd(ChrW(13))
                If line.Trim() = "" OrElse line.TrimStart().StartsWith("#") Then Continue For
                Dim parts As String() = line.Split(ControlChars.Tab)
                Dim type As String = parts(0).Trim()
                Dim f As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim attrs As New List(Of KeyValuePair(Of String, String))
                For i As Integer = 1 To parts.Length - 1
                    Dim eq As Integer = parts(i).IndexOf("="c)
                    If eq <= 0 Then Continue For
                    Dim key As String = parts(i).Substring(0, eq).Trim()
                    Dim value As String = Unescape(parts(i).Substring(eq + 1))
                    If key.StartsWith("Attr.", StringComparison.OrdinalIgnoreCase) Then
                        attrs.Add(New KeyValuePair(Of String, String)(Unescape(key.Substring(5)), value))
                    Else
                        f(key) = value
                    End If
                Next
                Try
                    Select Case type
                        Case "Block"
                            Dim btr As BlockTableRecord = CType(bt.Find(f("Name")), BlockTableRecord)
                            If btr Is Nothing Then
                                btr = New BlockTableRecord()
                                btr.Name = f("Name")
                                bt.AddInternal(btr)
                            End If
                            If f.ContainsKey("Origin") Then btr.Origin = ParsePt(f("Origin"))
                            outer = space
                            space = btr
                        Case "EndBlock"
                            space = outer
                        Case "Layout"
                            Dim lm As LayoutManager = db.LayoutManagerOf()
                            Dim id As ObjectId = lm.GetLayoutId(f("Name"))
                            If id.IsNull Then id = lm.CreateLayout(f("Name"))
                            space = db.Obj(Of BlockTableRecord)(db.Obj(Of Layout)(id).BlockTableRecordId)
                            outer = space
                        Case Else
                            Dim ent As Entity = MakeEntity(db, type, f)
                            space.AppendInternal(ent)
                            Dim br As BlockReference = TryCast(ent, BlockReference)
                            If br IsNot Nothing Then AddAttributes(db, br, attrs)
                    End Select
                Catch ex As Runtime.Exception
                    Throw
                Catch ex As System.Exception
                    Throw New Runtime.Exception(ErrorStatus.FilerError, "line " & lineNo & ": " & ex.Message)
                End Try
            Next
        End Sub

        Private Shared Function Field(ByVal f As Dictionary(Of String, String), ByVal key As String, ByVal def As String) As String
            Dim v As String = Nothing
            If f.TryGetValue(key, v) Then Return v
            Return def
        End Function

        Private Shared Function MakeEntity(ByVal db As Database, ByVal type As String, ByVal f As Dictionary(Of String, String)) As Entity
            Dim ent As Entity
            Select Case type
                Case "Line"
                    ent = New Line(ParsePt(f("Start")), ParsePt(f("End")))
                Case "Circle"
                    ent = New Circle(ParsePt(f("Center")), Vector3d.ZAxis, ParseNum(f("Radius")))
                Case "Arc"
                    Dim n As Vector3d = Vector3d.ZAxis
                    If f.ContainsKey("Normal") Then
                        Dim p As Point3d = ParsePt(f("Normal"))
                        n = New Vector3d(p.X, p.Y, p.Z)
                    End If
                    ent = New Arc(ParsePt(f("Center")), n, ParseNum(f("Radius")), ParseNum(Field(f, "StartAngle", "0")), ParseNum(Field(f, "EndAngle", "0")))
                Case "Ellipse"
                    Dim m As Point3d = ParsePt(f("MajorAxis"))
                    ent = New Ellipse(ParsePt(f("Center")), Vector3d.ZAxis, New Vector3d(m.X, m.Y, m.Z), ParseNum(Field(f, "Ratio", "1")), ParseNum(Field(f, "StartAngle", "0")), ParseNum(Field(f, "EndAngle", Num(2 * Math.PI))))
                Case "Polyline"
                    Dim pl As New Polyline()
                    Dim i As Integer = 0
                    For Each p As Point3d In ParsePts(Field(f, "Points", ""))
                        pl.AddVertexAt(i, New Point2d(p.X, p.Y), 0, 0, 0)
                        i += 1
                    Next
                    pl.Closed = Boolean.Parse(Field(f, "Closed", "False"))
                    pl.Elevation = ParseNum(Field(f, "Elevation", "0"))
                    ent = pl
                Case "Polyline2d", "Polyline3d"
                    Dim col As New Point3dCollection(ParsePts(Field(f, "Points", "")).ToArray())
                    Dim closed As Boolean = Boolean.Parse(Field(f, "Closed", "False"))
                    If type = "Polyline2d" Then
                        ent = New Polyline2d(Poly2dType.SimplePoly, col, 0, closed, 0, 0, Nothing)
                    Else
                        ent = New Polyline3d(Poly3dType.SimplePoly, col, closed)
                    End If
                Case "DBText", "AttributeDefinition", "AttributeReference"
                    Dim t As DBText
                    If type = "AttributeDefinition" Then
                        Dim ad As New AttributeDefinition()
                        ad.Tag = Field(f, "Tag", "")
                        ad.Prompt = Field(f, "Prompt", "")
                        t = ad
                    ElseIf type = "AttributeReference" Then
                        Dim ar As New AttributeReference()
                        ar.Tag = Field(f, "Tag", "")
                        t = ar
                    Else
                        t = New DBText()
                    End If
                    t.Position = ParsePt(Field(f, "Position", "0,0,0"))
                    t.AlignmentPoint = t.Position
                    t.Height = ParseNum(Field(f, "Height", Num(db.Textsize)))
                    t.Rotation = ParseNum(Field(f, "Rotation", "0"))
                    t.TextString = Field(f, "TextString", "")
                    t.WidthFactor = ParseNum(Field(f, "WidthFactor", "1"))
                    t._styleId = StyleId(db, Field(f, "Style", ""))
                    If f.ContainsKey("Justify") Then
                        Dim j As String() = f("Justify").Split(","c)
                        t.HorizontalMode = CType(CInt(j(0)), TextHorizontalMode)
                        t.VerticalMode = CType(CInt(j(1)), TextVerticalMode)
                        t.AdjustAlignment(db)
                    End If
                    ent = t
                Case "MText"
                    Dim m As New MText()
                    m.Location = ParsePt(Field(f, "Position", "0,0,0"))
                    m.TextHeight = ParseNum(Field(f, "Height", Num(db.Textsize)))
                    m.Rotation = ParseNum(Field(f, "Rotation", "0"))
                    m.Contents = Field(f, "TextString", "")
                    m._styleId = StyleId(db, Field(f, "Style", ""))
                    ent = m
                Case "BlockReference"
                    Dim name As String = f("Name")
                    Dim bt As BlockTable = db.BlockTableObject()
                    If Not bt.Has(name) Then
                        Dim btr As New BlockTableRecord()
                        btr.Name = name
                        bt.AddInternal(btr)
                    End If
                    Dim br As New BlockReference(ParsePt(Field(f, "Position", "0,0,0")), bt.Item(name))
                    br.Rotation = ParseNum(Field(f, "Rotation", "0"))
                    Dim s As Point3d = ParsePt(Field(f, "Scale", "1,1,1"))
                    br.ScaleFactors = New Scale3d(s.X, s.Y, s.Z)
                    ent = br
                Case "Mline"
                    Dim ml As New Mline()
                    Dim dict As DBDictionary = db.Obj(Of DBDictionary)(db.MLStyleDictionaryId)
                    Dim styleName As String = Field(f, "Style", "")
                    If styleName <> "" AndAlso Not dict.Contains(styleName) Then
                        Dim st As New MlineStyle()
                        st.Name = styleName
                        dict.SetAtInternal(styleName, st)
                    End If
                    ml._style = If(styleName = "", db.CmlstyleID, dict.GetAt(styleName))
                    ml.Scale = ParseNum(Field(f, "Scale", "1"))
                    ml.Verts.AddRange(ParsePts(Field(f, "Points", "")))
                    ent = ml
                Case "Hatch"
                    Dim h As New Hatch()
                    h.SetHatchPattern(HatchPatternType.PreDefined, Field(f, "Pattern", "SOLID"))
                    h.PatternScale = ParseNum(Field(f, "PatternScale", "1"))
                    For Each lp As String In Field(f, "Loops", "").Split("|"c)
                        If lp.Trim() <> "" Then h.Loops.Add(ParsePts(lp).ToArray())
                    Next
                    ent = h
                Case "Leader"
                    Dim ld As New Leader()
                    ld.Verts.AddRange(ParsePts(Field(f, "Points", "")))
                    ent = ld
                Case "RotatedDimension"
                    Dim d As New RotatedDimension()
                    d.XLine1Point = ParsePt(f("XLine1"))
                    d.XLine2Point = ParsePt(f("XLine2"))
                    d.DimLinePoint = ParsePt(Field(f, "DimLine", f("XLine2")))
                    d.Rotation = ParseNum(Field(f, "Rotation", "0"))
                    d.DimensionText = Field(f, "Text", "")
                    d.DimensionStyle = db.Dimstyle
                    ent = d
                Case "Viewport"
                    Dim v As New Viewport()
                    v.CenterPoint = ParsePt(Field(f, "Center", "0,0,0"))
                    v.Width = ParseNum(Field(f, "Width", "0"))
                    v.Height = ParseNum(Field(f, "Height", "0"))
                    Dim vc As Point3d = ParsePt(Field(f, "ViewCenter", "0,0"))
                    v.ViewCenter = New Point2d(vc.X, vc.Y)
                    v.CustomScale = ParseNum(Field(f, "CustomScale", "1"))
                    ent = v
                Case Else
                    Throw New Runtime.Exception(ErrorStatus.FilerError, "unknown entity type " & type)
            End Select
            Dim layer As String = Field(f, "Layer", "0")
            db.EnsureLayer(layer, Nothing)
            ent._layer = db.LayerTableObject().Find(layer).Name
            Dim lt As String = Field(f, "Linetype", "ByLayer")
            db.EnsureLinetype(lt, Nothing)
            ent._linetype = db.LinetypeTableObject().Find(lt).Name
            If f.ContainsKey("Color") Then ent.ColorIndex = CInt(f("Color"))
            If f.ContainsKey("LinetypeScale") Then ent.LinetypeScale = ParseNum(f("LinetypeScale"))
            Return ent
        End Function

        Private Shared Function StyleId(ByVal db As Database, ByVal name As String) As ObjectId
            If name = "" Then Return db.Textstyle
            Dim tt As TextStyleTable = db.TextStyleTableObject()
            If tt.Has(name) Then Return tt.Item(name)
            Dim r As New TextStyleTableRecord()
            r.Name = name
            Return tt.AddInternal(r)
        End Function

        ''' <summary>Attribute values of a block reference line: placed as the block's definitions say, or at the insertion point.</summary>
        Private Shared Sub AddAttributes(ByVal db As Database, ByVal br As BlockReference, ByVal attrs As List(Of KeyValuePair(Of String, String)))
            Dim btr As BlockTableRecord = db.Obj(Of BlockTableRecord)(br.BlockTableRecord)
            For Each kv As KeyValuePair(Of String, String) In attrs
                Dim a As New AttributeReference()
                Dim def As AttributeDefinition = Nothing
                For Each e As Entity In btr.Entities()
                    Dim ad As AttributeDefinition = TryCast(e, AttributeDefinition)
                    If ad IsNot Nothing AndAlso String.Equals(ad.Tag, kv.Key, StringComparison.OrdinalIgnoreCase) Then def = ad
                Next
                If def IsNot Nothing Then
                    a.SetAttributeFromBlock(def, br.BlockTransform)
                Else
                    a.Position = br.Position
                    a.AlignmentPoint = br.Position
                    a._layer = br._layer
                    a._styleId = db.Textstyle
                End If
                a.Tag = kv.Key
                a.TextString = kv.Value
                br.AttributeCollection.AppendAttribute(a)
            Next
        End Sub
#End Region

#Region "Selection filters"
        ''' <summary>
        ''' Whether an entity passes a selection filter: group codes 0 (DXF type names), 8 (layer),
        ''' 2 (block name of an INSERT), 6 (linetype), 62 (colour), 67 (0 model space, 1 paper space), with
        ''' -4 "&lt;and" "and&gt;" "&lt;or" "or&gt;" "&lt;not" "not&gt;" grouping; the list itself is an and.
        ''' Names take AutoCAD wildcards (* ? # @ . ~ [..] and ` to escape) and comma-separated alternatives.
        ''' </summary>
        Public Shared Function Matches(ByVal ent As Entity, ByVal filter As IList(Of TypedValue)) As Boolean
            Dim pos As Integer = 0
            Return EvalGroup(ent, filter, pos, "and", Nothing)
        End Function

        Private Shared Function EvalGroup(ByVal ent As Entity, ByVal filter As IList(Of TypedValue), ByRef pos As Integer, ByVal op As String, ByVal closing As String) As Boolean
            Dim results As New List(Of Boolean)
            While pos < filter.Count
                Dim tv As TypedValue = filter(pos)
                pos += 1
                If tv.TypeCode = -4 Then
                    Dim s As String = CStr(tv.Value).Trim().ToLowerInvariant()
                    If s.StartsWith("<") Then
                        Dim inner As String = s.Substring(1)
                        results.Add(EvalGroup(ent, filter, pos, inner, inner & ">"))
                    ElseIf closing IsNot Nothing AndAlso s = closing Then
                        Exit While
                    Else
                        ' Relational operators are not handled here: a -4 value that neither opens
                        ' a group with "<" nor closes the open group throws InvalidInput, and "<"
                        ' or "<=" would open a group. AutoCAD instead reads -4 values such as "=",
                        ' "<", ">" or "!=" as comparisons applied to the next numeric or point
                        ' group code.
                        Throw New Runtime.Exception(ErrorStatus.InvalidInput, "filter operator " & s)
                    End If
                Else
                    results.Add(Test(ent, tv))
                End If
            End While
            Select Case op
                Case "or" : Return results.Contains(True)
                Case "xor" : Return results.FindAll(Function(b) b).Count = 1
                Case "not" : Return results.Count > 0 AndAlso Not results(0)
                Case Else : Return Not results.Contains(False)
            End Select
        End Function

        Private Shared Function Test(ByVal ent As Entity, ByVal tv As TypedValue) As Boolean
            Select Case tv.TypeCode
                Case 0 : Return WildMatch(DxfName(ent), CStr(tv.Value))
                Case 8 : Return WildMatch(ent.Layer, CStr(tv.Value))
                Case 6 : Return WildMatch(ent.Linetype, CStr(tv.Value))
                Case 2
                    Dim br As BlockReference = TryCast(ent, BlockReference)
                    Return br IsNot Nothing AndAlso WildMatch(br.Name, CStr(tv.Value))
                Case 62 : Return ent.ColorIndex = CInt(tv.Value)
                Case 67
                    Dim owner As BlockTableRecord = If(ent._db Is Nothing, Nothing, ent._db.Obj(Of BlockTableRecord)(ent.OwnerId))
                    Dim inPaper As Boolean = owner IsNot Nothing AndAlso owner.IsLayout AndAlso Not String.Equals(owner.Name, BlockTableRecord.ModelSpace, StringComparison.OrdinalIgnoreCase)
                    Return (CInt(tv.Value) <> 0) = inPaper
                ' Any other group code counts as a match in this stub, so tests on codes such as
                ' 10 (point) or 40 (real value) never exclude an entity, unlike AutoCAD, which
                ' filters on those codes as well.
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>AutoCAD wildcard match, without regard to case; commas separate alternatives.</summary>
        Public Shared Function WildMatch(ByVal text As String, ByVal pattern As String) As Boolean
            For Each alt As String In SplitAlternatives(pattern)
                Dim p As String = alt
                Dim negate As Boolean = p.StartsWith("~") AndAlso p.Length > 1
                If negate Then p = p.Substring(1)
                Dim ok As Boolean = Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(If(text, "").ToUpperInvariant(), ToLike(p.ToUpperInvariant()), CompareMethod.Binary)
                If ok <> negate Then Return True
            Next
            Return False
        End Function

        Private Shared Function SplitAlternatives(ByVal pattern As String) As List(Of String)
            Dim res As New List(Of String)
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < pattern.Length
                If pattern(i) = "`"c AndAlso i + 1 < pattern.Length Then
                    sb.Append(pattern, i, 2)
                    i += 2
                    Continue While
                End If
                If pattern(i) = ","c Then
                    res.Add(sb.ToString())
                    sb.Clear()
                Else
                    sb.Append(pattern(i))
                End If
                i += 1
            End While
            res.Add(sb.ToString())
            Return res
        End Function

        Private Shared Function ToLike(ByVal p As String) As String
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < p.Length
                Dim c As Char = p(i)
                Select Case c
                    Case "`"c
                        If i + 1 < p.Length Then
                            sb.Append("[").Append(p(i + 1)).Append("]")
                            i += 1
                        End If
                    Case "@"c : sb.Append("[A-Z]")
                    Case "."c : sb.Append("[!A-Z0-9]")
                    Case "["c, "*"c, "?"c, "#"c : sb.Append(c)
                    Case "~"c : sb.Append("!")
                    Case Else : sb.Append(c)
                End Select
                i += 1
            End While
            Return sb.ToString()
        End Function
#End Region

    End Class

End Namespace
