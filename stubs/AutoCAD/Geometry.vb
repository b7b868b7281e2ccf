' Stands in for the geometry part of AutoCAD's .NET API (acdbmgd: Autodesk.AutoCAD.Geometry).
' A plain stand-in: points, vectors and straight segments in plain Double arithmetic, only what MelleRia calls.
Namespace Autodesk.AutoCAD.Geometry

    Public Structure Tolerance
        Public ReadOnly Property EqualVector As Double
        Public ReadOnly Property EqualPoint As Double

        Public Sub New(equalVector As Double, equalPoint As Double)
            Me.EqualVector = equalVector
            Me.EqualPoint = equalPoint
        End Sub

        ' AutoCAD's default: 1e-10 for both.
        Public Shared ReadOnly Property [Global] As New Tolerance(0.0000000001, 0.0000000001)
    End Structure

    Public Structure Point2d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public Function GetDistanceTo(point As Point2d) As Double
            Return (point - Me).Length
        End Function

        Public Shared Operator -(a As Point2d, b As Point2d) As Vector2d
            Return New Vector2d(a.X - b.X, a.Y - b.Y)
        End Operator
    End Structure

    Public Structure Vector2d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y)
            End Get
        End Property

        ' Anticlockwise from +X, 0 to 2π.
        Public ReadOnly Property Angle As Double
            Get
                Dim a = Math.Atan2(Y, X)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property

        Public Function GetNormal() As Vector2d
            Dim l = Length
            Return If(l = 0, Me, New Vector2d(X / l, Y / l))
        End Function

        Public Function DotProduct(v As Vector2d) As Double
            Return X * v.X + Y * v.Y
        End Function
    End Structure

    Public Structure Point3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Shared ReadOnly Property Origin As Point3d

        Public Function DistanceTo(point As Point3d) As Double
            Return (point - Me).Length
        End Function

        Public Function GetVectorTo(point As Point3d) As Vector3d
            Return point - Me
        End Function

        Public Function IsEqualTo(point As Point3d) As Boolean
            Return IsEqualTo(point, Tolerance.Global)
        End Function

        Public Function IsEqualTo(point As Point3d, tolerance As Tolerance) As Boolean
            Return DistanceTo(point) <= tolerance.EqualPoint
        End Function

        ' Every Matrix3d here is the identity.
        Public Function TransformBy(transform As Matrix3d) As Point3d
            Return Me
        End Function

        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Shared Operator +(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X + v.X, p.Y + v.Y, p.Z + v.Z)
        End Operator

        Public Shared Operator -(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X - v.X, p.Y - v.Y, p.Z - v.Z)
        End Operator
    End Structure

    Public Structure Vector3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public ReadOnly Property LengthSqrd As Double
            Get
                Return X * X + Y * Y + Z * Z
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(LengthSqrd)
            End Get
        End Property

        Public Function GetNormal() As Vector3d
            Dim l = Length
            Return If(l = 0, Me, Me * (1 / l))
        End Function

        Public Function DotProduct(v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function

        ' Parallel (either way round) when the sine of the angle between is within tolerance.EqualVector.
        Public Function IsParallelTo(v As Vector3d, tolerance As Tolerance) As Boolean
            Dim lengths = Length * v.Length
            If lengths = 0 Then Return False
            Dim cross As New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
            Return cross.Length / lengths <= tolerance.EqualVector
        End Function

        Public Shared Operator *(v As Vector3d, factor As Double) As Vector3d
            Return New Vector3d(v.X * factor, v.Y * factor, v.Z * factor)
        End Operator

        Public Shared Operator -(v As Vector3d) As Vector3d
            Return New Vector3d(-v.X, -v.Y, -v.Z)
        End Operator
    End Structure

    ' Only the identity exists here: the UCS is always the world system.
    Public Structure Matrix3d
        Public Shared ReadOnly Property Identity As Matrix3d

        Public Function Inverse() As Matrix3d
            ' Returns the matrix unchanged, which is right only for the identity; AutoCAD's
            ' Inverse computes the inverse of any matrix.
            Return Me
        End Function
    End Structure

    Public Structure Scale3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure

    Public Class PointOnCurve2d
        Public ReadOnly Property Point As Point2d

        Friend Sub New(point As Point2d)
            Me.Point = point
        End Sub
    End Class

    Public Class LineSegment2d
        Private ReadOnly start, [end] As Point2d

        Public Sub New(point1 As Point2d, point2 As Point2d)
            start = point1
            [end] = point2
        End Sub

        Public Function GetClosestPointTo(point As Point2d, tolerance As Tolerance) As PointOnCurve2d
            Dim p = Segments.Nearest(New Point3d(start.X, start.Y, 0), New Point3d([end].X, [end].Y, 0), New Point3d(point.X, point.Y, 0))
            Return New PointOnCurve2d(New Point2d(p.X, p.Y))
        End Function
    End Class

    Public Class LineSegment3d
        Private ReadOnly start, [end] As Point3d

        Public Sub New(point1 As Point3d, point2 As Point3d)
            start = point1
            [end] = point2
        End Sub

        ' The crossing point, or Nothing when the segments don't meet (parallel ones never do here).
        Public Function IntersectWith(line As LineSegment3d) As Point3d()
            Dim hit As Point3d
            If Segments.Meet(start, [end], False, line.start, line.end, False, hit) Then Return {hit}
            Return Nothing
        End Function
    End Class

    Public Class Point3dCollection
        Inherits ObjectModel.Collection(Of Point3d)
    End Class

    Public Class DoubleCollection
        Inherits ObjectModel.Collection(Of Double)
    End Class

    ' Straight-segment arithmetic shared with the curves in DatabaseServices.
    Friend Module Segments
        ' Points closer than this (drawing units) are one point; it sits well above the rounding of
        ' survey-size coordinates and well below anything drawn.
        Friend Const Tol As Double = 0.000001

        ' The point of segment p0-p1 nearest to pt.
        Friend Function Nearest(p0 As Point3d, p1 As Point3d, pt As Point3d) As Point3d
            Return p0 + (p1 - p0) * Fraction(p0, p1, pt)
        End Function

        ' How far along p0-p1 (0 to 1) the point nearest to pt lies.
        Friend Function Fraction(p0 As Point3d, p1 As Point3d, pt As Point3d) As Double
            Dim u = p1 - p0
            If u.LengthSqrd = 0 Then Return 0
            Return Math.Max(0, Math.Min(1, (pt - p0).DotProduct(u) / u.LengthSqrd))
        End Function

        ' Whether segment a0-a1 meets segment b0-b1 in space; hit is the point on a. A ray (aRay/bRay)
        ' runs on past its second point without end. Parallel segments are taken not to meet.
        Friend Function Meet(a0 As Point3d, a1 As Point3d, aRay As Boolean, b0 As Point3d, b1 As Point3d, bRay As Boolean, ByRef hit As Point3d) As Boolean
            Dim u = a1 - a0, v = b1 - b0, w = a0 - b0
            Dim uu = u.LengthSqrd, uv = u.DotProduct(v), vv = v.LengthSqrd
            Dim den = uu * vv - uv * uv
            If uu = 0 OrElse vv = 0 OrElse den <= 0.000000000001 * uu * vv Then Return False
            Dim s = (uv * v.DotProduct(w) - vv * u.DotProduct(w)) / den
            Dim t = (uu * v.DotProduct(w) - uv * u.DotProduct(w)) / den
            Dim es = Tol / Math.Sqrt(uu), et = Tol / Math.Sqrt(vv)
            If s < -es OrElse t < -et OrElse (Not aRay AndAlso s > 1 + es) OrElse (Not bRay AndAlso t > 1 + et) Then Return False
            s = Math.Max(0, If(aRay, s, Math.Min(1, s)))
            t = Math.Max(0, If(bRay, t, Math.Min(1, t)))
            hit = a0 + u * s
            Return hit.DistanceTo(b0 + v * t) <= Tol
        End Function
    End Module

End Namespace
