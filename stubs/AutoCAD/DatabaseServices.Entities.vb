' Stand-in for AutoCAD's entities (Autodesk.AutoCAD.DatabaseServices: lines, arcs, polylines, texts,
' blocks, hatches, multilines, dimensions, viewports) so the plug-in builds and runs without AutoCAD.
' Only the members the plug-in calls, with real geometry in the XY plane (intersections, splitting,
' offsets, extents, transformations).
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum Intersect
        OnBothOperands = 0
        ExtendThis = 1
        ExtendArgument = 2
        ExtendBoth = 3
    End Enum

    Public Structure Extents3d
        Public ReadOnly Property MinPoint As Point3d
        Public ReadOnly Property MaxPoint As Point3d

        Public Sub New(ByVal min As Point3d, ByVal max As Point3d)
            MinPoint = min
            MaxPoint = max
        End Sub

        Friend Shared Function Of_(ByVal pts As IEnumerable(Of Point3d)) As Extents3d
            Dim first As Boolean = True
            Dim x0, y0, z0, x1, y1, z1 As Double
            For Each p As Point3d In pts
                If first Then
                    x0 = p.X : y0 = p.Y : z0 = p.Z : x1 = p.X : y1 = p.Y : z1 = p.Z
                    first = False
                Else
                    x0 = Math.Min(x0, p.X) : y0 = Math.Min(y0, p.Y) : z0 = Math.Min(z0, p.Z)
                    x1 = Math.Max(x1, p.X) : y1 = Math.Max(y1, p.Y) : z1 = Math.Max(z1, p.Z)
                End If
            Next
            ' With no points, this stub throws with status InvalidInput and the message
            ' eNullExtents. AutoCAD reports the status NullExtents itself, so code that tests the
            ' ErrorStatus sees a different value.
            If first Then Throw New Runtime.Exception(ErrorStatus.InvalidInput, "eNullExtents")
            Return New Extents3d(New Point3d(x0, y0, z0), New Point3d(x1, y1, z1))
        End Function
    End Structure

    ''' <summary>A straight segment or a circular arc (counterclockwise from A0 through Sweep) in the XY plane.</summary>
    Friend Class Seg
        Public IsArc As Boolean
        Public P1, P2 As Point3d
        Public C As Point3d
        Public R, A0, Sweep As Double

        Public Shared Function Line(ByVal a As Point3d, ByVal b As Point3d) As Seg
            Return New Seg With {.P1 = a, .P2 = b}
        End Function

        ''' <summary>Straight segments through the points in turn, and back to the first when closed (3 points or more).</summary>
        Public Shared Function Chain(ByVal p As List(Of Point3d), ByVal closed As Boolean) As List(Of Seg)
            Dim res As New List(Of Seg)
            For i As Integer = 0 To p.Count - 2
                res.Add(Line(p(i), p(i + 1)))
            Next
            If closed AndAlso p.Count > 2 Then res.Add(Line(p(p.Count - 1), p(0)))
            Return res
        End Function

        Public Shared Function Arc(ByVal c As Point3d, ByVal r As Double, ByVal a0 As Double, ByVal sweep As Double) As Seg
            Return New Seg With {.IsArc = True, .C = c, .R = r, .A0 = a0, .Sweep = sweep,
                                 .P1 = New Point3d(c.X + r * Math.Cos(a0), c.Y + r * Math.Sin(a0), c.Z),
                                 .P2 = New Point3d(c.X + r * Math.Cos(a0 + sweep), c.Y + r * Math.Sin(a0 + sweep), c.Z)}
        End Function

        Public ReadOnly Property Length As Double
            Get
                If IsArc Then Return R * Math.Abs(Sweep)
                Return P1.DistanceTo(P2)
            End Get
        End Property

        Public Function OnArc(ByVal ang As Double, ByVal extend As Boolean) As Boolean
            If extend OrElse Math.Abs(Sweep) >= 2 * Math.PI - 0.000000001 Then Return True
            Dim d As Double = ang - A0
            d = d - 2 * Math.PI * Math.Floor(d / (2 * Math.PI))
            Return d <= Sweep + 0.000000001 OrElse d >= 2 * Math.PI - 0.000000001
        End Function

        ''' <summary>Closest point on the segment and the length along it to that point.</summary>
        Public Sub Closest(ByVal p As Point3d, ByRef q As Point3d, ByRef along As Double)
            If IsArc Then
                Dim ang As Double = Math.Atan2(p.Y - C.Y, p.X - C.X)
                If OnArc(ang, False) Then
                    Dim d As Double = ang - A0
                    d = d - 2 * Math.PI * Math.Floor(d / (2 * Math.PI))
                    If d > Sweep Then d = 0
                    q = New Point3d(C.X + R * Math.Cos(A0 + d), C.Y + R * Math.Sin(A0 + d), C.Z)
                    along = R * d
                ElseIf p.DistanceTo(P1) <= p.DistanceTo(P2) Then
                    q = P1 : along = 0
                Else
                    q = P2 : along = Length
                End If
            Else
                Dim v As Vector3d = P1.GetVectorTo(P2)
                Dim l2 As Double = v.DotProduct(v)
                Dim t As Double = If(l2 = 0, 0, P1.GetVectorTo(p).DotProduct(v) / l2)
                t = Math.Max(0, Math.Min(1, t))
                q = P1 + v * t
                along = t * Math.Sqrt(l2)
            End If
        End Sub

        Public Function Points() As List(Of Point3d)
            Dim res As New List(Of Point3d) From {P1, P2}
            If IsArc Then
                For k As Integer = 0 To 3
                    If OnArc(k * Math.PI / 2, False) Then res.Add(New Point3d(C.X + R * Math.Cos(k * Math.PI / 2), C.Y + R * Math.Sin(k * Math.PI / 2), C.Z))
                Next
            End If
            Return res
        End Function

        ''' <summary>Intersection points of two segments; an extended line is infinite, an extended arc a full circle.</summary>
        Public Shared Function Cross(ByVal a As Seg, ByVal extA As Boolean, ByVal b As Seg, ByVal extB As Boolean) As List(Of Point3d)
            Dim res As New List(Of Point3d)
            Const eps As Double = 0.000000001
            If Not a.IsArc AndAlso Not b.IsArc Then
                Dim d1 As Vector3d = a.P1.GetVectorTo(a.P2), d2 As Vector3d = b.P1.GetVectorTo(b.P2)
                Dim den As Double = d1.X * d2.Y - d1.Y * d2.X
                If Math.Abs(den) < 1.0E-18 Then Return res
                Dim w As Vector3d = a.P1.GetVectorTo(b.P1)
                Dim t As Double = (w.X * d2.Y - w.Y * d2.X) / den
                Dim u As Double = (w.X * d1.Y - w.Y * d1.X) / den
                If (extA OrElse (t >= -eps AndAlso t <= 1 + eps)) AndAlso (extB OrElse (u >= -eps AndAlso u <= 1 + eps)) Then res.Add(a.P1 + d1 * t)
            ElseIf a.IsArc AndAlso b.IsArc Then
                Dim dx As Double = b.C.X - a.C.X, dy As Double = b.C.Y - a.C.Y
                Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
                If d = 0 OrElse d > a.R + b.R + eps OrElse d < Math.Abs(a.R - b.R) - eps Then Return res
                Dim l As Double = (a.R * a.R - b.R * b.R + d * d) / (2 * d)
                Dim h As Double = Math.Sqrt(Math.Max(0, a.R * a.R - l * l))
                Dim mx As Double = a.C.X + l * dx / d, my As Double = a.C.Y + l * dy / d
                For Each s As Integer In If(h < eps, New Integer() {1}, New Integer() {1, -1})
                    Dim p As New Point3d(mx + s * h * dy / d, my - s * h * dx / d, a.C.Z)
                    If a.OnArc(Math.Atan2(p.Y - a.C.Y, p.X - a.C.X), extA) AndAlso b.OnArc(Math.Atan2(p.Y - b.C.Y, p.X - b.C.X), extB) Then res.Add(p)
                Next
            Else
                Dim ln As Seg = If(a.IsArc, b, a), arc As Seg = If(a.IsArc, a, b)
                Dim extL As Boolean = If(a.IsArc, extB, extA), extC As Boolean = If(a.IsArc, extA, extB)
                Dim d As Vector3d = ln.P1.GetVectorTo(ln.P2)
                Dim f As Vector3d = arc.C.GetVectorTo(ln.P1)
                Dim qa As Double = d.X * d.X + d.Y * d.Y, qb As Double = 2 * (f.X * d.X + f.Y * d.Y), qc As Double = f.X * f.X + f.Y * f.Y - arc.R * arc.R
                Dim disc As Double = qb * qb - 4 * qa * qc
                If qa = 0 OrElse disc < 0 Then Return res
                Dim sq As Double = Math.Sqrt(disc)
                For Each t As Double In If(sq < 1.0E-12, New Double() {-qb / (2 * qa)}, New Double() {(-qb - sq) / (2 * qa), (-qb + sq) / (2 * qa)})
                    If Not extL AndAlso (t < -eps OrElse t > 1 + eps) Then Continue For
                    Dim p As Point3d = ln.P1 + d * t
                    If arc.OnArc(Math.Atan2(p.Y - arc.C.Y, p.X - arc.C.X), extC) Then res.Add(p)
                Next
            End If
            Return res
        End Function
    End Class

    Public MustInherit Class Entity
        Inherits DBObject

        Friend _layer As String = "0"
        Friend _linetype As String = "ByLayer"
        Friend _color As Color = Color.FromColorIndex(ColorMethod.ByLayer, 256)

        Public Property LinetypeScale As Double = 1
        Public Property Visible As Boolean = True

        ''' <summary>The layer must exist in the drawing (eKeyNotFound otherwise).</summary>
        Public Property Layer As String
            Get
                Return _layer
            End Get
            Set(ByVal value As String)
                Dim db As Database = ContextDb
                If db IsNot Nothing AndAlso db.HasTables Then
                    Dim r As SymbolTableRecord = db.LayerTableObject().Find(value)
                    If r Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound, value)
                    value = r.Name
                End If
                _layer = value
            End Set
        End Property

        Public ReadOnly Property LayerId As ObjectId
            Get
                Dim db As Database = ContextDb
                If db Is Nothing OrElse Not db.HasTables OrElse Not db.LayerTableObject().Has(_layer) Then Return ObjectId.Null
                Return db.LayerTableObject().Item(_layer)
            End Get
        End Property

        ''' <summary>The linetype must be loaded in the drawing (eKeyNotFound otherwise).</summary>
        Public Property Linetype As String
            Get
                Return _linetype
            End Get
            Set(ByVal value As String)
                Dim db As Database = ContextDb
                If db IsNot Nothing AndAlso db.HasTables Then
                    Dim r As SymbolTableRecord = db.LinetypeTableObject().Find(value)
                    If r Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound, value)
                    value = r.Name
                End If
                _linetype = value
            End Set
        End Property

        ''' <summary>ACI colour; 256 is ByLayer and 0 ByBlock.</summary>
        Public Property ColorIndex As Integer
            Get
                Return _color.ColorIndex
            End Get
            Set(ByVal value As Integer)
                If value = 256 Then
                    _color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
                ElseIf value = 0 Then
                    _color = Color.FromColorIndex(ColorMethod.ByBlock, 0)
                Else
                    _color = Color.FromColorIndex(ColorMethod.ByAci, CShort(value))
                End If
            End Set
        End Property

        ''' <summary>Current layer, linetype and linetype scale of the drawing (the working one for a new entity); colour ByLayer.</summary>
        Public Overridable Sub SetDatabaseDefaults()
            Dim db As Database = ContextDb
            If db Is Nothing OrElse Not db.HasTables Then Return
            SetDatabaseDefaults(db)
        End Sub

        Public Overridable Sub SetDatabaseDefaults(ByVal db As Database)
            _layer = db.Obj(Of LayerTableRecord)(db.Clayer).Name
            _linetype = db.Obj(Of LinetypeTableRecord)(db.Celtype).Name
            LinetypeScale = db.Celtscale
            _color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        End Sub

        ''' <summary>
        ''' The body is empty in this stub, so nothing is flagged for redraw; in AutoCAD this
        ''' records that the entity's graphics have changed.
        ''' </summary>
        Public Sub RecordGraphicsModified(ByVal setModified As Boolean)
        End Sub

        ''' <summary>
        ''' Entities with no override of their own, such as Vertex2d and PolylineVertex3d, throw
        ''' eNotImplementedYet in this stub, whereas AutoCAD applies the matrix to every entity
        ''' type.
        ''' </summary>
        Public Overridable Sub TransformBy(ByVal transform As Matrix3d)
            Throw New Runtime.Exception(ErrorStatus.NotImplementedYet)
        End Sub

        Friend Overridable Function Segments() As List(Of Seg)
            Return New List(Of Seg)
        End Function

        Friend Overridable Function ExtentPoints() As List(Of Point3d)
            Dim res As New List(Of Point3d)
            For Each s As Seg In Segments()
                res.AddRange(s.Points())
            Next
            Return res
        End Function

        Public ReadOnly Property GeometricExtents As Extents3d
            Get
                Return Extents3d.Of_(ExtentPoints())
            End Get
        End Property

        ''' <summary>
        ''' This stub ignores the graphics-system markers in both overloads and always intersects
        ''' the whole of both entities; in AutoCAD, a nonzero marker limits the test to one
        ''' subentity.
        ''' </summary>
        Public Sub IntersectWith(ByVal entityPointer As Entity, ByVal intersectType As Intersect, ByVal points As Point3dCollection, ByVal thisGraphicSystemMarker As IntPtr, ByVal otherGraphicSystemMarker As IntPtr)
            IntersectWith(entityPointer, intersectType, points, 0L, 0L)
        End Sub

        ''' <summary>Adds to points where this entity meets the other (in the XY plane); Extend* extends lines to infinite lines and arcs to circles.</summary>
        Public Sub IntersectWith(ByVal entityPointer As Entity, ByVal intersectType As Intersect, ByVal points As Point3dCollection, ByVal thisGraphicSystemMarker As Long, ByVal otherGraphicSystemMarker As Long)
            ' This stub compares only X and Y, so entities at different heights can still meet
            ' here; AutoCAD's intersection is taken in 3D. Only Line and Arc are ever extended
            ' here, whatever the Intersect value asks for.
            Dim extThis As Boolean = (intersectType = Intersect.ExtendThis OrElse intersectType = Intersect.ExtendBoth) AndAlso (TypeOf Me Is Line OrElse TypeOf Me Is Arc)
            Dim extArg As Boolean = (intersectType = Intersect.ExtendArgument OrElse intersectType = Intersect.ExtendBoth) AndAlso (TypeOf entityPointer Is Line OrElse TypeOf entityPointer Is Arc)
            For Each a As Seg In Segments()
                For Each b As Seg In entityPointer.Segments()
                    For Each p As Point3d In Seg.Cross(a, extThis, b, extArg)
                        Dim dup As Boolean = False
                        For Each q As Point3d In points
                            If q.DistanceTo(p) < 0.000000001 Then dup = True
                        Next
                        If Not dup Then points.Add(p)
                    Next
                Next
            Next
        End Sub

        Friend Shared Function RotationOf(ByVal m As Matrix3d) As Double
            Dim v As Vector3d = Vector3d.XAxis.TransformBy(m)
            Return Math.Atan2(v.Y, v.X)
        End Function
    End Class

    Public MustInherit Class Curve
        Inherits Entity

        ''' <summary>Length along the curve from its start to the point of the curve closest to point.</summary>
        Public Function GetDistAtPoint(ByVal point As Point3d) As Double
            Dim total As Double = 0, bestD As Double = Double.MaxValue, best As Double = 0
            For Each s As Seg In Segments()
                Dim q As Point3d, along As Double
                s.Closest(point, q, along)
                Dim d As Double = q.DistanceTo(point)
                If d < bestD - 0.000000001 Then
                    bestD = d
                    best = total + along
                End If
                total += s.Length
            Next
            If bestD > 0.000001 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput, "ePointNotOnEntity")
            Return best
        End Function

    End Class

    Public Class Line
        Inherits Curve

        Private _start As Point3d
        Private _end As Point3d

        Public Sub New(ByVal pointer1 As Point3d, ByVal pointer2 As Point3d)
            _start = pointer1
            _end = pointer2
        End Sub

        Public ReadOnly Property StartPoint As Point3d
            Get
                Return _start
            End Get
        End Property

        Public ReadOnly Property EndPoint As Point3d
            Get
                Return _end
            End Get
        End Property

        Friend Overrides Function Segments() As List(Of Seg)
            Return New List(Of Seg) From {Seg.Line(_start, _end)}
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            _start = _start.TransformBy(transform)
            _end = _end.TransformBy(transform)
        End Sub

        ''' <summary>The pieces between the given points (points off the line or at its ends do not split it).</summary>
        Public Function GetSplitCurves(ByVal points As Point3dCollection) As DBObjectCollection
            Dim v As Vector3d = _start.GetVectorTo(_end)
            Dim l As Double = v.Length
            Dim ts As New List(Of Double) From {0, 1}
            For Each p As Point3d In points
                If l = 0 Then Exit For
                Dim t As Double = _start.GetVectorTo(p).DotProduct(v) / (l * l)
                If (_start + v * t).DistanceTo(p) > 0.000001 Then Continue For
                If t > 0.000000001 AndAlso t < 1 - 0.000000001 Then ts.Add(t)
            Next
            ts.Sort()
            Dim res As New DBObjectCollection()
            For i As Integer = 0 To ts.Count - 2
                If ts(i + 1) - ts(i) < 0.000000001 Then Continue For
                Dim piece As Line = CType(CloneDetached(), Line)
                piece._start = _start + v * ts(i)
                piece._end = _start + v * ts(i + 1)
                res.Add(piece)
            Next
            Return res
        End Function
    End Class

    Public Class Circle
        Inherits Curve

        Public Property Center As Point3d
        Public Property Radius As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis

        Public Sub New()
        End Sub

        Public Sub New(ByVal center As Point3d, ByVal normal As Vector3d, ByVal radius As Double)
            Me.Center = center
            Me.Normal = normal
            Me.Radius = radius
        End Sub

        Friend Overrides Function Segments() As List(Of Seg)
            Return New List(Of Seg) From {Seg.Arc(Center, Radius, 0, 2 * Math.PI)}
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Center = Center.TransformBy(transform)
            Radius *= transform.ScaleFactor
            Normal = Normal.TransformBy(transform).GetNormal()
        End Sub

    End Class

    Public Class Arc
        Inherits Curve

        Public Property Center As Point3d
        Public Property Radius As Double
        Public Property StartAngle As Double
        Public Property EndAngle As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis

        Public Sub New(ByVal center As Point3d, ByVal radius As Double, ByVal startAngle As Double, ByVal endAngle As Double)
            Me.New(center, Vector3d.ZAxis, radius, startAngle, endAngle)
        End Sub

        Public Sub New(ByVal center As Point3d, ByVal normal As Vector3d, ByVal radius As Double, ByVal startAngle As Double, ByVal endAngle As Double)
            Me.Center = center
            Me.Normal = normal.GetNormal()
            Me.Radius = radius
            Me.StartAngle = Norm(startAngle)
            Me.EndAngle = Norm(endAngle)
        End Sub

        Private Shared Function Norm(ByVal a As Double) As Double
            a = a - 2 * Math.PI * Math.Floor(a / (2 * Math.PI))
            Return a
        End Function

        ''' <summary>Counterclockwise sweep from StartAngle to EndAngle.</summary>
        Public ReadOnly Property TotalAngle As Double
            Get
                Dim s As Double = Norm(EndAngle - StartAngle)
                If s = 0 Then s = 2 * Math.PI
                Return s
            End Get
        End Property

        ''' <summary>The arc as seen in world XY: angles are taken about Normal from its object X axis.</summary>
        Friend Overrides Function Segments() As List(Of Seg)
            Dim xAx As Vector3d = Matrix3d.ArbitraryXAxis(Normal)
            Dim a0 As Double = Math.Atan2(xAx.Y, xAx.X)
            If Normal.Z >= 0 Then Return New List(Of Seg) From {Seg.Arc(Center, Radius, a0 + StartAngle, TotalAngle)}
            ' Seen from below the arc runs clockwise: the same points, counterclockwise from the end.
            Return New List(Of Seg) From {Seg.Arc(Center, Radius, a0 - StartAngle - TotalAngle, TotalAngle)}
        End Function

        ''' <summary>
        ''' Unlike Circle.TransformBy, this stub leaves Normal untouched and only adds the turn of
        ''' the X axis to the angles. AutoCAD also carries the normal through the matrix, so a
        ''' mirroring or tilting matrix gives a different arc there.
        ''' </summary>
        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Dim rot As Double = RotationOf(transform)
            Center = Center.TransformBy(transform)
            Radius *= transform.ScaleFactor
            If Normal.Z >= 0 Then
                StartAngle = Norm(StartAngle + rot)
                EndAngle = Norm(EndAngle + rot)
            Else
                StartAngle = Norm(StartAngle - rot)
                EndAngle = Norm(EndAngle - rot)
            End If
        End Sub
    End Class

    Public Class Ellipse
        Inherits Curve

        Public Property Center As Point3d
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property MajorAxis As Vector3d = Vector3d.XAxis
        Public Property RadiusRatio As Double = 1
        Public Property StartAngle As Double
        Public Property EndAngle As Double = 2 * Math.PI

        Public Sub New(ByVal center As Point3d, ByVal unitNormal As Vector3d, ByVal majorAxis As Vector3d, ByVal radiusRatio As Double, ByVal startAngle As Double, ByVal endAngle As Double)
            If radiusRatio <= 0 OrElse radiusRatio > 1 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Me.Center = center
            Me.Normal = unitNormal.GetNormal()
            Me.MajorAxis = majorAxis
            Me.RadiusRatio = radiusRatio
            Me.StartAngle = startAngle
            Me.EndAngle = endAngle
        End Sub

        Public ReadOnly Property MinorAxis As Vector3d
            Get
                Return Normal.CrossProduct(MajorAxis) * RadiusRatio
            End Get
        End Property

        ''' <summary>
        ''' This stub feeds StartAngle and EndAngle straight in as the parameter t. In AutoCAD they
        ''' are angles measured from the major axis, and these differ from the parameters whenever
        ''' RadiusRatio is below 1.
        ''' </summary>
        Private Function PointAt(ByVal t As Double) As Point3d
            Return Center + MajorAxis * Math.Cos(t) + MinorAxis * Math.Sin(t)
        End Function

        ''' <summary>The ellipse as 64 straight pieces (enough for intersections and extents).</summary>
        Friend Overrides Function Segments() As List(Of Seg)
            Dim res As New List(Of Seg)
            Dim sweep As Double = EndAngle - StartAngle
            If sweep <= 0 Then sweep += 2 * Math.PI
            Const n As Integer = 64
            For i As Integer = 0 To n - 1
                res.Add(Seg.Line(PointAt(StartAngle + sweep * i / n), PointAt(StartAngle + sweep * (i + 1) / n)))
            Next
            Return res
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Center = Center.TransformBy(transform)
            MajorAxis = MajorAxis.TransformBy(transform)
            Normal = Normal.TransformBy(transform).GetNormal()
        End Sub
    End Class

    ''' <summary>Lightweight polyline: 2D vertices with bulges at an elevation.</summary>
    Public Class Polyline
        Inherits Curve

        Friend Structure Vertex
            Public Pt As Point2d
            Public Bulge, StartWidth, EndWidth As Double
        End Structure

        Friend Verts As New List(Of Vertex)
        Private _closed As Boolean

        Public Property Elevation As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis

        Protected Friend Overrides Sub CopyLists()
            Verts = New List(Of Vertex)(Verts)
        End Sub

        Public Sub AddVertexAt(ByVal index As Integer, ByVal pt As Point2d, ByVal bulge As Double, ByVal startWidth As Double, ByVal endWidth As Double)
            If index < 0 OrElse index > Verts.Count Then Throw New Runtime.Exception(ErrorStatus.InvalidIndex)
            Touch()
            Verts.Insert(index, New Vertex With {.Pt = pt, .Bulge = bulge, .StartWidth = startWidth, .EndWidth = endWidth})
        End Sub

        Private Sub CheckIndex(ByVal index As Integer)
            If index < 0 OrElse index >= Verts.Count Then Throw New Runtime.Exception(ErrorStatus.InvalidIndex)
        End Sub

        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return Verts.Count
            End Get
        End Property

        Public Function GetPoint2dAt(ByVal index As Integer) As Point2d
            CheckIndex(index)
            Return Verts(index).Pt
        End Function

        Public Function GetPoint3dAt(ByVal index As Integer) As Point3d
            CheckIndex(index)
            Return New Point3d(Verts(index).Pt.X, Verts(index).Pt.Y, Elevation)
        End Function

        Public Property Closed As Boolean
            Get
                Return _closed
            End Get
            Set(ByVal value As Boolean)
                _closed = value
            End Set
        End Property

        Public ReadOnly Property StartPoint As Point3d
            Get
                If Verts.Count = 0 Then Throw New Runtime.Exception(ErrorStatus.InvalidIndex)
                Return GetPoint3dAt(0)
            End Get
        End Property

        Public ReadOnly Property EndPoint As Point3d
            Get
                If Verts.Count = 0 Then Throw New Runtime.Exception(ErrorStatus.InvalidIndex)
                Return If(_closed, GetPoint3dAt(0), GetPoint3dAt(Verts.Count - 1))
            End Get
        End Property

        Private Function SegmentFrom(ByVal i As Integer) As Seg
            Dim a As Point3d = GetPoint3dAt(i), b As Point3d = GetPoint3dAt((i + 1) Mod Verts.Count)
            Dim bulge As Double = Verts(i).Bulge
            If bulge = 0 OrElse a.DistanceTo(b) = 0 Then Return Seg.Line(a, b)
            Dim half As Double = a.DistanceTo(b) / 2
            Dim h As Double = bulge * half
            Dim r As Double = (half * half + h * h) / (2 * h)
            Dim m As New Point3d((a.X + b.X) / 2, (a.Y + b.Y) / 2, Elevation)
            Dim leftN As New Vector3d(-(b.Y - a.Y) / (2 * half), (b.X - a.X) / (2 * half), 0)
            Dim c As Point3d = m + leftN * (r - h)
            Dim a0 As Double = Math.Atan2(a.Y - c.Y, a.X - c.X), a1 As Double = Math.Atan2(b.Y - c.Y, b.X - c.X)
            Dim sweep As Double = 4 * Math.Atan(Math.Abs(bulge))
            If bulge > 0 Then Return Seg.Arc(c, Math.Abs(r), a0, sweep)
            ' Clockwise piece: the same arc counterclockwise from its end, kept in drawing order for lengths.
            Dim s As Seg = Seg.Arc(c, Math.Abs(r), a1, sweep)
            Dim t As Point3d = s.P1
            s.P1 = s.P2 : s.P2 = t
            Return s
        End Function

        Friend Overrides Function Segments() As List(Of Seg)
            Dim res As New List(Of Seg)
            Dim n As Integer = If(_closed, Verts.Count, Verts.Count - 1)
            For i As Integer = 0 To n - 1
                res.Add(SegmentFrom(i))
            Next
            If Verts.Count = 1 Then res.Add(Seg.Line(GetPoint3dAt(0), GetPoint3dAt(0)))
            Return res
        End Function

        ''' <summary>
        ''' This stub never transforms Normal and takes Elevation from the first vertex alone. A
        ''' tilting matrix therefore leaves the polyline facing Z here, while AutoCAD turns its
        ''' normal too.
        ''' </summary>
        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Touch()
            For i As Integer = 0 To Verts.Count - 1
                Dim p As Point3d = GetPoint3dAt(i).TransformBy(transform)
                Dim v As Vertex = Verts(i)
                v.Pt = New Point2d(p.X, p.Y)
                Verts(i) = v
            Next
            If Verts.Count > 0 Then Elevation = GetPoint3dAt(0).TransformBy(transform).Z
        End Sub

        ''' <summary>
        ''' One polyline at the given distance: positive to the right of the drawing direction (outside
        ''' of a counterclockwise loop), negative to the left. Straight pieces meet at their crossing.
        ''' </summary>
        Public Function GetOffsetCurves(ByVal offsetDist As Double) As DBObjectCollection
            Dim n As Integer = Verts.Count
            If n < 2 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Dim segCount As Integer = If(_closed, n, n - 1)
            Dim offA(segCount - 1), offB(segCount - 1) As Point2d
            For i As Integer = 0 To segCount - 1
                Dim a As Point2d = Verts(i).Pt, b As Point2d = Verts((i + 1) Mod n).Pt
                Dim l As Double = a.GetDistanceTo(b)
                Dim rx As Double = 0, ry As Double = 0
                If l > 0 Then rx = (b.Y - a.Y) / l * offsetDist : ry = -(b.X - a.X) / l * offsetDist
                offA(i) = New Point2d(a.X + rx, a.Y + ry)
                offB(i) = New Point2d(b.X + rx, b.Y + ry)
            Next
            Dim res As Polyline = CType(CloneDetached(), Polyline)
            res.Verts = New List(Of Vertex)
            For i As Integer = 0 To n - 1
                Dim p As Point2d
                Dim prev As Integer = If(i = 0, If(_closed, segCount - 1, -1), i - 1)
                Dim nxt As Integer = If(i < segCount, i, -1)
                If prev < 0 Then
                    p = offA(nxt)
                ElseIf nxt < 0 Then
                    p = offB(prev)
                Else
                    p = Meet(offA(prev), offB(prev), offA(nxt), offB(nxt))
                End If
                res.Verts.Add(New Vertex With {.Pt = p, .Bulge = Verts(i).Bulge, .StartWidth = Verts(i).StartWidth, .EndWidth = Verts(i).EndWidth})
            Next
            Dim c As New DBObjectCollection()
            c.Add(res)
            Return c
        End Function

        Private Shared Function Meet(ByVal a1 As Point2d, ByVal a2 As Point2d, ByVal b1 As Point2d, ByVal b2 As Point2d) As Point2d
            Dim dx1 As Double = a2.X - a1.X, dy1 As Double = a2.Y - a1.Y, dx2 As Double = b2.X - b1.X, dy2 As Double = b2.Y - b1.Y
            Dim den As Double = dx1 * dy2 - dy1 * dx2
            If Math.Abs(den) < 1.0E-12 Then Return a2
            Dim t As Double = ((b1.X - a1.X) * dy2 - (b1.Y - a1.Y) * dx2) / den
            Return New Point2d(a1.X + dx1 * t, a1.Y + dy1 * t)
        End Function

    End Class

    Public Enum Poly2dType
        SimplePoly = 0
    End Enum

    Public Enum Poly3dType
        SimplePoly = 0
    End Enum

    ''' <summary>Base of the old-style polylines, whose vertices are objects of their own.</summary>
    Public MustInherit Class PolylineWithVertices
        Inherits Curve
        Implements IEnumerable

        Friend VertexObjects As New List(Of DBObject)

        Protected Friend Overrides Sub CopyLists()
            VertexObjects = New List(Of DBObject)(VertexObjects)
        End Sub

        Protected Friend Overrides Sub DetachChildren()
            Dim copies As New List(Of DBObject)
            For Each v As DBObject In VertexObjects
                copies.Add(v.CloneDetached())
            Next
            VertexObjects = copies
        End Sub

        Protected Friend Overrides Sub OnAddedToDatabase()
            For Each v As DBObject In VertexObjects
                If v._db Is Nothing Then _db.AddObject(v, ObjectId)
            Next
        End Sub

        Friend MustOverride Function PositionOf(ByVal v As DBObject) As Point3d

        Friend IsClosedLoop As Boolean

        Friend Function VertexPoints() As List(Of Point3d)
            Dim res As New List(Of Point3d)
            For Each v As DBObject In VertexObjects
                If Not v.IsErased Then res.Add(PositionOf(v))
            Next
            Return res
        End Function

        Friend Overrides Function Segments() As List(Of Seg)
            Return Seg.Chain(VertexPoints(), IsClosedLoop)
        End Function

        ''' <summary>Ids of the vertices (the polyline must be in a database).</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim res As New List(Of ObjectId)
            For Each v As DBObject In VertexObjects
                If Not v.IsErased Then res.Add(v.ObjectId)
            Next
            Return res.GetEnumerator()
        End Function
    End Class

    Public Class Polyline2d
        Inherits PolylineWithVertices

        ''' <summary>
        ''' This stub ignores the type, elevation and bulges arguments and gives every vertex a
        ''' bulge of 0, so the polyline is made only of straight pieces. AutoCAD's constructor
        ''' applies the given bulges and elevation.
        ''' </summary>
        Public Sub New(ByVal type As Poly2dType, ByVal vertices As Point3dCollection, ByVal elevation As Double, ByVal closed As Boolean, ByVal startWidth As Double, ByVal endWidth As Double, ByVal bulges As DoubleCollection)
            For Each p As Point3d In vertices
                VertexObjects.Add(New Vertex2d(p, 0, startWidth, endWidth, 0))
            Next
            IsClosedLoop = closed
        End Sub

        Friend Overrides Function PositionOf(ByVal v As DBObject) As Point3d
            Return CType(v, Vertex2d).Position
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            For Each v As Vertex2d In VertexObjects
                v.Position = v.Position.TransformBy(transform)
            Next
        End Sub
    End Class

    Public Class Vertex2d
        Inherits Entity

        Public Property Position As Point3d
        Public Property Bulge As Double
        Public Property StartWidth As Double
        Public Property EndWidth As Double

        ''' <summary>
        ''' This stub does not store the tangent argument.
        ''' </summary>
        Public Sub New(ByVal point As Point3d, ByVal bulge As Double, ByVal startWidth As Double, ByVal endWidth As Double, ByVal tangent As Double)
            Position = point
            Me.Bulge = bulge
            Me.StartWidth = startWidth
            Me.EndWidth = endWidth
        End Sub
    End Class

    Public Class Polyline3d
        Inherits PolylineWithVertices

        Public Sub New(ByVal type As Poly3dType, ByVal vertices As Point3dCollection, ByVal closed As Boolean)
            For Each p As Point3d In vertices
                VertexObjects.Add(New PolylineVertex3d(p))
            Next
            IsClosedLoop = closed
        End Sub

        Friend Overrides Function PositionOf(ByVal v As DBObject) As Point3d
            Return CType(v, PolylineVertex3d).Position
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            For Each v As PolylineVertex3d In VertexObjects
                v.Position = v.Position.TransformBy(transform)
            Next
        End Sub
    End Class

    Public Class PolylineVertex3d
        Inherits Entity

        Public Property Position As Point3d

        Public Sub New(ByVal point As Point3d)
            Position = point
        End Sub
    End Class

    Public Class DoubleCollection
        Inherits List(Of Double)
    End Class

#Region "Text"
    Public Enum TextHorizontalMode
        TextLeft = 0
        TextCenter = 1
        TextRight = 2
        TextAlign = 3
        TextMid = 4
    End Enum

    Public Enum TextVerticalMode
        TextBase = 0
        TextVerticalMid = 2
        TextTop = 3
    End Enum

    Public Class DBText
        Inherits Entity

        Friend _styleId As ObjectId

        Public Property Position As Point3d
        Public Property AlignmentPoint As Point3d
        Public Property Height As Double = 2.5
        Public Property TextString As String = ""
        Public Property Rotation As Double
        Public Property WidthFactor As Double = 1
        Public Property HorizontalMode As TextHorizontalMode
        Public Property VerticalMode As TextVerticalMode
        Public Property Normal As Vector3d = Vector3d.ZAxis

        ''' <summary>Name of the text style, or "" when none is set.</summary>
        Public ReadOnly Property TextStyleName As String
            Get
                Dim db As Database = ContextDb
                If db Is Nothing OrElse _styleId.IsNull Then Return ""
                Dim r As TextStyleTableRecord = db.Obj(Of TextStyleTableRecord)(_styleId)
                Return If(r Is Nothing, "", r.Name)
            End Get
        End Property

        ''' <summary>Also takes the current text style (TEXTSTYLE).</summary>
        Public Overrides Sub SetDatabaseDefaults(ByVal db As Database)
            MyBase.SetDatabaseDefaults(db)
            _styleId = db.Textstyle
        End Sub

        Public ReadOnly Property IsDefaultAlignment As Boolean
            Get
                Return HorizontalMode = TextHorizontalMode.TextLeft AndAlso VerticalMode = TextVerticalMode.TextBase
            End Get
        End Property

        ''' <summary>
        ''' For a text not aligned left on its base line, places Position from AlignmentPoint, taking
        ''' each character as wide as the height times the width factor.
        ''' </summary>
        Public Sub AdjustAlignment(ByVal alignmentDb As Database)
            If IsDefaultAlignment Then Return
            Dim w As Double = Height * WidthFactor * If(TextString, "").Length
            Dim dx As Double = 0, dy As Double = 0
            Select Case HorizontalMode
                Case TextHorizontalMode.TextCenter, TextHorizontalMode.TextMid : dx = -w / 2
                Case TextHorizontalMode.TextRight : dx = -w
            End Select
            Select Case VerticalMode
                Case TextVerticalMode.TextVerticalMid : dy = -Height / 2
                Case TextVerticalMode.TextTop : dy = -Height
            End Select
            If HorizontalMode = TextHorizontalMode.TextMid Then dy = -Height / 2
            Dim c As Double = Math.Cos(Rotation), s As Double = Math.Sin(Rotation)
            Position = New Point3d(AlignmentPoint.X + dx * c - dy * s, AlignmentPoint.Y + dx * s + dy * c, AlignmentPoint.Z)
        End Sub

        ''' <summary>
        ''' This stub builds the box from the character count and height, not from the font's glyph
        ''' outlines as AutoCAD does, so extents only approximate AutoCAD's.
        ''' </summary>
        Friend Overrides Function ExtentPoints() As List(Of Point3d)
            Dim w As Double = Height * WidthFactor * If(TextString, "").Length
            Dim c As Double = Math.Cos(Rotation), s As Double = Math.Sin(Rotation)
            Dim p As Point3d = Position
            Return New List(Of Point3d) From {p, New Point3d(p.X + w * c, p.Y + w * s, p.Z), New Point3d(p.X - Height * s, p.Y + Height * c, p.Z), New Point3d(p.X + w * c - Height * s, p.Y + w * s + Height * c, p.Z)}
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Position = Position.TransformBy(transform)
            AlignmentPoint = AlignmentPoint.TransformBy(transform)
            Height *= transform.ScaleFactor
            Rotation += RotationOf(transform)
        End Sub
    End Class

    Public Class AttributeDefinition
        Inherits DBText

        Private _tag As String = ""

        ''' <summary>Kept in capitals, as AutoCAD keeps attribute tags.</summary>
        Public Property Tag As String
            Get
                Return _tag
            End Get
            Set(ByVal value As String)
                _tag = If(value, "").ToUpperInvariant()
            End Set
        End Property
        Public Property Prompt As String = ""
    End Class

    Public Class AttributeReference
        Inherits DBText

        Public Property Tag As String = ""

        ''' <summary>Takes tag, default text and text properties of the definition, placed by the block transform.</summary>
        Public Sub SetAttributeFromBlock(ByVal attDef As AttributeDefinition, ByVal blockTransform As Matrix3d)
            Tag = attDef.Tag
            TextString = attDef.TextString
            _layer = attDef._layer
            _linetype = attDef._linetype
            _color = attDef._color
            _styleId = attDef._styleId
            WidthFactor = attDef.WidthFactor
            HorizontalMode = attDef.HorizontalMode
            VerticalMode = attDef.VerticalMode
            Height = attDef.Height
            Rotation = attDef.Rotation
            Position = attDef.Position
            AlignmentPoint = attDef.AlignmentPoint
            TransformBy(blockTransform)
        End Sub
    End Class

    Public Class MText
        Inherits Entity

        Friend _styleId As ObjectId

        Public Property Location As Point3d
        Public Property TextHeight As Double = 2.5
        Public Property Contents As String = ""
        Public Property Rotation As Double
        Public Property Width As Double

        Public Overrides Sub SetDatabaseDefaults(ByVal db As Database)
            MyBase.SetDatabaseDefaults(db)
            _styleId = db.Textstyle
        End Sub

        ''' <summary>
        ''' This stub ignores Rotation and, when Width is 0, guesses the width as one height per
        ''' character. AutoCAD measures the actual laid-out text.
        ''' </summary>
        Friend Overrides Function ExtentPoints() As List(Of Point3d)
            Dim w As Double = If(Width > 0, Width, TextHeight * If(Contents, "").Length)
            Return New List(Of Point3d) From {Location, New Point3d(Location.X + w, Location.Y - TextHeight, Location.Z)}
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Location = Location.TransformBy(transform)
            TextHeight *= transform.ScaleFactor
            Rotation += RotationOf(transform)
        End Sub
    End Class
#End Region

#Region "Blocks"
    Public Class BlockReference
        Inherits Entity

        Friend _btrId As ObjectId
        Friend AttributeIds As New List(Of ObjectId)
        Friend PendingAttributes As New List(Of AttributeReference)
        Private _attributes As AttributeCollection

        Public Property Position As Point3d
        Public Property Rotation As Double
        Public Property ScaleFactors As Scale3d = New Scale3d(1, 1, 1)
        Public Property Normal As Vector3d = Vector3d.ZAxis

        Public Sub New(ByVal position As Point3d, ByVal blockTableRecord As ObjectId)
            Me.Position = position
            _btrId = blockTableRecord
        End Sub

        Protected Friend Overrides Sub CopyLists()
            AttributeIds = New List(Of ObjectId)(AttributeIds)
            PendingAttributes = New List(Of AttributeReference)(PendingAttributes)
            _attributes = Nothing
        End Sub

        Protected Friend Overrides Sub DetachChildren()
            AttributeIds = New List(Of ObjectId)
            PendingAttributes = New List(Of AttributeReference)
        End Sub

        Protected Friend Overrides Sub OnAddedToDatabase()
            For Each a As AttributeReference In PendingAttributes
                AttributeIds.Add(_db.AddObject(a, ObjectId))
            Next
            PendingAttributes.Clear()
        End Sub

        Public ReadOnly Property BlockTableRecord As ObjectId
            Get
                Return _btrId
            End Get
        End Property

        ''' <summary>Name of the referenced block.</summary>
        Public ReadOnly Property Name As String
            Get
                Dim btr As BlockTableRecord = TryCast(If(_btrId.Db Is Nothing, Nothing, _btrId.Db.Lookup(_btrId.H)), BlockTableRecord)
                Return If(btr Is Nothing, "", btr.Name)
            End Get
        End Property

        ''' <summary>Block coordinates to world: scale, then rotate about Normal, then move to Position.</summary>
        Public ReadOnly Property BlockTransform As Matrix3d
            Get
                Dim btr As BlockTableRecord = TryCast(If(_btrId.Db Is Nothing, Nothing, _btrId.Db.Lookup(_btrId.H)), BlockTableRecord)
                Dim origin As Point3d = If(btr Is Nothing, Point3d.Origin, btr.Origin)
                Return Matrix3d.Displacement(Point3d.Origin.GetVectorTo(Position)) *
                       Matrix3d.Rotation(Rotation, Normal, Point3d.Origin) *
                       Matrix3d.Scaling(ScaleFactors, Point3d.Origin) *
                       Matrix3d.Displacement(origin.GetVectorTo(Point3d.Origin))
            End Get
        End Property

        Public ReadOnly Property AttributeCollection As AttributeCollection
            Get
                If _attributes Is Nothing Then _attributes = New AttributeCollection(Me)
                Return _attributes
            End Get
        End Property

        ''' <summary>Blocks of the stand-in's drawings have no dynamic properties.</summary>
        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' This stub always returns a new empty collection. AutoCAD lists the properties of a
        ''' dynamic block reference here.
        ''' </summary>
        Public ReadOnly Property DynamicBlockReferencePropertyCollection As DynamicBlockReferencePropertyCollection
            Get
                Return New DynamicBlockReferencePropertyCollection()
            End Get
        End Property

        Friend Function Attributes() As List(Of AttributeReference)
            Dim res As New List(Of AttributeReference)(PendingAttributes)
            For Each id As ObjectId In AttributeIds
                Dim a As AttributeReference = TryCast(id.Db.Lookup(id.H), AttributeReference)
                If a IsNot Nothing AndAlso Not a.IsErased Then res.Add(a)
            Next
            Return res
        End Function

        Private Function BlockEntities() As List(Of Entity)
            Dim btr As BlockTableRecord = TryCast(If(_btrId.Db Is Nothing, Nothing, _btrId.Db.Lookup(_btrId.H)), BlockTableRecord)
            If btr Is Nothing Then Return New List(Of Entity)
            Return btr.Entities()
        End Function

        ''' <summary>Copies of the block's entities placed by BlockTransform (attribute references are not included).</summary>
        Public Sub Explode(ByVal entitySet As DBObjectCollection)
            Dim m As Matrix3d = BlockTransform
            For Each e As Entity In BlockEntities()
                Dim c As Entity = CType(e.CloneDetached(), Entity)
                c.TransformBy(m)
                entitySet.Add(c)
            Next
        End Sub

        Friend Overrides Function Segments() As List(Of Seg)
            Dim res As New List(Of Seg)
            Dim parts As New DBObjectCollection()
            Explode(parts)
            For Each e As Entity In parts
                res.AddRange(e.Segments())
            Next
            Return res
        End Function

        Friend Overrides Function ExtentPoints() As List(Of Point3d)
            Dim res As New List(Of Point3d)
            Dim parts As New DBObjectCollection()
            Explode(parts)
            For Each e As Entity In parts
                res.AddRange(e.ExtentPoints())
            Next
            For Each a As AttributeReference In Attributes()
                res.AddRange(a.ExtentPoints())
            Next
            If res.Count = 0 Then res.Add(Position)
            Return res
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Position = Position.TransformBy(transform)
            Rotation += RotationOf(transform)
            Dim f As Double = transform.ScaleFactor
            ScaleFactors = New Scale3d(ScaleFactors.X * f, ScaleFactors.Y * f, ScaleFactors.Z * f)
            For Each a As AttributeReference In Attributes()
                a.TransformBy(transform)
            Next
        End Sub
    End Class

    Public Class AttributeCollection
        Implements IEnumerable

        Private ReadOnly _owner As BlockReference

        Friend Sub New(ByVal owner As BlockReference)
            _owner = owner
        End Sub

        ''' <summary>Adds the attribute to the block reference (and to its database once the reference is in one).</summary>
        Public Function AppendAttribute(ByVal attributeToAdd As AttributeReference) As ObjectId
            If _owner._db Is Nothing Then
                _owner.PendingAttributes.Add(attributeToAdd)
                Return ObjectId.Null
            End If
            _owner.Touch()
            Dim id As ObjectId = _owner._db.AddObject(attributeToAdd, _owner.ObjectId)
            _owner.AttributeIds.Add(id)
            Return id
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _owner.Attributes().Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim res As New List(Of ObjectId)
            For Each a As AttributeReference In _owner.Attributes()
                res.Add(a.ObjectId)
            Next
            Return res.GetEnumerator()
        End Function
    End Class

    Public Class DynamicBlockReferenceProperty
        Public ReadOnly Property PropertyName As String = ""
        Public ReadOnly Property [ReadOnly] As Boolean
        Public Property Value As Object

        ''' <summary>
        ''' This stub always returns an empty array, whatever the property.
        ''' </summary>
        Public Function GetAllowedValues() As Object()
            Return New Object() {}
        End Function
    End Class

    Public Class DynamicBlockReferencePropertyCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of DynamicBlockReferenceProperty)

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class
#End Region

#Region "Hatch, multiline, leader, dimensions, viewport"
    Public Enum HatchPatternType
        PreDefined = 1
    End Enum

    <Flags>
    Public Enum HatchLoopTypes
        [Default] = 0
        Polyline = 2
        Textbox = 8
    End Enum

    ''' <summary>A hatch keeps its boundary loops as point lists taken from the boundary entities.</summary>
    Public Class Hatch
        Inherits Entity

        Friend Loops As New List(Of Point3d())

        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property Elevation As Double
        Public Property PatternScale As Double = 1
        Public Property Associative As Boolean
        Public ReadOnly Property PatternName As String = ""

        Protected Friend Overrides Sub CopyLists()
            Loops = New List(Of Point3d())(Loops)
        End Sub

        ''' <summary>
        ''' This stub ignores patType and stores only the name; no pattern definition is looked up
        ''' or loaded.
        ''' </summary>
        Public Sub SetHatchPattern(ByVal patType As HatchPatternType, ByVal patName As String)
            _PatternName = patName
        End Sub

        ''' <summary>Takes each boundary entity (polyline, circle, line...) as one closed loop of points.</summary>
        Public Sub AppendLoop(ByVal loopType As HatchLoopTypes, ByVal dbObjIds As ObjectIdCollection)
            For Each id As ObjectId In dbObjIds
                Dim e As Entity = TryCast(If(id.Db Is Nothing, Nothing, id.Db.Lookup(id.H)), Entity)
                If e Is Nothing Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                Dim pts As New List(Of Point3d)
                For Each s As Seg In e.Segments()
                    If s.IsArc Then
                        For k As Integer = 0 To 15
                            pts.Add(New Point3d(s.C.X + s.R * Math.Cos(s.A0 + s.Sweep * k / 16), s.C.Y + s.R * Math.Sin(s.A0 + s.Sweep * k / 16), s.C.Z))
                        Next
                    Else
                        pts.Add(s.P1)
                    End If
                Next
                If pts.Count < 3 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput, "eNotClosedLoop")
                Touch()
                Loops.Add(pts.ToArray())
            Next
        End Sub

        Public ReadOnly Property NumberOfLoops As Integer
            Get
                Return Loops.Count
            End Get
        End Property

        Friend Function LoopPoints(ByVal index As Integer) As Point3d()
            Return Loops(index)
        End Function

        ''' <summary>
        ''' The body is empty in this stub, so no pattern lines are generated. In AutoCAD this
        ''' computes the hatch's pattern geometry.
        ''' </summary>
        Public Sub EvaluateHatch(ByVal underEstimateNumLines As Boolean)
        End Sub

        Friend Overrides Function Segments() As List(Of Seg)
            Dim res As New List(Of Seg)
            For Each l As Point3d() In Loops
                For i As Integer = 0 To l.Length - 1
                    res.Add(Seg.Line(l(i), l((i + 1) Mod l.Length)))
                Next
            Next
            Return res
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            Dim moved As New List(Of Point3d())
            For Each l As Point3d() In Loops
                Dim c(l.Length - 1) As Point3d
                For i As Integer = 0 To l.Length - 1
                    c(i) = l(i).TransformBy(transform)
                Next
                moved.Add(c)
            Next
            Loops = moved
        End Sub
    End Class

    ''' <summary>A multiline: vertices drawn with the elements of its style, offsets times Scale.</summary>
    Public Class Mline
        Inherits Entity

        Friend _style As ObjectId
        Friend Verts As New List(Of Point3d)

        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property Justification As MlineJustification = MlineJustification.Top
        Public Property Scale As Double = 1

        Protected Friend Overrides Sub CopyLists()
            Verts = New List(Of Point3d)(Verts)
        End Sub

        Public Property Style As ObjectId
            Get
                Return _style
            End Get
            Set(ByVal value As ObjectId)
                _style = value
            End Set
        End Property

        Public ReadOnly Property StyleName As String
            Get
                Dim st As MlineStyle = TryCast(If(_style.Db Is Nothing, Nothing, _style.Db.Lookup(_style.H)), MlineStyle)
                Return If(st Is Nothing, "", st.Name)
            End Get
        End Property

        Public Sub AppendSegment(ByVal newVertex As Point3d)
            Touch()
            Verts.Add(newVertex)
        End Sub

        ''' <summary>
        ''' This stub uses only the bare vertex chain for intersections and extents. The style's
        ''' element offsets and Scale are never applied, unlike the lines AutoCAD draws for a
        ''' multiline.
        ''' </summary>
        Friend Overrides Function Segments() As List(Of Seg)
            Return Seg.Chain(Verts, False)
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            For i As Integer = 0 To Verts.Count - 1
                Verts(i) = Verts(i).TransformBy(transform)
            Next
        End Sub
    End Class

    Public Class Leader
        Inherits Curve

        Friend Verts As New List(Of Point3d)

        Public Property HasArrowHead As Boolean
        Public Property DimensionStyle As ObjectId

        Protected Friend Overrides Sub CopyLists()
            Verts = New List(Of Point3d)(Verts)
        End Sub

        Public Function AppendVertex(ByVal vertex As Point3d) As Boolean
            Touch()
            Verts.Add(vertex)
            Return True
        End Function

        Public Overrides Sub SetDatabaseDefaults(ByVal db As Database)
            MyBase.SetDatabaseDefaults(db)
            DimensionStyle = db.Dimstyle
        End Sub

        Friend Overrides Function Segments() As List(Of Seg)
            Return Seg.Chain(Verts, False)
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            For i As Integer = 0 To Verts.Count - 1
                Verts(i) = Verts(i).TransformBy(transform)
            Next
        End Sub
    End Class

    Public MustInherit Class Dimension
        Inherits Entity

        Public Property DimensionStyle As ObjectId
        Public Property DimensionText As String = ""
        Public Property Dimtxt As Double
        Public Property Dimgap As Double
        Public Property Dimasz As Double

        ''' <summary>Also takes the current dimension style and its values (DIMSTYLE, DIMTXT, DIMGAP, DIMASZ).</summary>
        Public Overrides Sub SetDatabaseDefaults(ByVal db As Database)
            MyBase.SetDatabaseDefaults(db)
            DimensionStyle = db.Dimstyle
            Dimtxt = db.Dimtxt
            Dimgap = db.Dimgap
            Dimasz = db.Dimasz
        End Sub

    End Class

    Public Class RotatedDimension
        Inherits Dimension

        Public Property XLine1Point As Point3d
        Public Property XLine2Point As Point3d
        Public Property DimLinePoint As Point3d
        Public Property Rotation As Double

        ''' <summary>
        ''' This stub builds extents from these three points only. AutoCAD's extents also take in
        ''' the dimension text, arrowheads and extension-line overshoot.
        ''' </summary>
        Friend Overrides Function ExtentPoints() As List(Of Point3d)
            Return New List(Of Point3d) From {XLine1Point, XLine2Point, DimLinePoint}
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            XLine1Point = XLine1Point.TransformBy(transform)
            XLine2Point = XLine2Point.TransformBy(transform)
            DimLinePoint = DimLinePoint.TransformBy(transform)
            Rotation += RotationOf(transform)
        End Sub
    End Class

    ''' <summary>A paper-space viewport onto model space.</summary>
    Public Class Viewport
        Inherits Entity

        Public Property CenterPoint As Point3d
        Public Property Width As Double
        Public Property Height As Double
        Public Property ViewDirection As Vector3d = Vector3d.ZAxis
        Public Property ViewCenter As Point2d
        Public Property CustomScale As Double = 1
        Public Property [On] As Boolean
        Public Property Locked As Boolean

        Friend Overrides Function ExtentPoints() As List(Of Point3d)
            Return New List(Of Point3d) From {New Point3d(CenterPoint.X - Width / 2, CenterPoint.Y - Height / 2, CenterPoint.Z), New Point3d(CenterPoint.X + Width / 2, CenterPoint.Y + Height / 2, CenterPoint.Z)}
        End Function

        Public Overrides Sub TransformBy(ByVal transform As Matrix3d)
            CenterPoint = CenterPoint.TransformBy(transform)
            Width *= transform.ScaleFactor
            Height *= transform.ScaleFactor
        End Sub
    End Class
#End Region

End Namespace
