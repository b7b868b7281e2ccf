' Defines an AutoCAD command that draws width lines across tagged obstruction polylines, measured
' perpendicular to a main alignment polyline. Inside one transaction it finds the alignment whose
' "Alignment" Xrecord begins with "AlignmentMain". It then gathers model-space polylines whose
' "Obstruction" Xrecord starts with an allowed type, and DBPoints whose "Hazards" Xrecord starts
' with "PointsObstructions". Obstructions are ordered by their smallest chainage along the
' alignment, and within each one the vertices are visited in chainage order. A vertex gets a width
' line and a width point only when a hazard point with a description sits on it and a probe line
' aimed away from the alignment meets the same polyline again.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry

Public Module Module_AddWidthLines

    <CommandMethod("AddWidthLines")>
    Public Sub AddWidthLines()
        Dim doc = Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor

        Using tr = db.TransactionManager.StartTransaction()
            ' Model space is opened for write because the width lines and width points are
            ' appended to it later; every read and write below shares this one transaction.
            Dim btr = DirectCast(tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite), BlockTableRecord)

            ' Step 1: Find polylines tagged with "Alignment"
            Dim taggedPolylines As List(Of Polyline) = GetTaggedPolylines_f(tr, btr, "Alignment")

            ' Each early return before the commit leaves through the Using block, so the
            ' transaction is disposed without Commit and nothing from this run is kept.
            If taggedPolylines.Count = 0 Then
                ed.WriteMessage(vbLf & "No alignment polylines found.")
                Return
            End If

            Dim alignmentMain As Polyline = Nothing

            ' Step 2: Find the one with Xrecord "Alignment" = "AlignmentMain"
            For Each pl In taggedPolylines
                ' Polylines without an extension dictionary cannot hold the Xrecord and are
                ' skipped; the first polyline whose first Xrecord value reads "AlignmentMain"
                ' wins, and later matches are ignored.
                If pl.ExtensionDictionary.IsNull Then Continue For

                Dim extDict = DirectCast(tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                If extDict.Contains("Alignment") Then
                    Dim xr = DirectCast(tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)
                    Dim data = xr.Data.Cast(Of TypedValue).ToList()

                    If data.Count > 0 AndAlso data(0).Value.ToString = "AlignmentMain" Then
                        alignmentMain = pl
                        Exit For
                    End If
                End If
            Next

            If alignmentMain Is Nothing Then
                ed.WriteMessage(vbLf & "No 'AlignmentMain' polyline found.")
                Return
            End If

            ' Step 3a: Find polylines with "Obstruction" = allowed types
            Dim allowedTypes As String() = {
                "300 Fencing", "400 Parapets", "500 Drainage Features", "600 Earthworks", "1100 Kerbs and Edge of Pavement Details",
                "1200 Trafic Signs or Signals", "1300 Road Lighting Columns", "1500 Motorway Communications (above ground)", "1600 Piles and Retaining Wells",
                "1700 1800 Structural Concrete and Steel", "2500 Special Structures", "Telegraph Poles/Pyions", "Trees", "Water", "Hardshoulder"
            }

            ' Model space is rescanned here for every polyline rather than reusing
            ' taggedPolylines.
            Dim polylines As New List(Of Polyline)

            For Each id In btr
                Dim ent = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                If TypeOf ent Is Polyline Then
                    polylines.Add(DirectCast(ent, Polyline))
                End If
            Next

            Dim taggedObstructionPolys As New List(Of Polyline)

            For Each pl In polylines
                If pl.ExtensionDictionary.IsNull Then Continue For

                Dim extDict = DirectCast(tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                If extDict.Contains("Obstruction") Then
                    Dim xr = DirectCast(tr.GetObject(extDict.GetAt("Obstruction"), OpenMode.ForRead), Xrecord)
                    Dim data = xr.Data.Cast(Of TypedValue).ToList()

                    ' Only the first Xrecord value decides membership, and it must equal one of
                    ' allowedTypes exactly, including case and spacing.
                    If data.Count > 0 AndAlso allowedTypes.Contains(data(0).Value.ToString()) Then
                        taggedObstructionPolys.Add(pl)
                    End If
                End If
            Next

            If taggedObstructionPolys.Count = 0 Then
                ed.WriteMessage(vbLf & "No obstruction polylines found.")
                Return
            End If

            ' Step 3b: Get all DBPoints in model space with Xrecord Hazards = PointsObstructions
            Dim obstructionPts As New List(Of DBPoint)

            ' A second pass over model space keeps only DBPoints whose first "Hazards" value is
            ' "PointsObstructions"; step 5 later matches these to obstruction vertices by
            ' position.
            For Each id In btr
                Dim ent = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                If TypeOf ent Is DBPoint Then
                    Dim pt = DirectCast(ent, DBPoint)
                    If Not pt.ExtensionDictionary.IsNull Then
                        Dim extDict = DirectCast(tr.GetObject(pt.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                        If extDict.Contains("Hazards") Then
                            Dim xr = DirectCast(tr.GetObject(extDict.GetAt("Hazards"), OpenMode.ForRead), Xrecord)
                            Dim data = xr.Data.Cast(Of TypedValue).ToList()
                            If data.Count > 0 AndAlso data(0).Value.ToString() = "PointsObstructions" Then
                                obstructionPts.Add(pt)
                            End If
                        End If
                    End If
                End If
            Next

            ' Step 4: Sort polylines by chainage
            Dim obstructionListFromTags As New List(Of Tuple(Of Polyline, Double, String, String))

            Dim layerName As String = "WidthLines"
            ' The width lines created in step 5 are put on this layer by name when widthline.Layer
            ' is assigned.
            AddLay(layerName, 10)

            Dim allowedTypesHash As New HashSet(Of String) From {
                "300 Fencing", "400 Parapets", "500 Drainage Features", "600 Earthworks", "1100 Kerbs and Edge of Pavement Details",
                "1200 Trafic Signs or Signals", "1300 Road Lighting Columns", "1500 Motorway Communications (above ground)", "1600 Piles and Retaining Wells",
                "1700 1800 Structural Concrete and Steel", "2500 Special Structures", "Telegraph Poles/Pyions", "Trees", "Water", "Hardshoulder"
            }

            For Each obsPoly In taggedObstructionPolys
                Dim [type] As String = ""
                Dim name As String = "Unknown Type"

                ' Type and name are read again from the "Obstruction" Xrecord: the first value is
                ' the type and the second, when present, the name, so a record with a single value
                ' keeps the "Unknown Type" name.
                If Not obsPoly.ExtensionDictionary.IsNull Then
                    Dim extDict = DirectCast(tr.GetObject(obsPoly.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                    If extDict.Contains("Obstruction") Then
                        Dim xrID = extDict.GetAt("Obstruction")
                        Dim xRec = DirectCast(tr.GetObject(xrID, OpenMode.ForRead), Xrecord)
                        Dim xData = xRec.Data.Cast(Of TypedValue).ToList()

                        If xData.Count > 0 Then [type] = xData(0).Value.ToString()
                        If xData.Count > 1 Then name = xData(1).Value.ToString()
                    End If
                End If

                ' Skip if Xrecord type is missing or not allowed
                If Not allowedTypesHash.Contains([type]) Then Continue For

                ' The sort key is the smallest chainage over all vertices, each vertex projected
                ' to the nearest alignment point without extending the alignment. For vertices at
                ' chainages 120, 85 and 140 the key is 85; a polyline with no vertices keeps
                ' Double.MaxValue and sorts last.
                Dim minChainage As Double = Double.MaxValue

                For i As Integer = 0 To obsPoly.NumberOfVertices - 1
                    Dim pt = obsPoly.GetPoint3dAt(i)
                    Dim closestPt = alignmentMain.GetClosestPointTo(pt, False)
                    Dim chainage = alignmentMain.GetDistAtPoint(closestPt)

                    If chainage < minChainage Then
                        minChainage = chainage
                    End If
                Next

                obstructionListFromTags.Add(Tuple.Create(obsPoly, minChainage, [type], name))
            Next

            ' Ascending chainage, so obstructions nearer the start of the alignment are handled
            ' first.
            obstructionListFromTags.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

            ' Step 5: Renumber obstruction polylines and create width lines
            Dim obstructionCounter As Integer = 1
            ' Every path through the vertex loop below adds one to processed exactly once, so it
            ' ends as the total vertex count of the sorted obstructions, whether or not a line was
            ' drawn.
            Dim processed As Integer = 0

            For Each obsTuple In obstructionListFromTags
                Dim obsPoly = obsTuple.Item1
                Dim minChainage = obsTuple.Item2
                Dim [type] = obsTuple.Item3
                Dim name = obsTuple.Item4

                ' Each entry holds a vertex, its chainage and its index; sorting by chainage means
                ' width lines on one obstruction are created from the start of the alignment
                ' onward.
                Dim allVertexInfo As New List(Of Tuple(Of Point3d, Double, Integer))

                ' Gather all alignment-point pairs for this polyline
                For i As Integer = 0 To obsPoly.NumberOfVertices - 1
                    Dim pt = obsPoly.GetPoint3dAt(i)
                    Dim closest = alignmentMain.GetClosestPointTo(pt, False)
                    Dim chainage = alignmentMain.GetDistAtPoint(closest)
                    allVertexInfo.Add(Tuple.Create(pt, chainage, i))
                Next

                ' Sort by alignment chainage
                allVertexInfo.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

                ' Holds the alignment foot points already given a width line on this obstruction;
                ' it is recreated per polyline, so two obstructions can share a foot point.
                Dim processedPolylinePointsCoveredOnce As New List(Of Point3d)

                For i As Integer = 0 To allVertexInfo.Count - 1
                    Dim pt1 As Point3d = allVertexInfo(i).Item1

                    ' Check if a valid Hazards Xrecord is attached
                    Dim WidthPointDesc As String = ""
                    ' A hazard point counts as sitting on the vertex when it lies within 0.001
                    ' drawing units of it; the first such point in obstructionPts is used.
                    Dim obstructionPt = obstructionPts.FirstOrDefault(Function(p) p.Position.DistanceTo(pt1) < 0.001)
                    If obstructionPt IsNot Nothing AndAlso Not obstructionPt.ExtensionDictionary.IsNull Then
                        Dim dict = DirectCast(tr.GetObject(obstructionPt.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                        If dict.Contains("Hazards") Then
                            Dim xr = DirectCast(tr.GetObject(dict.GetAt("Hazards"), OpenMode.ForRead), Xrecord)
                            Dim data = xr.Data.Cast(Of TypedValue).ToList()

                            ' The description is the fourth Xrecord value, so hazard records with
                            ' fewer than four values give no width line for this vertex.
                            If data.Count > 3 Then
                                WidthPointDesc = data(3).Value.ToString()
                            End If
                        End If
                    End If

                    ' Skip if no valid Hazards Xrecord found
                    If String.IsNullOrEmpty(WidthPointDesc) Then
                        processed += 1
                        Continue For
                    End If

                    ' pt2 is the foot of the vertex on the alignment, the same point whose
                    ' chainage was used for sorting.
                    Dim pt2 As Point3d = alignmentMain.GetClosestPointTo(pt1, False)
                    If alignmentMain Is Nothing Then
                        processed += 1
                        Continue For
                    End If

                    ' Skip if point is already processed
                    If processedPolylinePointsCoveredOnce.Any(Function(p) p.DistanceTo(pt2) < 0.001) Then
                        processed += 1
                        Continue For
                    End If

                    ' Check if polyline projection crosses itself
                    If IntersectsSelf_f(obsPoly, pt1, pt2) Then
                        processed += 1
                        Continue For
                    End If

                    'GetPerpendicular
                    Dim direction = (pt2 - pt1).GetNormal()
                    Dim normal As Vector3d = -direction

                    'CreatePerpendicularLine
                    Dim perpLine As New Line(pt1, pt1 + normal * 1000)

                    'PerformIntersectionWithSelf
                    Dim ptCol As New Point3dCollection()
                    ' OnBothOperands keeps only points lying on both the obstruction and the probe
                    ' itself, not on their extensions; the vertex itself is among them and is
                    ' dropped by the 0.001 distance filter.
                    obsPoly.IntersectWith(perpLine, Intersect.OnBothOperands, ptCol, IntPtr.Zero, IntPtr.Zero)

                    'FilterFarthestPoints
                    Dim candidates = ptCol.Cast(Of Point3d)().Where(Function(p) p.DistanceTo(pt1) > 0.001).Where(Function(p)
                                                                                                                     ' Rejects a hit that lies strictly inside a segment
                                                                                                                     ' parallel to the probe, where the probe runs along
                                                                                                                     ' an edge. If the probe runs up an edge from (0,0)
                                                                                                                     ' to (0,4), a hit at (0,2) is dropped and (0,4)
                                                                                                                     ' stays.
                                                                                                                     For k As Integer = 0 To obsPoly.NumberOfVertices - 2
                                                                                                                         Dim a = obsPoly.GetPoint3dAt(k)
                                                                                                                         Dim b = obsPoly.GetPoint3dAt(k + 1)
                                                                                                                         Dim segVec = (b - a).GetNormal()
                                                                                                                         Dim distToStart = a.DistanceTo(p)
                                                                                                                         Dim distToEnd = b.DistanceTo(p)
                                                                                                                         Dim segLength = a.DistanceTo(b)
                                                                                                                         ' The point lies on segment a–b when its distances
                                                                                                                         ' to both ends add up to the segment length within
                                                                                                                         ' 0.001.
                                                                                                                         If Math.Abs(distToStart + distToEnd - segLength) < 0.001 AndAlso normal.IsParallelTo(segVec, New Tolerance(0.001, 0.001)) Then
                                                                                                                             ' Hits at a segment's end vertices are kept, since
                                                                                                                             ' distToStart or distToEnd is then within 0.001.
                                                                                                                             If distToStart > 0.001 AndAlso distToEnd > 0.001 Then Return False
                                                                                                                         End If
                                                                                                                     Next
                                                                                                                     Return True
                                                                                                                 End Function).ToList()

                    ' When nothing survives the filter, no line is drawn but the vertex is still
                    ' counted.
                    If candidates.Count > 0 Then
                        ' The remaining intersection farthest from the vertex becomes the far end of
                        ' the width line, whatever order IntersectWith returned them in.
                        Dim farthestPt = candidates.OrderBy(Function(p) p.DistanceTo(pt1)).Last()
                        Dim widthline As New Polyline()
                        ' The width line runs from the far hit back to the vertex; only X and Y
                        ' are used, so Z is dropped.
                        widthline.AddVertexAt(0, New Point2d(farthestPt.X, farthestPt.Y), 0, 0, 0)
                        widthline.AddVertexAt(1, New Point2d(pt1.X, pt1.Y), 0, 0, 0)
                        ' Assign color and layer
                        widthline.ColorIndex = 40
                        widthline.Layer = layerName
                        btr.AppendEntity(widthline)
                        tr.AddNewlyCreatedDBObject(widthline, True)
                        ' The foot point is recorded only after a line is actually drawn, so a
                        ' vertex whose probe found nothing does not block a later vertex with the
                        ' same foot.
                        processedPolylinePointsCoveredOnce.Add(pt2)
                        ' AddX_4No_RecordToObject receives the "Hazards" key, the "WidthLines"
                        ' label, the obstruction's type and name and the hazard description; the
                        ' width point below gets the same values with "WidthPoints".
                        AddX_4No_RecordToObject(widthline, "Hazards", "WidthLines", [type], name, WidthPointDesc, tr)
                        ' Draw WidthPoint DBPoint at farthestPt
                        Dim wpPtDb As New DBPoint(farthestPt)
                        wpPtDb.ColorIndex = 2 ' Yellow
                        btr.AppendEntity(wpPtDb)
                        tr.AddNewlyCreatedDBObject(wpPtDb, True)
                        AddX_4No_RecordToObject(wpPtDb, "Hazards", "WidthPoints", [type], name, WidthPointDesc, tr)
                    End If
                    processed += 1
                Next
                ' obstructionCounter rises once per sorted obstruction, so the final message
                ' reports obstructionCounter - 1 as that count.
                obstructionCounter += 1
            Next

            ' Commit comes before AddWidthText is called, still inside the Using block.
            tr.Commit()

            ' Step 6: Add width text
            AddWidthText()

            ed.WriteMessage(vbLf & $"Numbered {obstructionCounter - 1} obstruction objects by chainage order.")
            ed.WriteMessage(vbLf & $"Processed {processed} vertices with sub-numbering and width lines.")
        End Using
    End Sub

End Module
