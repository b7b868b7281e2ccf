Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module Module_ChainagePoints

    <CommandMethod("ChainagePoints")>
    Public Sub ChainagePoints()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Proceed only if necessary checks pass
        If Not LicenceSpring_CheckSecurity() Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Return
        End If

        Using tr As Transaction = db.TransactionManager.StartTransaction
            ' Model space is opened for write because new points are appended to it.
            Dim btr As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)

            ' --- 1) Gather polylines with "Alignment"="AlignmentMain" in their extension dictionary ---
            Dim alignmentPolys As List(Of Polyline) = GetAlignmentMainPolylines(tr, btr)
            If alignmentPolys.Count = 0 Then
                ed.WriteMessage(vbLf & "No AlignmentMain polylines found.")
                Return
            End If

            ' --- 2) Gather obstruction polylines with "Obstruction" = one of the listed categories ---
            Dim fenceCategories() As String = {"300 Fencing", "400 Parapets", "500 Drainage Features"}
            Dim allBTRPolys As List(Of Polyline) = GetAllPolylines(tr, btr)  ' all polylines
            Dim obstructionPolys As List(Of Polyline) = allBTRPolys.Where(Function(pl)
                                                                              If pl.ExtensionDictionary.IsNull Then Return False
                                                                              Dim dict As DBDictionary = tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead)
                                                                              If Not dict.Contains("Obstruction") Then Return False
                                                                              Dim xRec As Xrecord = tr.GetObject(dict.GetAt("Obstruction"), OpenMode.ForRead)
                                                                              Dim data As List(Of TypedValue) = xRec.Data.Cast(Of TypedValue).ToList()
                                                                              If data.Count = 0 Then Return False
                                                                              ' Only the first Xrecord value is tested, and it
                                                                              ' must match a category string exactly. This is the
                                                                              ' same test CollectPointData applies.
                                                                              Return fenceCategories.Contains(data(0).Value.ToString())
                                                                          End Function).ToList()

            If obstructionPolys.Count = 0 Then
                ed.WriteMessage(vbLf & "No obstruction polylines found.")
                Return
            End If

            ' --- 3) Sort obstructions by chainage of alignment's nearest point ---
            Dim sortedObs = SortObstructionsByChainage_f(obstructionPolys, alignmentPolys)

            Dim allPointData As List(Of PointData) = New List(Of PointData)

            For Each tuple In sortedObs
                Dim obsPoly As Polyline = tuple.Item1
                CollectPointData(obsPoly, alignmentPolys, allPointData, tr)
            Next

            ' Sort allPointData by Chainage (so numbering is ordered from start to end)
            allPointData = allPointData.OrderBy(Function(pd) pd.Chainage).ToList()

            ' Numbers start at 1 and follow one per stored point, with no gaps.
            Dim pointCounter As Integer = 1
            For Each pd In allPointData
                CreateChainagePoint(btr, tr, pd, pointCounter)
                pointCounter += 1
            Next

            ' Nothing is saved until this commit. The early returns above leave the transaction
            ' uncommitted before anything has been written.
            tr.Commit()
            ed.WriteMessage(vbLf & "Finished.")
        End Using
    End Sub

    ''' <summary>
    ''' One kept obstruction vertex, projected onto its nearest alignment.
    ''' </summary>
    Private Class PointData
        Public Property ObsVertex As Point3d
        Public Property AlignmentPoint As Point3d
        Public Property Angle As Double
        Public Property Chainage As Double
        Public Property ChainageStr As String
        Public Property FenceCategory As String
        Public Property AssetID As String
    End Class


    ''' <summary>
    ''' Adds one PointData for each kept vertex of obs. The category comes from the first value of
    ''' the "Obstruction" Xrecord and the asset ID from the second, left empty if absent.
    ''' </summary>
    Private Sub CollectPointData(obs As Polyline, alignments As List(Of Polyline), allPointData As List(Of PointData), tr As Transaction)
        ' 1) Define the list of fence categories we want to process
        Dim fenceCategories As New HashSet(Of String) From {
        "300 Fencing",
        "400 Parapets",
        "500 Drainage Features"
    }

        ' 2) Read the Xrecord from the obstruction polyline's extension dictionary
        Dim obsCategory As String = ""
        Dim obsAssetID As String = ""

        If Not obs.ExtensionDictionary.IsNull Then
            Dim obsDict As DBDictionary = tr.GetObject(obs.ExtensionDictionary, OpenMode.ForRead)
            If obsDict.Contains("Obstruction") Then
                Dim xRecId As ObjectId = obsDict.GetAt("Obstruction")
                Dim xRec As Xrecord = tr.GetObject(xRecId, OpenMode.ForRead)

                ' Convert xRec.Data into a List(Of TypedValue)
                Dim dataList As List(Of TypedValue) = xRec.Data.Cast(Of TypedValue)().ToList()
                If dataList.Count > 0 Then obsCategory = dataList(0).Value.ToString()
                If dataList.Count > 1 Then obsAssetID = dataList(1).Value.ToString()
            End If
        End If

        ' 3) Check if the obstruction's category is one we want
        If Not fenceCategories.Contains(obsCategory) Then Exit Sub

        ' 4) We'll track the alignment points we've already used so that no duplicates get the same alignmentPt
        Dim usedPoints As New List(Of Point3d)

        ' 5) Iterate over the obstruction's vertices
        For i As Integer = 0 To obs.NumberOfVertices - 1
            ' Get the obs vertex
            Dim obsVertexPt As Point3d = obs.GetPoint3dAt(i)

            ' Find the alignment whose closest point is nearest to this obsVertexPt
            Dim closestAlignment As Polyline = Nothing
            Dim closestAlignPt As Point3d = Nothing
            Dim shortestDist As Double = Double.MaxValue

            For Each alignPoly As Polyline In alignments
                ' Passing False keeps the foot point on the polyline itself, never on an extension
                ' past its ends.
                Dim tempPt As Point3d = alignPoly.GetClosestPointTo(obsVertexPt, False)
                Dim dist As Double = obsVertexPt.DistanceTo(tempPt)
                ' A strict comparison means that on a tie the alignment earlier in the list wins.
                If dist < shortestDist Then
                    shortestDist = dist
                    closestAlignPt = tempPt
                    closestAlignment = alignPoly
                End If
            Next

            ' If we never found a nearest alignment or alignment point, skip
            If closestAlignment Is Nothing Then Continue For

            ' If we already assigned this alignment point to another obs vertex, skip
            If usedPoints.Any(Function(p) p.DistanceTo(closestAlignPt) < 0.01) Then
                Continue For
            End If

            ' ** Check if the line from obsVertexPt to closestAlignPt crosses over the obstruction polygon **
            If IntersectsSelfImproved(obs, obsVertexPt, closestAlignPt) Then
                Continue For
            End If

            ' 6) Passed the crossing check and haven't used that alignment point already

            ' --- Angle from obsVertexPt to closestAlignPt ---
            Dim dx As Double = closestAlignPt.X - obsVertexPt.X
            Dim dy As Double = closestAlignPt.Y - obsVertexPt.Y
            ' Atan2 returns radians in (-π, π]. A foot point directly north of the vertex (dx = 0,
            ' dy = 5) gives π/2.
            Dim angleRad As Double = Math.Atan2(dy, dx)

            ' --- Compute chainage ---
            Dim chainageVal As Double = 0.0
            Dim chainageStr As String = ""
            Try
                ' Chainage is the length along the polyline from its first vertex. For example,
                ' with straight segments of 10, 20 and 30, parameter 2.5 gives 10 + 20 + 0.5 × 30
                ' = 45.
                Dim param As Double = closestAlignment.GetParameterAtPoint(closestAlignPt)
                Dim dist As Double = closestAlignment.GetDistanceAtParameter(param)
                chainageVal = dist
                chainageStr = dist.ToString("F2")
            Catch
                chainageVal = 0.0
                chainageStr = "0.00"
            End Try

            ' --- Store point data ---
            Dim pd As New PointData() With {
            .ObsVertex = obsVertexPt,
            .AlignmentPoint = closestAlignPt,
            .Angle = angleRad,
            .Chainage = chainageVal,
            .ChainageStr = chainageStr,
            .FenceCategory = obsCategory,
            .AssetID = obsAssetID
        }
            allPointData.Add(pd)

            ' Mark this alignment point as used so no other obs vertex can claim it
            usedPoints.Add(closestAlignPt)
        Next
    End Sub


    Private Sub CreateChainagePoint(btr As BlockTableRecord, tr As Transaction, pointData As PointData, pointCounter As Integer)

        Dim ChainagePointsLayer As String = "ChainagePoints"

        AddLay(ChainagePointsLayer, 4)

        Sub_AddTextStyle_Simplex()

        ' Create the point at the alignment point
        Dim pt As New DBPoint(pointData.AlignmentPoint)

        btr.AppendEntity(pt)

        tr.AddNewlyCreatedDBObject(pt, True)

        ' A new DBPoint has no extension dictionary. It is created only after the point is
        ' appended, so the dictionary belongs to an object already in the database.
        If pt.ExtensionDictionary.IsNull OrElse Not pt.ExtensionDictionary.IsValid Then
            pt.CreateExtensionDictionary()
        End If


        Dim dict As DBDictionary = tr.GetObject(pt.ExtensionDictionary, OpenMode.ForWrite)

        ' Replace any existing "Hazards" Xrecord with "ChainagePoints", the fence category and the point number

        If dict.Contains("Hazards") Then
            ' The old Xrecord is erased so the "Hazards" key can point to the new one.
            Dim existingXRec As DBObject = dict.GetAt("Hazards").GetObject(OpenMode.ForWrite)
            existingXRec.Erase()
        End If
        Dim xRec = New Xrecord()
        xRec.Data = New ResultBuffer(
           New TypedValue(DxfCode.Text, "ChainagePoints"),
           New TypedValue(DxfCode.Text, pointData.FenceCategory),
           New TypedValue(DxfCode.Text, pointCounter.ToString()))
        ' SetAt makes the dictionary own the Xrecord, and AddNewlyCreatedDBObject adds it to the
        ' transaction. Both are needed for it to persist on commit.
        dict.SetAt("Hazards", xRec)
        tr.AddNewlyCreatedDBObject(xRec, True)

    End Sub


    ''' <summary>
    ''' Only lightweight Polyline entities are matched; Polyline2d and Polyline3d are never
    ''' included.
    ''' </summary>
    Private Function GetAlignmentMainPolylines(tr As Transaction, btr As BlockTableRecord) As List(Of Polyline)
        ' Returns a list of polylines that have Xrecord: "Alignment"="AlignmentMain"
        Dim resultList As New List(Of Polyline)

        For Each entId As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(entId, OpenMode.ForRead), Entity)
            If ent Is Nothing Then Continue For
            If Not TypeOf ent Is Polyline Then Continue For

            Dim pl As Polyline = CType(ent, Polyline)
            If pl.ExtensionDictionary.IsNull Then Continue For

            Dim dict As DBDictionary = tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead)
            If dict.Contains("Alignment") Then
                Dim xRec As Xrecord = tr.GetObject(dict.GetAt("Alignment"), OpenMode.ForRead)
                Dim data As List(Of TypedValue) = xRec.Data.Cast(Of TypedValue)().ToList()
                If data.Count > 0 Then
                    If data(0).Value.ToString() = "AlignmentMain" Then
                        resultList.Add(pl)
                    End If
                End If
            End If
        Next

        Return resultList
    End Function


    Private Function GetAllPolylines(tr As Transaction, btr As BlockTableRecord) As List(Of Polyline)
        Dim allPolys As New List(Of Polyline)
        For Each entId As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(entId, OpenMode.ForRead), Entity)
            If ent Is Nothing Then Continue For
            If TypeOf ent Is Polyline Then
                allPolys.Add(ent)
            End If
        Next
        Return allPolys
    End Function


    ''' <summary>
    ''' Returns True when the segment from startPt to endPt crosses an edge of obs anywhere except
    ''' at its two ends.
    ''' </summary>
    Private Function IntersectsSelfImproved(obs As Polyline, startPt As Point3d, endPt As Point3d) As Boolean
        ' Build a LineSegment3d from the two points
        Dim testSegment As New LineSegment3d(startPt, endPt)

        ' Loop over obs vertices pairwise
        For i As Integer = 0 To obs.NumberOfVertices - 1
            ' If polyline is closed, handle the segment from last vertex to first vertex
            Dim nextIndex As Integer = If(i = obs.NumberOfVertices - 1 AndAlso obs.Closed, 0, i + 1)
            ' On an open polyline the last vertex has no following edge.
            If nextIndex >= obs.NumberOfVertices Then Continue For

            Dim vStart As Point3d = obs.GetPoint3dAt(i)
            Dim vEnd As Point3d = obs.GetPoint3dAt(nextIndex)

            ' Skip edges that touch the start of our test segment
            ' (i.e., if one of these vertices is basically at startPt)
            If vStart.DistanceTo(startPt) < 0.001 OrElse vEnd.DistanceTo(startPt) < 0.001 Then
                Continue For
            End If

            ' Make a LineSegment3d for the obs edge
            Dim edgeSeg As New LineSegment3d(vStart, vEnd)

            ' Check for an intersection point (if any)
            Dim intersectionPoints As Point3d() = testSegment.IntersectWith(edgeSeg)
            If intersectionPoints IsNot Nothing AndAlso intersectionPoints.Length > 0 Then
                ' Each intersection point is an actual crossing, but might be the same as the endpoint
                ' we exclude if it's basically the same as startPt or endPt.
                For Each ip In intersectionPoints
                    ' A contact within 0.001 of either end is only a touch, not a crossing.
                    If ip.DistanceTo(startPt) > 0.001 AndAlso ip.DistanceTo(endPt) > 0.001 Then
                        ' If we get here, it's a real crossing
                        Return True
                    End If
                Next
            End If
        Next

        ' If we made it here, no crossing was detected
        Return False
    End Function


End Module
