' Lets the user pick a point while a live preview snaps it to a slope-top curve, drops a
' perpendicular from there onto a main alignment polyline, and casts a line the opposite way to
' meet a slope-back curve, then writes the same construction into model space. Sampler passes the
' cursor point to WorldDraw. WorldDraw looks up the curves by key in the dictionary given to the
' constructor and stores every derived point, the vertex flag, the length and the rise in fields.
' AddEntitiesToDatabase and AddVertexToSlopeTop read those fields, so they belong after the drag.
' In every method a point equal to the origin means "not found".
Option Strict On

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' Each cursor move runs Sampler and then, unless it reports NoChange, WorldDraw; all geometry is
''' recomputed there from the latest point.
''' </summary>
Public Class PerpendicularDrawJig
    Inherits DrawJig

    ''' <summary>
    ''' Last cursor point accepted by Sampler; WorldDraw projects it onto the slope-top curve.
    ''' </summary>
    Private _currentPoint As Point3d
    ''' <summary>
    ''' The keys read are SlopeBack, SlopeTop, AlignmentMain and their _3D counterparts; an absent
    ''' key just skips the parts that need that curve.
    ''' </summary>
    Private _polyIds As Dictionary(Of String, ObjectId)
    ''' <summary>
    ''' Plan points: the slope-top foot of the cursor, the perpendicular foot on the alignment and
    ''' the hit on the slope back. The origin stands for "not found", so a real point at the origin
    ''' is treated as missing.
    ''' </summary>
    Dim Point_SlopeTop As Point3d
    Dim Point_AlignmentMain As Point3d
    Dim Point_SlopeBack As Point3d
    ''' <summary>
    ''' Points where an upward vertical line from each plan point meets the matching _3D curve; they
    ''' keep their last hit when a later cast misses.
    ''' </summary>
    Dim Point_SlopeTop_3D As Point3d
    Dim Point_AlignmentMain_3D As Point3d
    Dim Point_SlopeBack_3D As Point3d
    ''' <summary>
    ''' True when the alignment foot was clamped to a polyline vertex rather than landing inside a
    ''' segment; it turns preview and saved lines red and suppresses labels and points.
    ''' </summary>
    Dim IsAtVertex As Boolean
    ''' <summary>
    ''' Curves opened in the current WorldDraw transaction; they are only used inside that same
    ''' call.
    ''' </summary>
    Dim Poly_SlopeBack As Curve
    Dim Poly_SlopeTop As Curve
    Dim Poly_AlignmentMain As Curve
    Dim Poly_SlopeBack_3D As Curve
    Dim Poly_SlopeTop_3D As Curve
    Dim Poly_AlignmentMain_3D As Curve

    ''' <summary>
    ''' Plan distance from the slope-top point to the slope-back hit, used as the run in the fall
    ''' percentage.
    ''' </summary>
    Dim line_to_SlopeBack_Len As Double
    Dim slope_Height As Double

    ''' <summary>
    ''' All points start at the origin, so nothing is drawn or saved for a curve until WorldDraw has
    ''' found a point on it.
    ''' </summary>
    Public Sub New(polyIds As Dictionary(Of String, ObjectId))
        _polyIds = polyIds
        _currentPoint = Point3d.Origin
        IsAtVertex = False
        Point_SlopeTop = Point3d.Origin
        Point_AlignmentMain = Point3d.Origin
        Point_SlopeBack = Point3d.Origin
        Point_SlopeTop_3D = Point3d.Origin
        Point_AlignmentMain_3D = Point3d.Origin
        Point_SlopeBack_3D = Point3d.Origin
    End Sub

    ''' <summary>
    ''' UseBasePoint is off, so the jig draws no rubber band of its own; WorldDraw draws the line
    ''' from the cursor to the slope top instead.
    ''' </summary>
    Protected Overrides Function Sampler(prompts As JigPrompts) As SamplerStatus
        Dim prOpts As New JigPromptPointOptions("" & vbLf & "Pick point:")
        prOpts.UseBasePoint = False
        Dim prResult As PromptPointResult = prompts.AcquirePoint(prOpts)
        If prResult.Status = PromptStatus.OK Then
            ' An unchanged point returns NoChange, which spares WorldDraw from recomputing all the
            ' intersections for the same input.
            If _currentPoint.IsEqualTo(prResult.Value) Then
                Return SamplerStatus.NoChange
            End If
            _currentPoint = prResult.Value
            Return SamplerStatus.OK
        End If

        ' Any status other than OK, such as Esc, ends the drag as cancelled.
        Return SamplerStatus.Cancel
    End Function

    ''' <summary>
    ''' Splits the SlopeTop polyline at Point_SlopeTop by inserting a vertex into the segment whose
    ''' perpendicular foot is closest. It reads the polyIds argument, not the field, and needs a
    ''' write-capable transaction.
    ''' </summary>
    Sub AddVertexToSlopeTop(ByVal db As Database, ByVal tr As Transaction, ByVal polyIds As Dictionary(Of String, ObjectId))

        ' The origin means no slope-top point was found, so there is nothing to insert.
        If Point_SlopeTop.IsEqualTo(Point3d.Origin) Then
            Return
        End If

        ' No vertex is added when the alignment foot sits at a vertex.
        If IsAtVertex Then
            Return
        End If

        Try
            If polyIds.ContainsKey("SlopeTop") Then
                Dim slopeTopPoly As Polyline = CType(tr.GetObject(polyIds("SlopeTop"), OpenMode.ForWrite), Polyline)
                Dim insertIndex As Integer = -1
                Dim minDistance As Double = Double.MaxValue

                For i As Integer = 0 To slopeTopPoly.NumberOfVertices - 1
                    Dim nextIndex As Integer

                    ' The last vertex only starts a segment when the polyline is closed; its
                    ' segment then wraps to index 0, and inserting at 0 places the new vertex
                    ' between the last vertex and the first.
                    If i = slopeTopPoly.NumberOfVertices - 1 Then
                        If slopeTopPoly.Closed Then
                            nextIndex = 0
                        Else
                            Continue For
                        End If
                    Else
                        nextIndex = i + 1
                    End If

                    Dim p1 As Point3d = slopeTopPoly.GetPoint3dAt(i)
                    Dim p2 As Point3d = slopeTopPoly.GetPoint3dAt(nextIndex)
                    Dim segmentVector As Vector3d = p2 - p1
                    Dim pointVector As Vector3d = Point_SlopeTop - p1
                    ' Example: with vertices (0,0) and (10,0) and Point_SlopeTop at (4,3), t =
                    ' 40/100 = 0.4, the foot is (4,0) at distance 3, and insertIndex becomes 1. A
                    ' zero-length segment divides by zero, giving NaN or infinity, which fails the
                    ' test below and is skipped.
                    Dim t As Double = pointVector.DotProduct(segmentVector) / segmentVector.LengthSqrd

                    ' Only feet strictly inside a segment count; a point beyond every segment end
                    ' leaves insertIndex at -1 and adds nothing.
                    If t > 0 AndAlso t < 1 Then
                        Dim projectedPoint As Point3d = p1 + segmentVector * t
                        Dim distance As Double = Point_SlopeTop.DistanceTo(projectedPoint)

                        ' The strict comparison keeps the earlier segment on a tie.
                        If distance < minDistance Then
                            minDistance = distance
                            insertIndex = nextIndex
                        End If
                    End If
                Next

                If insertIndex >= 0 Then
                    ' Only X and Y are used; the vertex gets zero bulge and widths.
                    slopeTopPoly.AddVertexAt(insertIndex, New Point2d(Point_SlopeTop.X, Point_SlopeTop.Y), 0, 0, 0)
                End If
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Only AutoCAD runtime errors are caught; they are reported on the command line and
            ' the polyline is left as it was.
            Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim ed As Editor = doc.Editor
            ed.WriteMessage(vbLf & "Error adding vertex: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the final construction to model space from the fields WorldDraw left behind, tagging
    ''' each entity with the CriticalSlope name, a role string and a shared handle. Needs a
    ''' write-capable transaction that the caller commits.
    ''' </summary>
    Public Sub AddEntitiesToDatabase(db As Database, tr As Transaction)

        Dim bt As BlockTable = CType(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
        Dim btr As BlockTableRecord = CType(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
        Dim layName As String = "Earthworks - Critical Slopes - Lines 1"
        ' AddLay is called with the layer name and a color number for each of the three layers
        ' used below: 2, 52 and 3.
        Call AddLay(layName, 2)
        Dim layName1 As String = "Earthworks - Critical Slopes - Lines 2"
        Call AddLay(layName1, 52)
        Dim layName2 As String = "Earthworks - Critical Slopes - Text"
        Call AddLay(layName2, 3)

        Dim handle As String = ""

        ' Create the line to the slope back
        If Not Point_SlopeBack.IsEqualTo(Point3d.Origin) Then
            Dim line1 As New Line(Point_SlopeTop, Point_SlopeBack)
            ' Colors follow the preview: red at a vertex, otherwise 4 for the back line and 3 for
            ' the alignment line.
            If IsAtVertex Then
                line1.ColorIndex = 1
            Else
                line1.ColorIndex = 4
            End If
            line1.Layer = layName
            btr.AppendEntity(line1)
            tr.AddNewlyCreatedDBObject(line1, True)
            ' The handle of this first line is stored on every entity created below, which ties
            ' the group together. When no slope-back line is made, they all get the initial value
            ' of handle.
            handle = line1.Handle.ToString
            Call AddX_2No_RecordToObject(line1, "CriticalSlope", "Line2D1", handle, tr)
        End If

        ' Create the line to the main alignment
        If Not Point_SlopeTop.IsEqualTo(Point3d.Origin) AndAlso
               Not Point_AlignmentMain.IsEqualTo(Point3d.Origin) Then
            Dim line2 As New Line(Point_SlopeTop, Point_AlignmentMain)
            If IsAtVertex Then
                line2.ColorIndex = 1
            Else
                line2.ColorIndex = 3
            End If
            line2.Layer = layName1
            btr.AppendEntity(line2)
            tr.AddNewlyCreatedDBObject(line2, True)
            Call AddX_2No_RecordToObject(line2, "CriticalSlope", "Line2D2", handle, tr)
        End If

        If Not Point_SlopeBack.IsEqualTo(Point3d.Origin) Then
            ' The three labels mirror the preview and are saved only when the slope back was hit
            ' and the foot is not at a vertex.
            If Not IsAtVertex Then
                Dim txt1 As New MText ' Create new MText
                txt1.Contents = "Rise:  " + slope_Height.ToString("F2") ' Set text content
                txt1.TextHeight = 1 ' Set text height
                txt1.ColorIndex = 3
                txt1.Attachment = AttachmentPoint.BottomLeft
                txt1.Location = Point_SlopeTop ' Set text position 
                txt1.Layer = layName2
                btr.AppendEntity(txt1) ' Add MText to block table record
                tr.AddNewlyCreatedDBObject(txt1, True)
                Call AddX_2No_RecordToObject(txt1, "CriticalSlope", "Text1", handle, tr)
                Dim txt2 As New MText ' Create new MText
                txt2.Contents = "Length:  " + line_to_SlopeBack_Len.ToString("F2") ' Set text content
                txt2.TextHeight = 1 ' Set text height
                txt2.ColorIndex = 4
                txt2.Attachment = AttachmentPoint.BottomLeft
                ' Uses the same PlrPt offsets as WorldDraw, so the saved Length and Fall labels
                ' sit where the preview showed them.
                txt2.Location = CType(PlrPt(Point_SlopeTop, 270, 1.5), Point3d) ' Set text position
                txt2.Layer = layName2
                btr.AppendEntity(txt2) ' Add MText to block table record
                tr.AddNewlyCreatedDBObject(txt2, True)
                Call AddX_2No_RecordToObject(txt2, "CriticalSlope", "Text2", handle, tr)
                ' Example: rise 2.00 over length 5.00 gives fall 40, and FallVal(40) falls in the
                ' up-to-40 band and returns 3.45, so the text reads "Fall:  40%  (3.45)".
                Dim fall As Double = (slope_Height / line_to_SlopeBack_Len) * 100
                Dim txt3 As New MText ' Create new MText
                txt3.Contents = "Fall:  " + fall.ToString("F0") + "%  (" + FallVal(fall).ToString + ")" ' Set text content
                txt3.TextHeight = 1 ' Set text height
                txt3.ColorIndex = 6
                txt3.Attachment = AttachmentPoint.BottomLeft
                txt3.Location = CType(PlrPt(Point_SlopeTop, 270, 2.5), Point3d) ' Set text position 
                txt3.Layer = layName2
                btr.AppendEntity(txt3) ' Add MText to block table record
                tr.AddNewlyCreatedDBObject(txt3, True)
                Call AddX_2No_RecordToObject(txt3, "CriticalSlope", "Text3", handle, tr)
            End If
        End If

        ' Vertical connectors (color 8) from each plan point to its 3D point; each needs both
        ' points to be set.
        If Not Point_SlopeBack.IsEqualTo(Point3d.Origin) AndAlso Not Point_SlopeBack_3D.IsEqualTo(Point3d.Origin) Then
            Dim line3 As New Line(Point_SlopeBack, Point_SlopeBack_3D)
            line3.ColorIndex = 8
            line3.Layer = layName
            btr.AppendEntity(line3)
            tr.AddNewlyCreatedDBObject(line3, True)
            Call AddX_2No_RecordToObject(line3, "CriticalSlope", "Line3D1", handle, tr)
        End If

        If Not Point_SlopeTop.IsEqualTo(Point3d.Origin) AndAlso Not Point_SlopeTop_3D.IsEqualTo(Point3d.Origin) Then
            Dim line4 As New Line(Point_SlopeTop, Point_SlopeTop_3D)
            line4.ColorIndex = 8
            line4.Layer = layName
            btr.AppendEntity(line4)
            tr.AddNewlyCreatedDBObject(line4, True)
            Call AddX_2No_RecordToObject(line4, "CriticalSlope", "Line3D2", handle, tr)
        End If

        If Not Point_AlignmentMain.IsEqualTo(Point3d.Origin) AndAlso Not Point_AlignmentMain_3D.IsEqualTo(Point3d.Origin) Then
            Dim line5 As New Line(Point_AlignmentMain, Point_AlignmentMain_3D)
            line5.ColorIndex = 8
            line5.Layer = layName
            btr.AppendEntity(line5)
            tr.AddNewlyCreatedDBObject(line5, True)
            Call AddX_2No_RecordToObject(line5, "CriticalSlope", "Line3D3", handle, tr)
        End If

        ' The two points at the slope top are added whenever the foot is not at a vertex,
        ' including when a 3D hit was never found.
        If Not IsAtVertex Then
            Dim slopeTopPoint3D As New DBPoint
            slopeTopPoint3D.Position = Point_SlopeTop_3D
            slopeTopPoint3D.Layer = layName1
            btr.AppendEntity(slopeTopPoint3D)
            tr.AddNewlyCreatedDBObject(slopeTopPoint3D, True)
            Call AddX_2No_RecordToObject(slopeTopPoint3D, "CriticalSlope", "Points 3D", handle, tr)
            Dim slopeTopPoint2D As New DBPoint
            slopeTopPoint2D.Position = Point_SlopeTop
            slopeTopPoint2D.Layer = layName1
            btr.AppendEntity(slopeTopPoint2D)
            tr.AddNewlyCreatedDBObject(slopeTopPoint2D, True)
            Call AddX_2No_RecordToObject(slopeTopPoint2D, "CriticalSlope", "Points 2D", handle, tr)
        End If

    End Sub

    ''' <summary>
    ''' Returns the nearest point on the polyline's straight segments, clamping each projection to
    ''' the segment ends, and reports through isAtVertex whether the winning foot was clamped to a
    ''' vertex. Bulges are not read.
    ''' </summary>
    Private Function FindPerpendicularPoint(
                                fromPoint As Point3d,
                                poly As Polyline, ByRef isAtVertex As Boolean) As Point3d
        ' Reset first so an empty polyline, or one whose segments are all degenerate, returns the
        ' origin with the flag False.
        isAtVertex = False
        ' Segments shorter than this are skipped so t never divides by a near-zero length.
        Dim tolerance As Double = 0.001
        Dim bestPoint As Point3d = Point3d.Origin
        Dim minDistance As Double = Double.MaxValue

        For i As Integer = 0 To poly.NumberOfVertices - 1
            Dim nextIndex As Integer

            ' Handle closed polylines
            If i = poly.NumberOfVertices - 1 Then
                ' Open polylines stop at the last vertex; closed ones add the wrapping segment
                ' back to vertex 0.
                If poly.Closed Then
                    nextIndex = 0
                Else
                    Continue For
                End If
            Else
                nextIndex = i + 1
            End If

            ' Get the endpoints of the segment
            Dim p1 As Point3d = poly.GetPoint3dAt(i)
            Dim p2 As Point3d = poly.GetPoint3dAt(nextIndex)

            ' Create vector for the segment
            Dim segmentVector As Vector3d = p2 - p1
            Dim segmentLength As Double = segmentVector.Length

            ' Skip degenerate segments
            If segmentLength < tolerance Then Continue For

            ' Create vector from segment start to the point
            Dim pointVector As Vector3d = fromPoint - p1

            ' Calculate the parameter t for the perpendicular projection
            ' t should be between 0 and 1 if the foot lies within the segment
            Dim t As Double = pointVector.DotProduct(segmentVector) / (segmentLength * segmentLength)

            ' Determine if the foot lies at a vertex
            Dim foot As Point3d
            Dim isFootAtVertex As Boolean = False

            ' Example: segment (0,0) to (10,0) with fromPoint (12,5) gives t = 120/100 = 1.2, so
            ' the foot clamps to (10,0) and counts as at a vertex. Near an outer corner, both
            ' adjacent segments clamp to the same vertex.
            If t <= 0 Then
                ' Foot is at or before p1 (vertex i)
                foot = p1
                isFootAtVertex = True
            ElseIf t >= 1 Then
                ' Foot is at or after p2 (vertex nextIndex)
                foot = p2
                isFootAtVertex = True
            Else
                ' Foot is strictly within the segment
                foot = p1 + segmentVector * t
                isFootAtVertex = False
            End If

            ' Calculate distance from fromPoint to the foot
            Dim distance As Double = fromPoint.DistanceTo(foot)

            ' Update the best point if this distance is lower
            If distance < minDistance Then
                ' Strict less-than keeps the first segment found on a tie, and the flag always
                ' belongs to the chosen foot.
                minDistance = distance
                bestPoint = foot
                isAtVertex = isFootAtVertex
            End If
        Next

        Return bestPoint
    End Function

    ''' <summary>
    ''' Maps a fall percentage to a value by banded lookup; each band includes its upper bound.
    ''' </summary>
    Private Function FallVal(ByVal Percent As Double) As Double

        Dim Val As Double = 0.0

        ' Negative or zero falls, which occur when the back is higher, also land in this first
        ' band and give 7.35.
        If Percent <= 28.6 Then
            Val = 7.35
        ElseIf Percent <= 33.3 Then
            Val = 4.9
        ElseIf Percent <= 36.4 Then
            Val = 4.1
        ElseIf Percent <= 40 Then
            Val = 3.45
        ElseIf Percent <= 50 Then
            Val = 2.45
        ElseIf Percent <= 60 Then
            Val = 1.9
        ElseIf Percent <= 66.67 Then
            Val = 1.65
        ElseIf Percent <= 80 Then
            Val = 1.3
        ElseIf Percent <= 100 Then
            Val = 1.05
        Else
            ' Anything above 100 gets the same 1.05 as the 80 to 100 band.
            Val = 1.05
        End If

        FallVal = Val

    End Function


    ''' <summary>
    ''' Recomputes every point for the current cursor and draws the preview. Its results stay in
    ''' fields for AddEntitiesToDatabase and AddVertexToSlopeTop.
    ''' </summary>
    Protected Overrides Function WorldDraw(draw As WorldDraw) As Boolean
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        ' A fresh transaction each frame opens the curves read-only; everything drawn is
        ' transient, and nothing is added to the database.
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                ' Check if polyline exists
                ' Find the perpendicular point

                If _polyIds.ContainsKey("SlopeBack") Then
                    Poly_SlopeBack = CType(tr.GetObject(_polyIds("SlopeBack"), OpenMode.ForRead), Curve)
                End If

                If _polyIds.ContainsKey("SlopeTop") Then
                    Poly_SlopeTop = CType(tr.GetObject(_polyIds("SlopeTop"), OpenMode.ForRead), Curve)
                    ' Extend is False, so the point stays on the curve itself, even when the
                    ' cursor lies past its ends.
                    Point_SlopeTop = Poly_SlopeTop.GetClosestPointTo(_currentPoint, False)
                End If

                If _polyIds.ContainsKey("AlignmentMain") Then
                    Poly_AlignmentMain = CType(tr.GetObject(_polyIds("AlignmentMain"), OpenMode.ForRead), Curve)
                    If Not Point_SlopeTop.IsEqualTo(Point3d.Origin) Then
                        If TypeOf Poly_AlignmentMain Is Polyline Then
                            ' The alignment foot is computed only for lightweight polylines; for
                            ' other curve types Point_AlignmentMain and IsAtVertex keep their
                            ' earlier values.
                            Point_AlignmentMain = FindPerpendicularPoint(Point_SlopeTop,
                                                                         CType(Poly_AlignmentMain, Polyline),
                                                                         IsAtVertex)
                        End If
                    End If
                End If

                If _polyIds.ContainsKey("SlopeBack_3D") Then
                    Poly_SlopeBack_3D = CType(tr.GetObject(_polyIds("SlopeBack_3D"), OpenMode.ForRead), Curve)
                End If

                If _polyIds.ContainsKey("SlopeTop_3D") Then
                    Poly_SlopeTop_3D = CType(tr.GetObject(_polyIds("SlopeTop_3D"), OpenMode.ForRead), Curve)
                End If

                If _polyIds.ContainsKey("AlignmentMain_3D") Then
                    Poly_AlignmentMain_3D = CType(tr.GetObject(_polyIds("AlignmentMain_3D"), OpenMode.ForRead), Curve)
                End If

                If Not Point_SlopeTop.IsEqualTo(Point3d.Origin) Then
                    ' Rubber line from the cursor to its snapped point on the slope top.
                    draw.Geometry.WorldLine(_currentPoint, Point_SlopeTop)
                End If

                ' Create a line from the slope top point to the alignment point
                If Not Point_SlopeTop.IsEqualTo(Point3d.Origin) AndAlso
               Not Point_AlignmentMain.IsEqualTo(Point3d.Origin) Then
                    Dim line As New Line
                    line.StartPoint = Point_SlopeTop
                    line.EndPoint = Point_AlignmentMain
                    If IsAtVertex Then
                        line.ColorIndex = 1 ' Red line
                    Else
                        line.ColorIndex = 3
                    End If
                    draw.Geometry.Draw(line)
                    line.Dispose()

                    ' Create a line from the slope top point in the opposite direction to poly_SlopeBack
                    If TypeOf Poly_SlopeBack Is Polyline Then
                        ' Calculate the direction from the slope top point to the alignment point
                        Dim direction As Vector3d = Point_AlignmentMain - Point_SlopeTop
                        ' Reverse the direction to go in the opposite way
                        Dim oppositeDirection As Vector3d = -direction
                        ' Create a line in the opposite direction with a large length
                        Dim largeLength As Double = 10000.0 ' A large length to ensure it reaches the polyline
                        ' The cast runs 10000 units directly away from the alignment foot;
                        ' OnBothOperands counts only hits within that length and on the slope-back
                        ' curve itself.
                        Dim oppositePoint As Point3d = Point_SlopeTop + oppositeDirection.GetNormal() * largeLength
                        Dim oppositeLine As New Line(Point_SlopeTop, oppositePoint)
                        ' Find the intersection point with poly_SlopeBack
                        Dim intersectionPoints As New Point3dCollection
                        Poly_SlopeBack.IntersectWith(oppositeLine, Intersect.OnBothOperands, intersectionPoints, IntPtr.Zero, IntPtr.Zero)
                        ' Clean up
                        oppositeLine.Dispose()
                        ' A miss leaves no slope-back point, so nothing from an earlier pick is kept.
                        Point_SlopeBack = Point3d.Origin
                        If intersectionPoints.Count > 0 Then
                            ' When several intersections come back, the first one in the
                            ' collection is used.
                            Point_SlopeBack = intersectionPoints(0)
                            line_to_SlopeBack_Len = Point_SlopeTop.DistanceTo(Point_SlopeBack)
                            Dim lineBack As New Line
                            lineBack.StartPoint = Point_SlopeTop
                            lineBack.EndPoint = Point_SlopeBack
                            If IsAtVertex Then
                                lineBack.ColorIndex = 1 ' Red line
                            Else
                                lineBack.ColorIndex = 4
                                ' These preview labels read slope_Height before it is updated at
                                ' the end of this method, so Rise and Fall reflect the previous
                                ' frame's 3D points.
                                Dim txt1 As New MText ' Create new MText
                                txt1.Contents = "Rise:  " + slope_Height.ToString("F2") ' Set text content
                                txt1.TextHeight = 1 ' Set text height
                                txt1.ColorIndex = 3
                                txt1.Attachment = AttachmentPoint.BottomLeft
                                txt1.Location = Point_SlopeTop ' Set text position 
                                draw.Geometry.Draw(txt1)
                                txt1.Dispose()
                                Dim txt2 As New MText ' Create new MText
                                txt2.Contents = "Length:  " + line_to_SlopeBack_Len.ToString("F2") ' Set text content
                                txt2.TextHeight = 1 ' Set text height
                                txt2.ColorIndex = 4
                                txt2.Attachment = AttachmentPoint.BottomLeft
                                txt2.Location = CType(PlrPt(Point_SlopeTop, 270, 1.5), Point3d) ' Set text position
                                draw.Geometry.Draw(txt2)
                                txt2.Dispose()
                                Dim fall As Double = (slope_Height / line_to_SlopeBack_Len) * 100
                                Dim txt3 As New MText ' Create new MText
                                txt3.Contents = "Fall:  " + fall.ToString("F0") + "%  (" + FallVal(fall).ToString + ")" ' Set text content
                                txt3.TextHeight = 1 ' Set text height
                                txt3.ColorIndex = 6
                                txt3.Attachment = AttachmentPoint.BottomLeft
                                txt3.Location = CType(PlrPt(Point_SlopeTop, 270, 2.5), Point3d) ' Set text position 
                                draw.Geometry.Draw(txt3)
                                txt3.Dispose()

                            End If
                            draw.Geometry.Draw(lineBack)
                            lineBack.Dispose()
                        End If
                    End If
                End If

                ' The 3D points are found by casting upward only, 10000 units along +Z, so a 3D
                ' curve must pass directly above the plan point to be hit.
                Dim zaxis As New Vector3d(0, 0, 1)
                Dim largelength1 As Double = 10000.0 ' A large length to ensure it reaches the polyline

                ' Create a vertical line from the slope top point to poly_SlopeTop_3D
                If Not Point_SlopeTop.IsEqualTo(Point3d.Origin) AndAlso Poly_SlopeTop_3D IsNot Nothing Then
                    Dim zDirectionPoint As Point3d = Point_SlopeTop + zaxis * largelength1
                    Dim zLine As New Line(Point_SlopeTop, zDirectionPoint)
                    Dim intersectionPoints As New Point3dCollection
                    Poly_SlopeTop_3D.IntersectWith(zLine, Intersect.OnBothOperands, intersectionPoints, IntPtr.Zero, IntPtr.Zero)
                    zLine.Dispose()
                    If intersectionPoints.Count > 0 Then
                        Point_SlopeTop_3D = intersectionPoints(0)
                        ' Color 8 applies to each vertical connector drawn after it in this frame.
                        draw.SubEntityTraits.Color = 8
                        draw.Geometry.WorldLine(Point_SlopeTop, Point_SlopeTop_3D)
                    End If
                End If

                ' Create a vertical line from the alignment point to poly_AlignmentMain_3D
                If Not Point_AlignmentMain.IsEqualTo(Point3d.Origin) AndAlso Poly_AlignmentMain_3D IsNot Nothing Then
                    Dim zDirectionPoint As Point3d = Point_AlignmentMain + zaxis * largelength1
                    Dim zLine As New Line(Point_AlignmentMain, zDirectionPoint)
                    Dim intersectionPoints As New Point3dCollection
                    Poly_AlignmentMain_3D.IntersectWith(zLine, Intersect.OnBothOperands, intersectionPoints, IntPtr.Zero, IntPtr.Zero)
                    zLine.Dispose()
                    If intersectionPoints.Count > 0 Then
                        Point_AlignmentMain_3D = intersectionPoints(0)
                        draw.SubEntityTraits.Color = 8
                        draw.Geometry.WorldLine(Point_AlignmentMain, Point_AlignmentMain_3D)
                    End If
                End If

                ' Create a vertical line from the slope back point to poly_SlopeBack_3D
                If Not Point_SlopeBack.IsEqualTo(Point3d.Origin) AndAlso Poly_SlopeBack_3D IsNot Nothing Then
                    Dim zDirectionPoint As Point3d = Point_SlopeBack + zaxis * largelength1
                    Dim zLine As New Line(Point_SlopeBack, zDirectionPoint)
                    Dim intersectionPoints As New Point3dCollection
                    Poly_SlopeBack_3D.IntersectWith(zLine, Intersect.OnBothOperands, intersectionPoints, IntPtr.Zero, IntPtr.Zero)
                    zLine.Dispose()
                    If intersectionPoints.Count > 0 Then
                        Point_SlopeBack_3D = intersectionPoints(0)
                        draw.SubEntityTraits.Color = 8
                        draw.Geometry.WorldLine(Point_SlopeBack, Point_SlopeBack_3D)
                    End If
                End If

                ' Rise is top elevation minus back elevation, so a back that is higher gives a
                ' negative rise and a negative fall. It is taken once this frame's 3D points are
                ' found, so the saved labels match the final pick.
                slope_Height = Point_SlopeTop_3D.Z - Point_SlopeBack_3D.Z

                ' Committing closes the read-only transaction; all the results of this frame live
                ' in the fields.
                tr.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' On an AutoCAD runtime error the frame is abandoned, and fields updated before
                ' the error keep their new values.
                tr.Abort()
            End Try
        End Using

        ' Returning True tells the jig that the whole preview was drawn here.
        Return True
    End Function
End Class
