' The ChainageText command labels obstruction vertices with their chainage along main alignment
' polylines in model space. It collects alignments tagged "AlignmentMain" and obstructions whose
' "Obstruction" xrecord names one of three categories. For each obstruction vertex it snaps to the
' nearest alignment, drops candidates whose connecting line crosses the obstruction, and measures
' the distance along that alignment. It then places cyan text per alignment in chainage order,
' skipping repeated points, and tags each text with a "Hazards" xrecord. All work runs in one
' transaction that is committed only after every text is placed, so an early exit commits nothing.
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Runtime.InteropServices
Imports System.Linq

Public Module Module_ChainageText

    ''' <summary>
    ''' One candidate label, built in step 5 and used in step 7: alignId groups candidates per
    ''' alignment, chainage orders them, and bestPt is both the text anchor and the key for skipping
    ''' duplicates.
    ''' </summary>
    Private Structure PotentialTextInfo
        Dim chainage As Double
        Dim alignId As ObjectId
        Dim bestPt As Point3d        ' snapped point on the alignment
        Dim origPt As Point3d        ' original obstruction vertex
        Dim angle As Double          ' text rotation (facing obstruction vertex)
        Dim chainageStr As String    ' "23.45"
        Dim fenceCategory As String  ' category name (e.g., "300 Fencing")
    End Structure

    <CommandMethod("ChainageText")>
    Public Sub ChainageText()

        Dim doc = DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor

        ' The licence is checked before any transaction is opened, so a failure leaves the drawing
        ' untouched.
        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' --- Start a transaction ---
        Using tr = db.TransactionManager.StartTransaction()
            ' Model space is opened for write because the new text is appended here, and both
            ' scanning helpers walk this same record, so only model-space polylines are ever
            ' considered.
            Dim btr = DirectCast(tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite), BlockTableRecord)

            ' === 1. Get all AlignmentMain polylines ===
            Dim alignPolys As List(Of Polyline) = GetAlignmentMainPolylines(tr, btr)
            ' Exit Sub inside the Using block disposes the transaction without Commit.
            If alignPolys.Count = 0 Then
                ed.WriteMessage(vbLf & "No AlignmentMain polylines found.")
                Exit Sub
            End If

            ' === 2. Load obstruction categories ===
            Dim obsCategories() As String = {"300 Fencing", "400 Parapets", "500 Drainage Features"}

            ' === 3. Get all polylines from the drawing ===
            Dim allPolys = GetAllPolylines(tr, btr)
            ' A polyline is kept only if its extension dictionary holds an "Obstruction" xrecord
            ' whose first value, as text, is one of obsCategories. A polyline with no dictionary,
            ' no such key or an empty xrecord is dropped.
            Dim allObstructionPolys = allPolys.Where(Function(pl As Polyline) As Boolean
                                                         If pl.ExtensionDictionary.IsNull Then Return False
                                                         Dim plDict = CType(tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                                                         If Not plDict.Contains("Obstruction") Then Return False
                                                         Dim plXrec = CType(tr.GetObject(plDict.GetAt("Obstruction"), OpenMode.ForRead), Xrecord)
                                                         Dim plTvList As List(Of TypedValue) = plXrec.Data.Cast(Of TypedValue).ToList()
                                                         If plTvList.Count = 0 Then Return False
                                                         Return obsCategories.Contains(plTvList(0).Value.ToString())
                                                     End Function).ToList()
            If allObstructionPolys.Count = 0 Then
                ed.WriteMessage(vbLf & "No obstruction polylines found.")
                Exit Sub
            End If

            ' === 4. Sort obstructions by chainage ===
            Dim obsChainageResult = Module_SplitFunctions.SortObstructionsByChainage_f(allObstructionPolys, alignPolys)

            ' === 5. Precompute the best text points ===
            ' For each obstruction vertex (filtered by category), find the closest AlignmentMain point
            ' and record the chainage value (using the alignment's own parameter/distance conversion).
            Dim allPotentialPoints As New List(Of PotentialTextInfo)
            Dim chainageTextLayer As String = "Chainage - Obstructions"
            Call Module_Functions_Layers.AddLay(chainageTextLayer, 4)
            Module_ddTextStyle.Sub_AddTextStyle_Simplex()
            ' Used only to reach the text style table when the text is placed.
            Dim acCurDb As Database = HostApplicationServices.WorkingDatabase

            ' Only generate text for these categories
            Dim allowedCategories As New HashSet(Of String) From {
            "300 Fencing", "400 Parapets", "500 Drainage Features"
            }

            ' Only Item1 of each result tuple is read. The category is re-read from the same
            ' xrecord because the sorted result carries only the polyline.
            For Each obsTuple In obsChainageResult
                Dim obsPoly As Polyline = obsTuple.Item1

                ' Get the fence category for this obstruction
                Dim obsCategory As String = ""
                If Not obsPoly.ExtensionDictionary.IsNull Then
                    Dim obsDict = CType(tr.GetObject(obsPoly.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If obsDict.Contains("Obstruction") Then
                        Dim obsXrecId = obsDict.GetAt("Obstruction")
                        Dim obsXrec = CType(tr.GetObject(obsXrecId, OpenMode.ForRead), Xrecord)
                        Dim obsTvList As List(Of TypedValue) = obsXrec.Data.Cast(Of TypedValue).ToList()
                        If obsTvList.Count > 0 Then
                            obsCategory = obsTvList(0).Value.ToString()
                        End If
                    End If
                End If

                ' Skip if not an allowed category
                If Not allowedCategories.Contains(obsCategory) Then Continue For

                ' Every vertex is a label candidate, so an obstruction with n vertices can yield
                ' up to n texts before duplicates are removed.
                Dim numVerts = obsPoly.NumberOfVertices
                For i As Integer = 0 To numVerts - 1
                    Dim vPt = obsPoly.GetPoint3dAt(i)
                    ' Because the test below is strict, ties between alignments at equal distance
                    ' keep the earlier alignment in alignPolys.
                    Dim bestDist As Double = Double.MaxValue
                    Dim bestPt As New Point3d
                    Dim bestAlignId As ObjectId = ObjectId.Null
                    For Each alignPoly In alignPolys
                        ' With extend set to False, the snap stays on the alignment itself, so a
                        ' vertex beyond an alignment's end snaps to that end point.
                        Dim pt As Point3d = alignPoly.GetClosestPointTo(vPt, False)
                        Dim d As Double = vPt.DistanceTo(pt)
                        If d < bestDist Then
                            bestDist = d
                            bestPt = pt
                            bestAlignId = alignPoly.ObjectId
                        End If
                    Next
                    ' Reached only if no alignment produced a distance below the starting
                    ' Double.MaxValue.
                    If bestAlignId.IsNull OrElse bestDist = Double.MaxValue Then
                        Continue For
                    End If
                    ' Skip if this candidate text does not have a direct path (i.e. its connection line intersects the obstruction)
                    If IntersectsSelfImproved(obsPoly, vPt, bestPt) Then
                        Continue For
                    End If
                    ' Compute text rotation so text "faces" the obstruction vertex.
                    Dim dx As Double = bestPt.X - vPt.X
                    Dim dy As Double = bestPt.Y - vPt.Y
                    Dim angleToObs As Double = Math.Atan2(dy, dx)
                    ' Compute chainage using the corresponding alignment's conversion.
                    Dim chainageStr As String = ""
                    Dim chainageVal As Double = 0.0
                    ' Chainage is the distance along the alignment from its start to the snapped
                    ' point; 23.456 becomes "23.46". On any failure the label reads "0.00" and
                    ' chainageVal stays 0.0, so that candidate sorts first.
                    Try
                        Dim alignPoly As Polyline = CType(tr.GetObject(bestAlignId, OpenMode.ForRead), Polyline)
                        Dim par As Double = alignPoly.GetParameterAtPoint(bestPt)
                        chainageVal = alignPoly.GetDistanceAtParameter(par)
                        chainageStr = chainageVal.ToString("F2")
                    Catch
                        chainageStr = "0.00"
                    End Try

                    allPotentialPoints.Add(New PotentialTextInfo With {
                    .chainage = chainageVal,
                    .alignId = bestAlignId,
                    .bestPt = bestPt,
                    .origPt = vPt,
                    .angle = angleToObs,
                    .chainageStr = chainageStr,
                    .fenceCategory = obsCategory
                })
                Next
            Next

            ' === 6. Start the Hazards "Text" index ===
            Dim textIndex As Integer = 1

            ' === 7. For each AlignmentMain polyline, place its chainage text, sorted by chainage,
            ' skipping any candidate that lies on an already placed point.
            ' The obstruction category is written to the Hazards record of each text.
            Dim styleTable = CType(tr.GetObject(acCurDb.TextStyleTableId, OpenMode.ForRead), TextStyleTable)
            For Each alignPoly In alignPolys

                ' Only candidates snapped to this alignment are used. OrderBy is stable, so
                ' candidates with equal chainage keep the vertex order in which they were
                ' collected.
                Dim groupPoints = allPotentialPoints.Where(Function(p) p.alignId.Equals(alignPoly.ObjectId)) _
                               .OrderBy(Function(p) p.chainage) _
                               .ToList()
                Dim placedPts As New List(Of Point3d)
                For Each candidate In groupPoints
                    ' A candidate within 0.01 of an already placed point on the same alignment is
                    ' skipped, so vertices of different obstructions that snap to the same spot
                    ' get one label. The lowest-chainage candidate wins.
                    If placedPts.Any(Function(x) x.DistanceTo(candidate.bestPt) < 0.01) Then Continue For
                    Dim dbText As New DBText()
                    dbText.Position = candidate.bestPt
                    dbText.TextString = "CH: " & candidate.chainageStr
                    dbText.Height = 0.4
                    dbText.Rotation = candidate.angle
                    dbText.Layer = chainageTextLayer
                    dbText.ColorIndex = 4 ' Cyan
                    ' With left or middle justification, AlignmentPoint is the anchor, so it is
                    ' set to the same snapped point as Position.
                    dbText.HorizontalMode = TextHorizontalMode.TextLeft
                    dbText.VerticalMode = TextVerticalMode.TextVerticalMid
                    dbText.AlignmentPoint = candidate.bestPt
                    dbText.Position = candidate.bestPt
                    ' Set text style if available.
                    If styleTable.Has("simplex") Then
                        dbText.TextStyleId = styleTable("simplex")
                    End If
                    ' The text must be appended and added to the transaction first, because an
                    ' extension dictionary can only be created for an object that is already in
                    ' the database.
                    btr.AppendEntity(dbText)
                    tr.AddNewlyCreatedDBObject(dbText, True)
                    'this is needed to add the xRecord to dbText
                    If dbText.ExtensionDictionary.IsNull OrElse Not dbText.ExtensionDictionary.IsValid Then
                        dbText.CreateExtensionDictionary()
                    End If
                    Dim extElemDict As DBDictionary = tr.GetObject(dbText.ExtensionDictionary, OpenMode.ForWrite)


                    ' Overwrite "Hazards" key entry with the new xRecord.
                    Dim xrec As Xrecord
                    ' Any existing "Hazards" entry is erased before SetAt stores the new xrecord
                    ' under that key.
                    If extElemDict.Contains("Hazards") Then
                        Dim oldHazard As DBObject = tr.GetObject(extElemDict.GetAt("Hazards"), OpenMode.ForWrite)
                        oldHazard.Erase() ' Remove the old xrecord.
                    End If

                    xrec = New Xrecord()
                    ' Record layout: value 0 marks the text as "ChainageText", value 1 is the
                    ' obstruction category, and value 2 is the running index as text.
                    xrec.Data = New ResultBuffer(
                        New TypedValue(DxfCode.Text, "ChainageText"),
                        New TypedValue(DxfCode.Text, candidate.fenceCategory),
                        New TypedValue(DxfCode.Text, textIndex.ToString())  ' New child text index
                    )
                    extElemDict.SetAt("Hazards", xrec)
                    ' The xrecord is registered with the transaction after SetAt has made it part
                    ' of the dictionary.
                    tr.AddNewlyCreatedDBObject(xrec, True)


                    ' Recorded so that later candidates on this alignment at the same spot are
                    ' skipped.
                    placedPts.Add(candidate.bestPt)

                    textIndex += 1
                Next
            Next

            ' No file output; all we do is create text in the drawing.
            tr.Commit()
            ed.WriteMessage(vbLf & "Finished.")
        End Using
    End Sub

    ''' <summary>
    ''' Returns all polylines in the current space that have XData indicating "AlignmentMain".
    ''' </summary>
    Private Function GetAlignmentMainPolylines(ByVal tr As Transaction, ByVal btr As BlockTableRecord) As List(Of Polyline)
        Dim result As New List(Of Polyline)
        For Each objId As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)
            If ent IsNot Nothing AndAlso TypeOf ent Is Polyline Then
                Dim pl As Polyline = CType(ent, Polyline)
                If Not pl.ExtensionDictionary.IsNull Then
                    Dim extDict = CType(tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If extDict.Contains("Alignment") Then
                        Dim xrec = CType(tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)
                        Dim tvList As List(Of TypedValue) = xrec.Data.Cast(Of TypedValue).ToList()
                        If tvList.Count > 0 AndAlso tvList(0).Value.ToString() = "AlignmentMain" Then
                            result.Add(pl)
                        End If
                    End If
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns every lightweight Polyline in the record with no filtering, so alignment polylines
    ''' are included and are removed later only if they lack a matching "Obstruction" xrecord.
    ''' </summary>
    Private Function GetAllPolylines(ByVal tr As Transaction, ByVal btr As BlockTableRecord) As List(Of Polyline)
        Dim result As New List(Of Polyline)
        For Each objId As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)
            If ent IsNot Nothing AndAlso TypeOf ent Is Polyline Then
                result.Add(CType(ent, Polyline))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Improved self-intersection test: returns True if the straight line from startPt to endPt crosses any segment of obs (in its interior).
    ''' </summary>
    Private Function IntersectsSelfImproved(ByVal obs As Polyline, ByVal startPt As Point3d, ByVal endPt As Point3d) As Boolean
        Dim candidateLine As New LineSegment3d(startPt, endPt)
        For i As Integer = 0 To obs.NumberOfVertices - 1
            ' On a closed polyline the last vertex pairs with vertex 0 to form the closing edge.
            Dim nextIndex As Integer = If(i = obs.NumberOfVertices - 1 AndAlso obs.Closed, 0, i + 1)
            ' On an open polyline the last vertex has no following vertex, so it forms no edge.
            If nextIndex >= obs.NumberOfVertices Then Continue For
            Dim pt1 = obs.GetPoint3dAt(i)
            Dim pt2 = obs.GetPoint3dAt(nextIndex)
            ' Skip segment if it shares the start point.
            If pt1.DistanceTo(startPt) < 0.001 OrElse pt2.DistanceTo(startPt) < 0.001 Then Continue For
            Dim seg As New LineSegment3d(pt1, pt2)
            Dim intersections As Point3d() = candidateLine.IntersectWith(seg)
            If intersections IsNot Nothing AndAlso intersections.Length > 0 Then
                For Each ipt As Point3d In intersections
                    ' Contacts within 0.001 of either end are ignored, so only crossings strictly
                    ' inside the line count.
                    If ipt.DistanceTo(startPt) > 0.001 AndAlso ipt.DistanceTo(endPt) > 0.001 Then
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

End Module
