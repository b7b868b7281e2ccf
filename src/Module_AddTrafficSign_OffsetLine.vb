' Draws a yellow offset line from each traffic-sign point in model space to its nearest point on
' the main alignment polyline, in order of distance along that alignment. The first pass keeps
' DBPoints whose Hazard xrecord starts with HazardObject and has the traffic-sign category as its
' second value. Each kept sign is then projected onto the alignment, and the signs are sorted by
' chainage. For each sign the command adds three tagged entities: the offset line, a point at the
' foot on the alignment and a copy of the sign point. Every entity is created in one transaction
' that is committed only at the end.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Reflection
Imports System.Runtime.Caching

Public Module Module_AddTrafficSign_OffsetLine
    <CommandMethod("AddTrafficSign_OffsetLine")>
    Public Sub AddTrafficSign_OffsetLine()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' The drawing is read or changed only when the licence check returns True; otherwise the
        ' command just prints a message.
        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity = False Then
            ed.WriteMessage(vbCrLf & "Licence Spring Security Failed!")
        Else
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                ' Model space is opened for write here because the offset lines and points are
                ' appended to it later in this same transaction.
                Dim btr As BlockTableRecord = CType(tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite), BlockTableRecord)

                Dim alignmentPolylines = GetAlignmentPolylines(tr, btr)
                If alignmentPolylines.Count = 0 Then
                    ed.WriteMessage(vbCrLf & "No alignment polyline found.")
                    ' Returning here disposes the transaction without committing it, and nothing
                    ' has been changed by then.
                    Return
                End If
                ' When several polylines are tagged AlignmentMain, only the first one found while
                ' iterating model space is used.
                Dim alignment As Polyline = alignmentPolylines(0)

                Dim allHazardPoints As New List(Of DBPoint)
                For Each id As ObjectId In btr
                    Dim ent As Entity = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                    If ent Is Nothing OrElse Not TypeOf ent Is DBPoint Then Continue For
                    Dim dbPoint As DBPoint = CType(ent, DBPoint)
                    ' A point without an extension dictionary cannot carry a Hazard xrecord, so it
                    ' is skipped before any dictionary lookup.
                    If dbPoint.ExtensionDictionary.IsNull Then Continue For

                    Dim extDict As DBDictionary = CType(tr.GetObject(dbPoint.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If Not extDict.Contains("Hazard") Then Continue For

                    Dim xrec As Xrecord = CType(tr.GetObject(extDict.GetAt("Hazard"), OpenMode.ForRead), Xrecord)

                    Dim dataList As List(Of TypedValue) = xrec.Data.Cast(Of TypedValue).ToList()
                    ' Only signs themselves (HazardObject) whose Hazard xrecord holds the traffic-sign
                    ' category as its second value are kept, not the points placed for them. Records
                    ' with fewer than two values are skipped.
                    If dataList.Count > 1 AndAlso dataList(0).Value.ToString() = "HazardObject" AndAlso dataList(1).Value.ToString() = "1200 Traffic Signs Or Signals" Then
                        allHazardPoints.Add(dbPoint)
                    End If
                Next

                If allHazardPoints.Count = 0 Then
                    ed.WriteMessage(vbCrLf & "No hazard DbPoints found with target tag.")
                    Return
                End If

                Dim layerName As String = "OffsetLines"
                ' The layer is set up before the loop because every offset line below is assigned
                ' to it by name.
                Module_Functions_Layers.AddLay(layerName,2)

                ' Collect points and project onto alignment
                Dim pts As New List(Of Tuple(Of DBPoint, Double, String))

                For Each dbPoint In allHazardPoints
                    ' Lookup hazard type if available
                    Dim hazardType As String = "Unknown Type"

                    ' Every point here already passed the Hazard check, so this mainly reads the
                    ' optional third value, the sign type. When a record has only two values, the
                    ' type stays Unknown Type.
                    If Not dbPoint.ExtensionDictionary.IsNull Then
                        Dim extDict = CType(tr.GetObject(dbPoint.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                        If extDict.Contains("Hazard") Then
                            Dim hazardId = extDict.GetAt("Hazard")
                            Dim xrec = CType(tr.GetObject(hazardId, OpenMode.ForRead), Xrecord)
                            Dim values = xrec.Data.Cast(Of TypedValue).ToList()
                            If values.Count > 2 Then
                                hazardType = values(2).Value.ToString()
                            End If
                        End If
                    End If

                    Dim pt As Point3d = dbPoint.Position
                    ' With extend set to False, the foot is kept within the polyline's ends, so
                    ' the chainage runs from 0 to the alignment length. For example, a sign at
                    ' (10,5) beside an alignment from (0,0) to (100,0) projects to (10,0), which
                    ' gives a chainage of 10.
                    Dim closestPt As Point3d = alignment.GetClosestPointTo(pt, False)
                    Dim chainageAlong As Double = alignment.GetDistAtPoint(closestPt)

                    pts.Add(New Tuple(Of DBPoint, Double, String)(dbPoint, chainageAlong, hazardType))
                Next

                ' Sort by chainage
                pts.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

                Dim doc2 As Document = Core.Application.DocumentManager.MdiActiveDocument
                ' These are drawing-wide point display settings, so they change how every DBPoint
                ' in the drawing is shown, not only the new ones.
                doc2.Database.Pdmode = 34
                doc2.Database.Pdsize = 0.4

                Dim newPointIndex As Integer = 1
                Dim addedPoints As New List(Of Point3d)

                For Each entry In pts
                    Dim dbPoint = entry.Item1
                    Dim originalChainage = entry.Item2
                    Dim hazardType = entry.Item3
                    Dim pointPos = dbPoint.Position
                    Dim closestPt As Point3d = alignment.GetClosestPointTo(pointPos, False)

                    ' Signs whose foot lies within 0.01 of a foot already processed are skipped,
                    ' so two signs at the same chainage produce only one set of entities.
                    If addedPoints.Any(Function(p) p.DistanceTo(closestPt) < 0.01) Then Continue For

                    ' The line has two vertices, sign first and foot second.
                    ' AddTrafficSign_OffsetText takes its first and last vertices as these two
                    ' ends.
                    Dim HazardLine = New Polyline()
                    HazardLine.AddVertexAt(0, New Point2d(pointPos.X, pointPos.Y), 0, 0, 0)
                    HazardLine.AddVertexAt(1, New Point2d(closestPt.X, closestPt.Y), 0, 0, 0)
                    HazardLine.ColorIndex = 2
                    HazardLine.Layer = layerName
                    btr.AppendEntity(HazardLine)
                    tr.AddNewlyCreatedDBObject(HazardLine, True)
                    ' The OffsetLines tag followed by the category is the pair that
                    ' AddTrafficSign_OffsetText filters on.
                    Module_AddxRecords.AddX_4No_RecordToObject(HazardLine, "Hazard", "OffsetLines", "1200 Traffic Signs Or Signals", hazardType, newPointIndex.ToString, tr)

                    Dim newPointClosest As New DBPoint(closestPt)
                    newPointClosest.ColorIndex = 6
                    btr.AppendEntity(newPointClosest)
                    tr.AddNewlyCreatedDBObject(newPointClosest, True)
                    ' The foot point, the sign copy and the line all share the same index, which
                    ' links the three entities made for one sign.
                    Module_AddxRecords.AddX_4No_RecordToObject(newPointClosest, "Hazard", "PointsAlignment", "1200 Traffic Signs Or Signals", hazardType, newPointIndex.ToString, tr)


                    Dim newPoint As New DBPoint(pointPos)
                    newPoint.ColorIndex = 3
                    btr.AppendEntity(newPoint)
                    tr.AddNewlyCreatedDBObject(newPoint, True)
                    Module_AddxRecords.AddX_4No_RecordToObject(newPoint, "Hazard", "PointsSigns", "1200 Traffic Signs Or Signals", hazardType, newPointIndex.ToString, tr)

                    addedPoints.Add(closestPt)
                    ' The index rises only for signs that are processed, so the count printed
                    ' below leaves out the skipped duplicates.
                    newPointIndex += 1
                Next

                ed.WriteMessage(vbCrLf & "Processed " & (newPointIndex - 1).ToString() & " hazard points by chainage order.")
                tr.Commit()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns every model-space polyline whose Alignment xrecord starts with AlignmentMain. The
    ''' list is empty when none exists, and the command then stops.
    ''' </summary>
    Private Function GetAlignmentPolylines(tr As Transaction, btr As BlockTableRecord) As List(Of Polyline)
        Dim alignmentLines As New List(Of Polyline)

        For Each id As ObjectId In btr
            Dim ent As Polyline = TryCast(tr.GetObject(id, OpenMode.ForRead), Polyline)
            ' Polylines without a valid extension dictionary id are filtered out before the
            ' dictionary is opened.
            If ent Is Nothing OrElse Not ent.ExtensionDictionary.IsValid Then Continue For

            Dim extDict As DBDictionary = TryCast(tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
            If extDict Is Nothing OrElse Not extDict.Contains("Alignment") Then Continue For

            Dim xRec As Xrecord = TryCast(tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)
            If xRec Is Nothing Then Continue For

            Dim dataValues As List(Of TypedValue) = xRec.Data.Cast(Of TypedValue).ToList()
            If dataValues.Count > 0 AndAlso dataValues(0).Value.ToString() = "AlignmentMain" Then
                alignmentLines.Add(ent)
            End If
        Next

        Return alignmentLines
    End Function

End Module
