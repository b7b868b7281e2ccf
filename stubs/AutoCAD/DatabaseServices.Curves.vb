' Stands in for the curves of AutoCAD's .NET API (acdbmgd: Autodesk.AutoCAD.DatabaseServices): Curve, Polyline,
' Polyline2d, Polyline3d and its vertices, Line, Ray.
' A plain stand-in. Every curve is worked on as the chain of straight segments between its vertices: a bulge is
' kept with its vertex (and passed on by offsets and splits) but its segment is measured, projected and
' intersected as the straight chord. Parameters run as AutoCAD's for polylines: vertex index + fraction of the
' segment (a Line's parameter therefore runs 0 to 1 here, where AutoCAD's runs 0 to its length).
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum Poly2dType
        SimplePoly = 0
    End Enum

    Public Enum Poly3dType
        SimplePoly = 0
    End Enum

    Public MustInherit Class Curve
        Inherits Entity

        ' The vertices in order; a closed curve repeats its first vertex at the end.
        Friend MustOverride Function Path() As Point3d()

        ' A ray's one segment runs on past its second point.
        Friend Overridable ReadOnly Property IsRay As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overridable Property StartPoint As Point3d
            Get
                Return Path().First()
            End Get
            Set(value As Point3d)
                Throw Failure("eNotApplicable")
            End Set
        End Property

        Public Overridable Property EndPoint As Point3d
            Get
                Return Path().Last()
            End Get
            Set(value As Point3d)
                Throw Failure("eNotApplicable")
            End Set
        End Property

        Public ReadOnly Property Length As Double
            Get
                Return DistanceAt(EndParam)
            End Get
        End Property

        Private ReadOnly Property EndParam As Double
            Get
                Return Path().Length - 1
            End Get
        End Property

        ' The segment a parameter lies on: at a vertex the one starting there, at the end the last one.
        Private Shared Function SegmentAt(param As Double, p As Point3d()) As Integer
            Return Math.Max(0, Math.Min(CInt(Math.Floor(param)), p.Length - 2))
        End Function

        ' The point of the curve at a parameter from 0 to EndParam.
        Friend Function PointAt(param As Double) As Point3d
            Dim p = Path(), i = SegmentAt(param, p)
            Return p(i) + (p(i + 1) - p(i)) * (param - i)
        End Function

        Private Function DistanceAt(param As Double) As Double
            Dim p = Path(), distance = 0.0
            For i = 0 To p.Length - 2
                distance += p(i).DistanceTo(p(i + 1)) * Math.Max(0, Math.Min(1, param - i))
            Next
            Return distance
        End Function

        ' AutoCAD refuses parameters and distances off the curve.
        Private Shared Sub CheckRange(value As Double, last As Double)
            If value < -Segments.Tol OrElse value > last + Segments.Tol Then Throw Failure("eInvalidInput")
        End Sub

        Public Function GetClosestPointTo(givenPoint As Point3d, extend As Boolean) As Point3d
            Return PointAt(ClosestParameter(givenPoint))
        End Function

        ' Parameter of the curve's point nearest to pt (the first, if several are as near).
        Private Function ClosestParameter(pt As Point3d) As Double
            Dim p = Path(), best = Double.MaxValue, param = 0.0
            For i = 0 To p.Length - 2
                Dim f = Segments.Fraction(p(i), p(i + 1), pt)
                Dim distance = pt.DistanceTo(p(i) + (p(i + 1) - p(i)) * f)
                If distance < best Then
                    best = distance
                    param = i + f
                End If
            Next
            Return param
        End Function

        ' The point must lie on the curve.
        Public Function GetParameterAtPoint(point As Point3d) As Double
            Dim param = ClosestParameter(point)
            If PointAt(param).DistanceTo(point) > Segments.Tol Then Throw Failure("eInvalidInput")
            Return param
        End Function

        Public Function GetDistanceAtParameter(value As Double) As Double
            CheckRange(value, EndParam)
            Return DistanceAt(value)
        End Function

        Public Function GetParameterAtDistance(dist As Double) As Double
            CheckRange(dist, Length)
            Dim p = Path(), travelled = 0.0
            For i = 0 To p.Length - 2
                Dim segment = p(i).DistanceTo(p(i + 1))
                If travelled + segment >= dist AndAlso segment > 0 Then Return i + Math.Max(0, dist - travelled) / segment
                travelled += segment
            Next
            Return EndParam
        End Function

        Public Function GetDistAtPoint(point As Point3d) As Double
            Return DistanceAt(GetParameterAtPoint(point))
        End Function

        Public Function GetPointAtDist(value As Double) As Point3d
            Return PointAt(GetParameterAtDistance(value))
        End Function

        ' Along the segment the parameter lies on and as long as it, a whole segment being one unit of parameter.
        Public Function GetFirstDerivative(value As Double) As Vector3d
            Dim p = Path(), i = SegmentAt(value, p)
            Return p(i + 1) - p(i)
        End Function

        Public Function GetFirstDerivative(point As Point3d) As Vector3d
            Return GetFirstDerivative(GetParameterAtPoint(point))
        End Function

        ' Every point where a segment of this curve meets one of the other curve, in order along this one.
        Public Overrides Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
            Dim other = TryCast(entityPointer, Curve)
            If other Is Nothing Then Return
            Dim a = Path(), b = other.Path()
            For i = 0 To a.Length - 2
                For j = 0 To b.Length - 2
                    Dim hit As Point3d
                    If Segments.Meet(a(i), a(i + 1), IsRay, b(j), b(j + 1), other.IsRay, hit) AndAlso
                            Not points.Any(Function(q) q.DistanceTo(hit) <= Segments.Tol) Then points.Add(hit)
                Next
            Next
        End Sub
    End Class

    ' The lightweight polyline, in the XY plane at Elevation.
    Public Class Polyline
        Inherits Curve

        Private Structure Vertex
            Public Point As Point2d
            Public Bulge, StartWidth, EndWidth As Double

            Public Sub New(point As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
                Me.Point = point
                Me.Bulge = bulge
                Me.StartWidth = startWidth
                Me.EndWidth = endWidth
            End Sub
        End Structure

        Private vertices As New List(Of Vertex)

        Public Property Closed As Boolean
        Public Property Elevation As Double
        ' Kept as given; the geometry here is always in the XY plane.
        Public Property Normal As New Vector3d(0, 0, 1)
        Public Property Plinegen As Boolean

        Public Property ConstantWidth As Double
            Get
                Return If(vertices.Count = 0, 0, vertices(0).StartWidth)
            End Get
            Set(value As Double)
                vertices = vertices.Select(Function(v) New Vertex(v.Point, v.Bulge, value, value)).ToList()
            End Set
        End Property

        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return vertices.Count
            End Get
        End Property

        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            vertices.Insert(index, New Vertex(pt, bulge, startWidth, endWidth))
        End Sub

        Public Sub RemoveVertexAt(index As Integer)
            vertices.RemoveAt(index)
        End Sub

        Public Function GetPoint2dAt(index As Integer) As Point2d
            Return vertices(index).Point
        End Function

        Public Function GetPoint3dAt(index As Integer) As Point3d
            Return New Point3d(vertices(index).Point.X, vertices(index).Point.Y, Elevation)
        End Function

        Public Function GetBulgeAt(index As Integer) As Double
            Return vertices(index).Bulge
        End Function

        Friend Overrides Function Path() As Point3d()
            Dim points = Enumerable.Range(0, vertices.Count).Select(Function(i) GetPoint3dAt(i)).ToList()
            If Closed AndAlso points.Count > 1 Then points.Add(points(0))
            Return points.ToArray()
        End Function

        Friend Overrides Sub CopyParts()
            vertices = New List(Of Vertex)(vertices)
        End Sub

        ' One polyline, offset square to each segment. Positive distances go to the right of the direction of
        ' travel, negative ones to the left: AutoCAD's sign, which Module_PolyDimFull_Drag.vb relies on (it
        ' offsets by -1 for a cursor on the left). Neighbouring segments meet where their offset lines cross
        ' (mitre); nothing is trimmed. Bulges are kept, as a concentric arc keeps its bulge.
        Public Function GetOffsetCurves(offsetDist As Double) As DBObjectCollection
            Dim result As New DBObjectCollection()
            Dim n = vertices.Count
            If n < 2 Then Return result
            Dim segmentCount = If(Closed, n, n - 1)
            ' Unit normal to the right of each segment; zero for a segment of no length.
            Dim normals = Enumerable.Range(0, segmentCount).Select(
                Function(i)
                    Dim d = vertices((i + 1) Mod n).Point - vertices(i).Point
                    Return If(d.Length = 0, d, New Vector2d(d.Y, -d.X).GetNormal())
                End Function).ToArray()
            Dim copy = CType(Clone(), Polyline)
            For i = 0 To n - 1
                Dim before = If(i > 0, normals(i - 1), If(Closed, normals(segmentCount - 1), New Vector2d()))
                Dim after = If(i < segmentCount, normals(i), New Vector2d())
                ' The shift (before + after) * scale lands on both offset lines. Where the polyline turns
                ' straight back on itself only the segment after counts.
                Dim cosine = 1 + before.DotProduct(after)
                If cosine < 0.000000001 Then
                    before = New Vector2d()
                    cosine = 1
                End If
                Dim scale = offsetDist / cosine
                Dim v = vertices(i)
                copy.vertices(i) = New Vertex(New Point2d(v.Point.X + (before.X + after.X) * scale, v.Point.Y + (before.Y + after.Y) * scale), v.Bulge, v.StartWidth, v.EndWidth)
            Next
            result.Add(copy)
            Return result
        End Function

        ' The polyline cut at the given points (on it), as polylines in order along it. A closed one gives as
        ' many pieces as cuts, the last running on through the start.
        Public Function GetSplitCurves(points As Point3dCollection) As DBObjectCollection
            Dim last = Path().Length - 1
            ' The end of a closed polyline is its start; an open one is not cut at its ends.
            Dim params = points.Select(Function(p) GetParameterAtPoint(p)).Select(Function(t) If(Closed AndAlso t >= last - Segments.Tol, 0, t))
            Dim cuts As New List(Of Double)
            For Each param In params.OrderBy(Function(t) t)
                If (Closed OrElse (param > Segments.Tol AndAlso param < last - Segments.Tol)) AndAlso
                        Not cuts.Any(Function(c) Math.Abs(c - param) <= Segments.Tol) Then cuts.Add(param)
            Next
            Dim result As New DBObjectCollection()
            If Closed AndAlso cuts.Count > 0 Then
                For k = 0 To cuts.Count - 1
                    result.Add(Piece(cuts(k), If(k < cuts.Count - 1, cuts(k + 1), cuts(0) + last)))
                Next
            Else
                Dim bounds = {0.0}.Concat(cuts).Concat({CDbl(last)}).ToList()
                For k = 0 To bounds.Count - 2
                    result.Add(Piece(bounds(k), bounds(k + 1)))
                Next
            End If
            Return result
        End Function

        ' The part from parameter t0 to t1 (past the end of a closed polyline t1 runs on from its start). A
        ' segment cut short keeps the share of its bulge's angle.
        Private Function Piece(t0 As Double, t1 As Double) As Polyline
            Dim last = Path().Length - 1
            Dim part = CType(Clone(), Polyline)
            part.Closed = False
            part.vertices.Clear()
            Dim t = t0
            Do While t < t1 - Segments.Tol
                Dim k = CInt(Math.Floor(t + Segments.Tol))
                Dim stopAt = Math.Min(k + 1, t1)
                Dim v = vertices(k Mod vertices.Count)
                part.vertices.Add(New Vertex(Point2dAt(t, last), Math.Tan(Math.Atan(v.Bulge) * (stopAt - t)), v.StartWidth, v.EndWidth))
                t = stopAt
            Loop
            part.vertices.Add(New Vertex(Point2dAt(t1, last), 0, 0, 0))
            Return part
        End Function

        Private Function Point2dAt(param As Double, last As Double) As Point2d
            Dim p = PointAt(If(param > last, param - last, param))
            Return New Point2d(p.X, p.Y)
        End Function
    End Class

    ' The old-style 2D polyline, kept as its vertices at the elevation.
    Public Class Polyline2d
        Inherits Curve

        Private vertices As List(Of Point3d)

        Public Property Closed As Boolean

        Public Sub New(type As Poly2dType, vertices As Point3dCollection, elevation As Double, closed As Boolean, startWidth As Double, endWidth As Double, bulges As DoubleCollection)
            Me.vertices = vertices.Select(Function(p) New Point3d(p.X, p.Y, elevation)).ToList()
            Me.Closed = closed
        End Sub

        Friend Overrides Function Path() As Point3d()
            Return If(Closed AndAlso vertices.Count > 1, vertices.Concat({vertices(0)}), vertices).ToArray()
        End Function

        Friend Overrides Sub CopyParts()
            vertices = New List(Of Point3d)(vertices)
        End Sub
    End Class

    ' The 3D polyline: its vertices are objects of their own, with real Z. Enumerating it gives their ids.
    Public Class Polyline3d
        Inherits Curve
        Implements IEnumerable(Of ObjectId)

        Private vertices As List(Of PolylineVertex3d)

        Public Property Closed As Boolean

        Public Sub New(type As Poly3dType, vertices As Point3dCollection, closed As Boolean)
            Me.vertices = vertices.Select(Function(p) New PolylineVertex3d(p)).ToList()
            Me.Closed = closed
        End Sub

        Friend Overrides Function Path() As Point3d()
            Dim points = vertices.Select(Function(v) v.Position).ToList()
            If Closed AndAlso points.Count > 1 Then points.Add(points(0))
            Return points.ToArray()
        End Function

        Friend Overrides Function OwnedObjects() As IEnumerable(Of DBObject)
            Return vertices
        End Function

        Friend Overrides Sub CopyParts()
            vertices = vertices.Select(Function(v) New PolylineVertex3d(v.Position)).ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return vertices.Select(Function(v) v.ObjectId).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public MustInherit Class Vertex3d
        Inherits Entity

        Public Property Position As Point3d
    End Class

    Public Class PolylineVertex3d
        Inherits Vertex3d

        Public Sub New(position As Point3d)
            Me.Position = position
        End Sub
    End Class

    Public Class Line
        Inherits Curve

        Private startAt, endAt As Point3d

        Public Sub New()
        End Sub

        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            startAt = pointer1
            endAt = pointer2
        End Sub

        Public Overrides Property StartPoint As Point3d
            Get
                Return startAt
            End Get
            Set(value As Point3d)
                startAt = value
            End Set
        End Property

        Public Overrides Property EndPoint As Point3d
            Get
                Return endAt
            End Get
            Set(value As Point3d)
                endAt = value
            End Set
        End Property

        Friend Overrides Function Path() As Point3d()
            Return {startAt, endAt}
        End Function
    End Class

    ' A half-line from BasePoint along UnitDir.
    Public Class Ray
        Inherits Curve

        Public Property BasePoint As Point3d
        Public Property UnitDir As Vector3d

        Friend Overrides Function Path() As Point3d()
            Return {BasePoint, BasePoint + UnitDir}
        End Function

        Friend Overrides ReadOnly Property IsRay As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

End Namespace
