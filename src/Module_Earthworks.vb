' Builds earthworks cross-section geometry from three tagged 2D polylines. For each vertex of the
' slope-top line, it draws a segment to the nearest point on the main alignment, then a second
' segment that continues away from the alignment until it meets the slope-back line.
' FindTaggedPolylines locates the inputs through their extension-dictionary tags.
' CreatePerpendicularPolyline must run before CreateSlopeTopToBackPolyline, because the second
' segment takes its direction from the first. GetZFrom3DPoly reads elevations for the end points
' from matching tagged 3D polylines. All lines and points are added in one transaction and tagged
' with a shared label number, and the chainage routine runs afterwards.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public Module Module_Earthworks
    <CommandMethod("Earthworks")>
    Public Sub Earthworks()

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' 0. Check Licence
        Dim licenceOK As Boolean = Module_LicenceCheckBool.LicenceSpring_CheckSecurity()
        ' A failed licence check returns before any layer or drawing setting is touched.
        If licenceOK = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' Label numbers start at 1 and advance only when both lines of a section are created. A
        ' skipped vertex therefore leaves no gap in the numbering.
        Dim labelCounter As Integer = 1

        ' These layer names are assigned to the created lines and points further down.
        Dim layMain As String = "Earthworks - Lines 1"
        Module_Functions_Layers.AddLay(layMain, 2)

        Dim layOffset As String = "Earthworks - Lines 2"
        Module_Functions_Layers.AddLay(layOffset, 3)

        '----
        Dim layPoint As String = "Earthworks - Points"
        Module_Functions_Layers.AddLay(layPoint, 3)
        ' The point display style and size are set on the database directly, outside the
        ' transaction below. They stay changed even if that transaction is aborted.
        doc.Database.Pdmode = 34
        doc.Database.Pdsize = (0.4)
        '----

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim alignmentMain As Polyline = Nothing
                Dim slopeTop As Polyline = Nothing
                Dim slopeBack As Polyline = Nothing

                Dim alignmentMain3D As Polyline3d = Nothing
                Dim slopeTop3D As Polyline3d = Nothing
                Dim slopeBack3D As Polyline3d = Nothing

                ' Step 1: Fetch the required polylines based on tags
                FindTaggedPolylines(tr, db, alignmentMain, slopeTop, slopeBack, alignmentMain3D, slopeTop3D, slopeBack3D, labelCounter)

                ' Only the three 2D polylines are required. A missing 3D polyline just makes
                ' GetZFrom3DPoly return 0.0 for that elevation. Exit Sub here disposes the
                ' transaction without a commit and also skips the chainage call.
                If alignmentMain Is Nothing OrElse slopeTop Is Nothing OrElse slopeBack Is Nothing Then
                    ed.WriteMessage(vbCrLf & "Could not find all required polylines with proper tags.")
                    Exit Sub
                End If

                ' Open the current space block for writing
                Dim blockTableRecord As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)

                ' Step 2: Loop through each vertex of the slope top polyline
                ' It is assumed that these polylines will always have the same number of vertices
                For i As Integer = 0 To slopeTop.NumberOfVertices - 1
                    ' Step 3: Create the horizontal perpendicular polyline
                    Dim slopeTopVertex As Point3d = slopeTop.GetPoint3dAt(i)
                    ' The order matters here: the slope line is aimed along the direction of this
                    ' width line, so the width line has to exist first.
                    Dim widthLine As Polyline = CreatePerpendicularPolyline(slopeTopVertex, alignmentMain, labelCounter)

                    ' Step 4: Create the slope top to slope back polyline
                    Dim slopeLine As Polyline = CreateSlopeTopToBackPolyline(slopeTopVertex, widthLine, slopeBack, labelCounter)

                    ' The slope line is Nothing when the ray finds no crossing with the slope-back
                    ' line. Only complete pairs are written to the drawing.
                    If widthLine IsNot Nothing AndAlso slopeLine IsNot Nothing Then

                        'Offset Line 1
                        widthLine.ColorIndex = 1
                        widthLine.Layer = layMain
                        blockTableRecord.AppendEntity(widthLine)
                        tr.AddNewlyCreatedDBObject(widthLine, True)
                        ' The label number ties this line to the slope line and the three points
                        ' of the same section.
                        Module_AddxRecords.AddX_4No_RecordToObject(widthLine, "Earthworks", "OffsetLines", "Polyline", CStr(labelCounter), "", tr)

                        '----

                        ' Add a point at the end of the widthLine and assign it to the layer
                        Dim pointAtEndOfWidthLine As New DBPoint(widthLine.GetPoint3dAt(widthLine.NumberOfVertices - 1))
                        ' The start of the width line is the slope-top vertex flattened to XY. The
                        ' end is the closest point on the alignment.
                        Dim pointAtStartOfWidthLine As New DBPoint(widthLine.GetPoint3dAt(0))
                        pointAtEndOfWidthLine.Layer = layPoint
                        pointAtStartOfWidthLine.Layer = layPoint
                        pointAtEndOfWidthLine.ColorIndex = 2
                        pointAtStartOfWidthLine.ColorIndex = 3

                        ' Append and commit the point to the database
                        blockTableRecord.AppendEntity(pointAtEndOfWidthLine)
                        blockTableRecord.AppendEntity(pointAtStartOfWidthLine)
                        tr.AddNewlyCreatedDBObject(pointAtEndOfWidthLine, True)
                        tr.AddNewlyCreatedDBObject(pointAtStartOfWidthLine, True)

                        ' End point of Alignment Main
                        Dim zFromAlignmentMain As Double = GetZFrom3DPoly(alignmentMain3D, pointAtEndOfWidthLine.Position, tr)
                        ' The elevation is stored as text with three decimals, so a Z of 14 is
                        ' written as "14.000".
                        Module_AddxRecords.AddX_4No_RecordToObject(pointAtEndOfWidthLine, "Earthworks", "AlignmentMain", "Point", CStr(labelCounter), zFromAlignmentMain.ToString("F3"), tr)

                        'Start point of Slope Top at Slope Top
                        Dim zFromSlopeTop As Double = GetZFrom3DPoly(slopeTop3D, pointAtStartOfWidthLine.Position, tr)
                        Module_AddxRecords.AddX_4No_RecordToObject(pointAtStartOfWidthLine, "Earthworks", "SlopeTop", "Point", CStr(labelCounter), zFromSlopeTop.ToString("F3"), tr)

                        '----

                        'Offset Line 2
                        slopeLine.ColorIndex = 4
                        slopeLine.Layer = layOffset
                        blockTableRecord.AppendEntity(slopeLine)
                        tr.AddNewlyCreatedDBObject(slopeLine, True)
                        ' Both lines of a section share the same label number, which has not been
                        ' incremented yet at this point.
                        Module_AddxRecords.AddX_4No_RecordToObject(slopeLine, "Earthworks", "WidthLines", "Polyline", CStr(labelCounter), "", tr)

                        '----

                        ' Add a point at the end of the slopeLine and assign it to the layer
                        Dim pointAtEndOfSlopeLine As New DBPoint(slopeLine.GetPoint3dAt(slopeLine.NumberOfVertices - 1))
                        pointAtEndOfSlopeLine.ColorIndex = 6
                        pointAtEndOfSlopeLine.Layer = layPoint

                        ' Append and commit the point to the database
                        blockTableRecord.AppendEntity(pointAtEndOfSlopeLine)
                        tr.AddNewlyCreatedDBObject(pointAtEndOfSlopeLine, True)

                        'End point of Slope Back at Slope Back
                        Dim zFromSlopeBack As Double = GetZFrom3DPoly(slopeBack3D, pointAtEndOfSlopeLine.Position, tr)
                        ' The slope-line end is the crossing with the slope back, so its elevation
                        ' comes from the slope-back 3D polyline.
                        Module_AddxRecords.AddX_4No_RecordToObject(pointAtEndOfSlopeLine, "Earthworks", "SlopeBack", "Point", CStr(labelCounter), zFromSlopeBack.ToString("F3"), tr)

                        '----

                        labelCounter += 1

                    ElseIf widthLine IsNot Nothing Then
                        ' The width line was never appended to the database, so it is disposed
                        ' here, and this vertex gets no label number.
                        widthLine.Dispose()
                    End If
                Next

                ' Commit only happens when every vertex was processed without an AutoCAD runtime
                ' exception. The catch below aborts everything added so far.
                tr.Commit()
                ed.WriteMessage(vbCrLf & "Earthworks geometry created successfully.")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ed.WriteMessage(vbCrLf & "Error: " & ex.Message)
                tr.Abort()
            End Try
        End Using

        ' This call runs after a commit or after a caught exception, but not after either early
        ' Exit Sub.
        Module_ChainageEarthworks.ChainageEarthworks()

    End Sub

    ''' <summary>
    ''' Only model space is scanned, even though the output goes to the current space. Each
    ''' polyline's "Alignment" xrecord is matched on its first value. 2D polylines answer to plain
    ''' tags, and 3D polylines to tags with a "_3D" suffix.
    ''' </summary>
    Private Sub FindTaggedPolylines(ByVal tr As Transaction, ByVal db As Database, ByRef alignmentMain As Polyline, ByRef slopeTop As Polyline, ByRef slopeBack As Polyline, ByRef alignmentMain3D As Polyline3d, ByRef slopeTop3D As Polyline3d, ByRef slopeBack3D As Polyline3d, ByVal labelCounter As Integer)
        Dim blockTable As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
        Dim blockTableRecord As BlockTableRecord = tr.GetObject(blockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead)

        For Each id As ObjectId In blockTableRecord
            Dim ent As Entity = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)

            If TypeOf ent Is Polyline Then
                Dim poly As Polyline = CType(ent, Polyline)

                If poly.ExtensionDictionary <> ObjectId.Null Then
                    Dim extDict As DBDictionary = tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead)

                    If extDict.Contains("Alignment") Then
                        Dim xRec As Xrecord = tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead)
                        Dim values As TypedValue() = xRec.Data.AsArray()

                        If values.Length > 0 Then
                            Dim tagValue As String = values(0).Value.ToString()
                            ' If several polylines carry the same tag, the one met last in the
                            ' scan overwrites the earlier ones.
                            Select Case tagValue
                                Case "AlignmentMain"
                                    alignmentMain = poly
                                Case "SlopeTop"
                                    slopeTop = poly
                                Case "SlopeBack"
                                    slopeBack = poly
                            End Select
                        End If
                    End If
                End If

            ElseIf TypeOf ent Is Polyline3d Then
                Dim poly3D As Polyline3d = CType(ent, Polyline3d)

                If poly3D.ExtensionDictionary <> ObjectId.Null Then
                    Dim extDict As DBDictionary = tr.GetObject(poly3D.ExtensionDictionary, OpenMode.ForRead)

                    If extDict.Contains("Alignment") Then
                        Dim xRec As Xrecord = tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead)
                        Dim values As TypedValue() = xRec.Data.AsArray()

                        If values.Length > 0 Then
                            Dim tagValue As String = values(0).Value.ToString()
                            Select Case tagValue
                                Case "AlignmentMain_3D"
                                    alignmentMain3D = poly3D
                                Case "SlopeTop_3D"
                                    slopeTop3D = poly3D
                                Case "SlopeBack_3D"
                                    slopeBack3D = poly3D
                            End Select
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a two-vertex segment from the vertex to its nearest point on the alignment, without
    ''' extending the alignment. For example, with a vertex at (5,5) and an alignment along the X
    ''' axis, the segment runs from (5,5) to (5,0).
    ''' </summary>
    Private Function CreatePerpendicularPolyline(ByVal slopeTopVertex As Point3d, ByVal alignmentMain As Polyline, ByVal labelCounter As Integer) As Polyline
        ' Get the closest point on the alignmentMain polyline to the slopeTopVertex
        Dim targetPoint As Point3d = alignmentMain.GetClosestPointTo(slopeTopVertex, False)

        ' Get the parameter at the targetPoint
        Dim parameter As Double = alignmentMain.GetParameterAtPoint(targetPoint)

        ' Get the unit tangent vector at the targetPoint
        Dim tangent As Vector3d = alignmentMain.GetFirstDerivative(parameter).GetNormal()

        ' Create a vector perpendicular to the tangent (note the 90-degree rotation)
        Dim perpendicularVector As New Vector3d(-tangent.Y, tangent.X, 0)

        ' Create the perpendicular polyline starting from the slopeTopVertex and ending at the targetPoint
        Dim perpendicularPoly As New Polyline()
        ' Only X and Y are kept, so the segment lies at elevation 0 whatever the heights of its
        ' input points.
        perpendicularPoly.AddVertexAt(0, New Point2d(slopeTopVertex.X, slopeTopVertex.Y), 0, 0, 0)
        perpendicularPoly.AddVertexAt(1, New Point2d(targetPoint.X, targetPoint.Y), 0, 0, 0)

        Return perpendicularPoly
    End Function

    Private Function CreateSlopeTopToBackPolyline(ByVal slopeTopVertex As Point3d, ByVal perpendicularPoly As Polyline, ByVal slopeBack As Polyline, ByVal labelCounter As Integer) As Polyline
        If perpendicularPoly Is Nothing Then Return Nothing

        ' Compute the directional vector of the perpendicularPoly
        Dim startVertex As Point3d = perpendicularPoly.GetPoint3dAt(0)
        Dim endVertex As Point3d = perpendicularPoly.GetPoint3dAt(perpendicularPoly.NumberOfVertices - 1)
        ' Start minus end points from the alignment toward the slope-top vertex. In the example
        ' above this gives (0,1), away from the alignment.
        Dim directionVector As Vector3d = (startVertex - endVertex).GetNormal()

        ' Create an intersection ray using the direction
        Dim intersectionRay As New Ray With {
        .BasePoint = slopeTopVertex,
        .UnitDir = directionVector
    }

        ' We use the slopeBack polyline directly for intersection with our ray
        Dim acquiredPoints As New Point3dCollection
        ' A ray extends only forward from its base point, so a crossing can be found only on the
        ' far side of the slope-top vertex from the alignment. If the slope back is the line y=12,
        ' the hit is (5,12).
        slopeBack.IntersectWith(intersectionRay, Intersect.OnBothOperands, acquiredPoints, IntPtr.Zero, IntPtr.Zero)
        intersectionRay.Dispose()

        If acquiredPoints.Count > 0 Then
            ' Create the polyline from slopeTopVertex to the acquired intersection point
            Dim slopeTopToBackPoly As New Polyline()
            slopeTopToBackPoly.AddVertexAt(0, New Point2d(slopeTopVertex.X, slopeTopVertex.Y), 0, 0, 0)
            ' The first collected intersection is used when the ray crosses the slope back more
            ' than once.
            slopeTopToBackPoly.AddVertexAt(1, New Point2d(acquiredPoints(0).X, acquiredPoints(0).Y), 0, 0, 0)

            Return slopeTopToBackPoly
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the Z value interpolated on the segment whose XY projection lies nearest to the
    ''' point. It returns 0.0 when there is no 3D polyline or it has fewer than two vertices.
    ''' </summary>
    Private Function GetZFrom3DPoly(ByVal poly3D As Polyline3d, ByVal pt As Point3d, ByVal tr As Transaction) As Double
        If poly3D Is Nothing Then Return 0.0

        ' Collect vertices from the 3D polyline
        Dim verts As New List(Of Point3d)()
        ' Vertices are read through the transaction in order, so consecutive entries form the
        ' segments checked below.
        For Each vertId As ObjectId In poly3D
            Dim vert As PolylineVertex3d = tr.GetObject(vertId, OpenMode.ForRead)
            verts.Add(vert.Position)
        Next

        If verts.Count < 2 Then Return 0.0

        ' Iterate using segment indexes
        Dim closestZ As Double = 0.0
        Dim smallestDistance As Double = Double.MaxValue
        Dim targetPt2D As New Point2d(pt.X, pt.Y)

        For i = 0 To verts.Count - 2
            Dim startPt = verts(i)
            Dim endPt = verts(i + 1)

            ' Check closest point on the projected 2D line to the target 2D point
            Dim projectedSegment = New LineSegment2d(New Point2d(startPt.X, startPt.Y), New Point2d(endPt.X, endPt.Y))
            ' Each segment is projected onto XY, and the nearest point on that projection is found
            ' before any height is considered.
            Dim closestPtInfo = projectedSegment.GetClosestPointTo(targetPt2D, New Tolerance(0.000000001, 0.000000001))

            Dim closestPt = closestPtInfo.Point

            ' Calculate interpolation parameter on the projected 2D line
            Dim dx = endPt.X - startPt.X
            Dim dy = endPt.Y - startPt.Y
            Dim lengthSquared = dx * dx + dy * dy
            Dim param = 0.0
            If lengthSquared > 0.0 Then
                ' Here param is the fraction of the way along the segment. Take a segment from
                ' (0,0,10) to (10,0,20) and a target of (4,3): the closest point is (4,0), param
                ' is 0.4, and Z is 14, at an XY distance of 3.
                param = ((closestPt.X - startPt.X) * dx + (closestPt.Y - startPt.Y) * dy) / lengthSquared
                param = Math.Max(0.0, Math.Min(1.0, param)) ' Clamp between 0 and 1
            End If

            Dim interpolatedZ = startPt.Z + param * (endPt.Z - startPt.Z)

            Dim distance = targetPt2D.GetDistanceTo(closestPt)
            ' The strict comparison means that on equal distances the earlier segment's Z is kept.
            If distance < smallestDistance Then
                smallestDistance = distance
                closestZ = interpolatedZ
            End If
        Next

        Return closestZ
    End Function
End Module
