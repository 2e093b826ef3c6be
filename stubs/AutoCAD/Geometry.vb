' Stand-in for AutoCAD's Autodesk.AutoCAD.Geometry (points, vectors, matrices, collections) so the
' plug-in builds and runs without AutoCAD. Only the members the plug-in calls, with real arithmetic.
Imports System.Globalization

Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point2d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double

        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public Function GetVectorTo(ByVal pt As Point2d) As Vector2d
            Return New Vector2d(pt.X - X, pt.Y - Y)
        End Function

        Public Function GetDistanceTo(ByVal pt As Point2d) As Double
            Return GetVectorTo(pt).Length
        End Function

        Public Overrides Function ToString() As String
            Return "(" & X.ToString(CultureInfo.InvariantCulture) & "," & Y.ToString(CultureInfo.InvariantCulture) & ")"
        End Function
    End Structure

    Public Structure Vector2d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double

        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y)
            End Get
        End Property

        ''' <summary>Angle from +X, counterclockwise, in [0, 2*PI).</summary>
        Public ReadOnly Property Angle As Double
            Get
                Dim a As Double = Math.Atan2(Y, X)
                If a < 0 Then a += 2 * Math.PI
                Return a
            End Get
        End Property
    End Structure

    Public Structure Point3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property

        Public Function GetVectorTo(ByVal pt As Point3d) As Vector3d
            Return New Vector3d(pt.X - X, pt.Y - Y, pt.Z - Z)
        End Function

        Public Function DistanceTo(ByVal pt As Point3d) As Double
            Return GetVectorTo(pt).Length
        End Function

        Public Function Add(ByVal v As Vector3d) As Point3d
            Return New Point3d(X + v.X, Y + v.Y, Z + v.Z)
        End Function

        Public Function TransformBy(ByVal m As Matrix3d) As Point3d
            Return m.Apply(Me)
        End Function

        Public Shared Operator +(ByVal p As Point3d, ByVal v As Vector3d) As Point3d
            Return p.Add(v)
        End Operator

        Public Shared Operator =(ByVal a As Point3d, ByVal b As Point3d) As Boolean
            Return a.X = b.X AndAlso a.Y = b.Y AndAlso a.Z = b.Z
        End Operator

        Public Shared Operator <>(ByVal a As Point3d, ByVal b As Point3d) As Boolean
            Return Not a = b
        End Operator

        Public Overrides Function ToString() As String
            Return "(" & X.ToString(CultureInfo.InvariantCulture) & "," & Y.ToString(CultureInfo.InvariantCulture) & "," & Z.ToString(CultureInfo.InvariantCulture) & ")"
        End Function
    End Structure

    Public Structure Vector3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Shared ReadOnly Property XAxis As Vector3d
            Get
                Return New Vector3d(1, 0, 0)
            End Get
        End Property

        Public Shared ReadOnly Property YAxis As Vector3d
            Get
                Return New Vector3d(0, 1, 0)
            End Get
        End Property

        Public Shared ReadOnly Property ZAxis As Vector3d
            Get
                Return New Vector3d(0, 0, 1)
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property

        Public Function GetNormal() As Vector3d
            Dim l As Double = Length
            If l = 0 Then Return Me
            Return New Vector3d(X / l, Y / l, Z / l)
        End Function

        Public Function CrossProduct(ByVal v As Vector3d) As Vector3d
            Return New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
        End Function

        Public Function DotProduct(ByVal v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function

        Public Function Negate() As Vector3d
            Return New Vector3d(-X, -Y, -Z)
        End Function

        Public Function TransformBy(ByVal m As Matrix3d) As Vector3d
            Return m.ApplyVector(Me)
        End Function

        ''' <summary>
        ''' Angle of this vector projected on the plane, measured counterclockwise about the plane's
        ''' normal from the plane's X axis (the arbitrary axis rule for the plane's normal).
        ''' </summary>
        Public Function AngleOnPlane(ByVal plane As Plane) As Double
            Dim xAx As Vector3d = Matrix3d.ArbitraryXAxis(plane.Normal)
            Dim yAx As Vector3d = plane.Normal.CrossProduct(xAx)
            Dim a As Double = Math.Atan2(DotProduct(yAx), DotProduct(xAx))
            If a < 0 Then a += 2 * Math.PI
            Return a
        End Function

        Public Shared Operator -(ByVal a As Vector3d, ByVal b As Vector3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Shared Operator *(ByVal a As Vector3d, ByVal s As Double) As Vector3d
            Return New Vector3d(a.X * s, a.Y * s, a.Z * s)
        End Operator

        Public Shared Operator /(ByVal a As Vector3d, ByVal s As Double) As Vector3d
            Return New Vector3d(a.X / s, a.Y / s, a.Z / s)
        End Operator

        Public Overrides Function ToString() As String
            Return "(" & X.ToString(CultureInfo.InvariantCulture) & "," & Y.ToString(CultureInfo.InvariantCulture) & "," & Z.ToString(CultureInfo.InvariantCulture) & ")"
        End Function
    End Structure

    Public Structure Scale3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

    End Structure

    ''' <summary>A 4x4 affine transformation, row-major, applied to column vectors.</summary>
    Public Structure Matrix3d
        Private _m(,) As Double

        Private ReadOnly Property M As Double(,)
            Get
                If _m Is Nothing Then _m = IdentityArray()
                Return _m
            End Get
        End Property

        Private Shared Function IdentityArray() As Double(,)
            Dim a(3, 3) As Double
            For i As Integer = 0 To 3
                a(i, i) = 1
            Next
            Return a
        End Function

        Public Shared ReadOnly Property Identity As Matrix3d
            Get
                Return New Matrix3d()
            End Get
        End Property

        Public Shared Function Displacement(ByVal v As Vector3d) As Matrix3d
            Dim a As Double(,) = IdentityArray()
            a(0, 3) = v.X : a(1, 3) = v.Y : a(2, 3) = v.Z
            Return FromArray(a)
        End Function

        ''' <summary>Non-uniform scaling about a point (used for block references).</summary>
        Friend Shared Function Scaling(ByVal s As Scale3d, ByVal center As Point3d) As Matrix3d
            Dim a As Double(,) = IdentityArray()
            a(0, 0) = s.X : a(1, 1) = s.Y : a(2, 2) = s.Z
            a(0, 3) = center.X * (1 - s.X) : a(1, 3) = center.Y * (1 - s.Y) : a(2, 3) = center.Z * (1 - s.Z)
            Return FromArray(a)
        End Function

        ''' <summary>Rotation by angle (radians, right-hand rule) about the axis through center.</summary>
        Public Shared Function Rotation(ByVal angle As Double, ByVal axis As Vector3d, ByVal center As Point3d) As Matrix3d
            Dim u As Vector3d = axis.GetNormal()
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle), t As Double = 1 - c
            Dim a As Double(,) = IdentityArray()
            a(0, 0) = t * u.X * u.X + c : a(0, 1) = t * u.X * u.Y - s * u.Z : a(0, 2) = t * u.X * u.Z + s * u.Y
            a(1, 0) = t * u.X * u.Y + s * u.Z : a(1, 1) = t * u.Y * u.Y + c : a(1, 2) = t * u.Y * u.Z - s * u.X
            a(2, 0) = t * u.X * u.Z - s * u.Y : a(2, 1) = t * u.Y * u.Z + s * u.X : a(2, 2) = t * u.Z * u.Z + c
            Dim r As Matrix3d = FromArray(a)
            Return Displacement(center.GetVectorTo(Point3d.Origin).Negate()) * r * Displacement(center.GetVectorTo(Point3d.Origin))
        End Function

        Private Shared Function FromArray(ByVal a As Double(,)) As Matrix3d
            Dim r As New Matrix3d()
            r._m = a
            Return r
        End Function

        ''' <summary>Uniform scale of the transformation (length of the transformed X axis).</summary>
        Friend ReadOnly Property ScaleFactor As Double
            Get
                Return ApplyVector(Vector3d.XAxis).Length
            End Get
        End Property

        Friend Function Apply(ByVal p As Point3d) As Point3d
            Dim a As Double(,) = M
            Return New Point3d(a(0, 0) * p.X + a(0, 1) * p.Y + a(0, 2) * p.Z + a(0, 3),
                               a(1, 0) * p.X + a(1, 1) * p.Y + a(1, 2) * p.Z + a(1, 3),
                               a(2, 0) * p.X + a(2, 1) * p.Y + a(2, 2) * p.Z + a(2, 3))
        End Function

        Friend Function ApplyVector(ByVal v As Vector3d) As Vector3d
            Dim a As Double(,) = M
            Return New Vector3d(a(0, 0) * v.X + a(0, 1) * v.Y + a(0, 2) * v.Z,
                                a(1, 0) * v.X + a(1, 1) * v.Y + a(1, 2) * v.Z,
                                a(2, 0) * v.X + a(2, 1) * v.Y + a(2, 2) * v.Z)
        End Function

        Public Shared Operator *(ByVal a As Matrix3d, ByVal b As Matrix3d) As Matrix3d
            Dim r(3, 3) As Double
            Dim x As Double(,) = a.M, y As Double(,) = b.M
            For i As Integer = 0 To 3
                For j As Integer = 0 To 3
                    Dim s As Double = 0
                    For k As Integer = 0 To 3
                        s += x(i, k) * y(k, j)
                    Next
                    r(i, j) = s
                Next
            Next
            Return FromArray(r)
        End Operator

        ''' <summary>X axis of the arbitrary axis algorithm for a normal (object coordinate system).</summary>
        Friend Shared Function ArbitraryXAxis(ByVal normal As Vector3d) As Vector3d
            Dim n As Vector3d = normal.GetNormal()
            Dim ax As Vector3d
            If Math.Abs(n.X) < 1.0 / 64 AndAlso Math.Abs(n.Y) < 1.0 / 64 Then
                ax = Vector3d.YAxis.CrossProduct(n)
            Else
                ax = Vector3d.ZAxis.CrossProduct(n)
            End If
            Return ax.GetNormal()
        End Function
    End Structure

    Public Class Point3dCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of Point3d)

        Public Sub New()
        End Sub

        Public Sub New(ByVal points As Point3d())
            _items.AddRange(points)
        End Sub

        Public Function Add(ByVal value As Point3d) As Integer
            _items.Add(value)
            Return _items.Count - 1
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As Point3d)
            _items.Insert(index, value)
        End Sub

        Public Sub Clear()
            _items.Clear()
        End Sub

        Public Function Contains(ByVal value As Point3d) As Boolean
            Return _items.Contains(value)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As Point3d
            Get
                Return _items(index)
            End Get
            Set(ByVal value As Point3d)
                _items(index) = value
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

    End Class

    Public Class Vector3dCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of Vector3d)

        Public Function Add(ByVal value As Vector3d) As Integer
            _items.Add(value)
            Return _items.Count - 1
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As Vector3d
            Get
                Return _items(index)
            End Get
            Set(ByVal value As Vector3d)
                _items(index) = value
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Structure CoordinateSystem3d
        Public ReadOnly Origin As Point3d
        Public ReadOnly Xaxis As Vector3d
        Public ReadOnly Yaxis As Vector3d

        Public Sub New(ByVal origin As Point3d, ByVal xAxis As Vector3d, ByVal yAxis As Vector3d)
            Me.Origin = origin
            Me.Xaxis = xAxis
            Me.Yaxis = yAxis
        End Sub

        Public ReadOnly Property Zaxis As Vector3d
            Get
                Return Xaxis.CrossProduct(Yaxis).GetNormal()
            End Get
        End Property
    End Structure

    Public Class Plane
        Public ReadOnly Property PointOnPlane As Point3d
        Public ReadOnly Property Normal As Vector3d

        Public Sub New(ByVal origin As Point3d, ByVal normal As Vector3d)
            PointOnPlane = origin
            Me.Normal = normal.GetNormal()
        End Sub
    End Class

    ''' <summary>
    ''' A circular arc through three points. Angles are measured about Normal from ReferenceVector;
    ''' the start angle is 0 and the end angle is the sweep.
    ''' </summary>
    Public Class CircularArc3d
        Implements IDisposable

        Public ReadOnly Property Center As Point3d
        Public ReadOnly Property Normal As Vector3d
        Public ReadOnly Property ReferenceVector As Vector3d
        Public ReadOnly Property Radius As Double
        Public ReadOnly Property StartAngle As Double
        Public ReadOnly Property EndAngle As Double

        Public Sub New(ByVal p1 As Point3d, ByVal p2 As Point3d, ByVal p3 As Point3d)
            Dim a As Vector3d = p1.GetVectorTo(p2), b As Vector3d = p1.GetVectorTo(p3)
            Dim n As Vector3d = a.CrossProduct(b)
            Dim nn As Double = n.DotProduct(n)
            If nn = 0 Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput)
            ' Circumcentre: p1 + ((|a|^2 b - |b|^2 a) x n) / (2 |n|^2)
            Dim t As Vector3d = (b * a.DotProduct(a) - a * b.DotProduct(b)).CrossProduct(n) / (2 * nn)
            Center = p1 + t
            Normal = n.GetNormal()
            Radius = t.Length
            ReferenceVector = Center.GetVectorTo(p1).GetNormal()
            StartAngle = 0
            Dim yAx As Vector3d = Normal.CrossProduct(ReferenceVector)
            Dim v3 As Vector3d = Center.GetVectorTo(p3)
            Dim e As Double = Math.Atan2(v3.DotProduct(yAx), v3.DotProduct(ReferenceVector))
            If e < 0 Then e += 2 * Math.PI
            EndAngle = e
        End Sub

        ''' <summary>
        ''' The body is empty, so disposing frees nothing in this stub, whereas AutoCAD's
        ''' CircularArc3d wraps a native geometry object that Dispose releases.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
