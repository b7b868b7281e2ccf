' Erases every model-space entity whose "CriticalSlope" xrecord carries the same group (second
' value) as a picked entity, and first trims matching vertices from "SlopeTop" polylines. A first
' pass over model space collects the ids to erase and a list of 2D points taken from the group's
' points and line ends, chosen by each entity's type tag (first value). A second pass, run only
' when points were found, removes polyline vertices lying within 0.0001 of any collected point.
' All edits happen in one transaction that is committed at the end.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry

Public Class Module_CriticalSlopeDelete

    <CommandMethod("CriticalSlopeDelete")>
    Public Sub CriticalSlopeDelete()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Prompt for CriticalSlope object
        Dim entRes As PromptEntityResult = ed.GetEntity("Select a CriticalSlope object: ")
        ' A cancelled or failed pick ends the command before any transaction is opened.
        If entRes.Status <> PromptStatus.OK Then Return

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim csObj = TryCast(tr.GetObject(entRes.ObjectId, OpenMode.ForRead), Entity)
            ' Returning inside the Using block disposes the transaction without committing, so the
            ' drawing is left unchanged.
            If csObj Is Nothing OrElse Not csObj.ExtensionDictionary.IsValid Then
                ed.WriteMessage(vbLf & "No ExtensionDictionary.")
                Return
            End If

            Dim xDict = CType(tr.GetObject(csObj.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
            If Not xDict.Contains("CriticalSlope") Then
                ed.WriteMessage(vbLf & "No CriticalSlope XRecord.")
                Return
            End If

            Dim CriticalSlope = CType(tr.GetObject(xDict("CriticalSlope"), OpenMode.ForRead), Xrecord)
            Dim values = CriticalSlope.Data.AsArray()
            ' The picked record must hold at least a type tag and a group; entities met later in
            ' the scan with shorter records are skipped rather than aborting.
            If values.Length < 2 Then
                ed.WriteMessage(vbLf & "CriticalSlope XRecord not in expected format.")
                Return
            End If

            Dim itemtype As String = values(0).Value.ToString()
            Dim group As String = values(1).Value.ToString()

            ' Get ModelSpace
            Dim bt = CType(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim ms = CType(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)

            ' Collect objects with matching group and type
            Dim objectsToDelete As New List(Of ObjectId)()
            Dim deletedVertices As Integer = 0
            Dim pointsToMatch As New List(Of Point2d)()

            For Each id As ObjectId In ms
                Dim ent As Entity = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                If ent Is Nothing OrElse Not ent.ExtensionDictionary.IsValid Then Continue For

                Dim xd = CType(tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                If Not xd.Contains("CriticalSlope") Then Continue For

                Dim rec = CType(tr.GetObject(xd("CriticalSlope"), OpenMode.ForRead), Xrecord)
                Dim vals = rec.Data.AsArray()
                If vals.Length < 2 Then Continue For

                Dim curGroup = vals(1).Value.ToString()
                ' The match is exact string equality on the group value, so the picked entity
                ' matches itself and is erased too when it lies in model space.
                If curGroup <> group Then Continue For

                ' Every group member is queued for erasing whatever its tag; an entity whose
                ' actual type does not fit its tag adds no point but is still erased.
                objectsToDelete.Add(id)

                ' Feature collection logic
                Select Case vals(0).Value.ToString()
                    Case "Points 2D"
                        Dim pointEnt = TryCast(ent, DBPoint)
                        If pointEnt IsNot Nothing Then
                            ' Z is dropped here and on the line ends, so vertex matching works in
                            ' plan only.
                            pointsToMatch.Add(New Point2d(pointEnt.Position.X, pointEnt.Position.Y))
                        End If
                    Case "Line2D1"
                        Dim lineEnt = TryCast(ent, Line)
                        If lineEnt IsNot Nothing Then
                            pointsToMatch.Add(New Point2d(lineEnt.StartPoint.X, lineEnt.StartPoint.Y))
                        End If
                    Case "Line2D2"
                        Dim lineEnt = TryCast(ent, Line)
                        If lineEnt IsNot Nothing Then
                            pointsToMatch.Add(New Point2d(lineEnt.EndPoint.X, lineEnt.EndPoint.Y))
                        End If
                End Select
            Next

            ' Delete matching vertices if xrecord is "Alignment" = "SlopeTop"
            If pointsToMatch.Count > 0 Then
                ' The second walk starts only after collection finishes, so every point from the
                ' group is known before any polyline is edited.
                For Each id As ObjectId In ms
                    Dim ent As Entity = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                    If ent Is Nothing OrElse Not ent.ExtensionDictionary.IsValid Then Continue For

                    Dim xd = CType(tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If Not xd.Contains("Alignment") Then Continue For

                    Dim alignRec = CType(tr.GetObject(xd("Alignment"), OpenMode.ForRead), Xrecord)
                    Dim alignVals = alignRec.Data.AsArray()
                    ' Only the first value of the Alignment record is checked; an empty record is
                    ' skipped.
                    If alignVals.Length < 1 OrElse alignVals(0).Value.ToString() <> "SlopeTop" Then Continue For

                    Dim poly = TryCast(ent, Polyline)
                    If poly IsNot Nothing Then
                        poly.UpgradeOpen()
                        Dim vertsToRemove As New List(Of Integer)

                        For i As Integer = 0 To poly.NumberOfVertices - 1
                            Dim pt = poly.GetPoint2dAt(i)
                            For Each match In pointsToMatch
                                ' Example: vertex (10, 5) against point (10.00005, 5) gives
                                ' distance 0.00005, so the vertex is removed; Exit For records
                                ' each vertex index once, in ascending order.
                                If pt.GetDistanceTo(match) < 0.0001 Then
                                    vertsToRemove.Add(i)
                                    Exit For
                                End If
                            Next
                        Next

                        ' Remove from highest index to lowest
                        For i As Integer = vertsToRemove.Count - 1 To 0 Step -1
                            ' Working backward keeps the remaining indexes valid. A three-vertex
                            ' polyline with all three matched loses index 2, and then each of the
                            ' other two removals is refused with a message.
                            If poly.NumberOfVertices > 2 Then
                                poly.RemoveVertexAt(vertsToRemove(i))
                                deletedVertices += 1
                            Else
                                ed.WriteMessage(vbLf & "Cannot remove vertex - polyline would have fewer than 2 vertices.")
                            End If
                        Next
                        poly.DowngradeOpen()
                    End If
                Next
            End If

            ' Delete main objects
            For Each idToDel In objectsToDelete
                Dim ent As Entity = CType(tr.GetObject(idToDel, OpenMode.ForWrite), Entity)
                ent.Erase()
            Next

            tr.Commit()
            ' The count is the number of queued ids, all of which were erased in the loop above.
            ed.WriteMessage(vbLf & String.Format("Deleted {0} objects with group {1}.", objectsToDelete.Count, group))
            ed.WriteMessage(vbLf & String.Format("Deleted {0} vertices from SlopeTop polylines.", deletedVertices))
        End Using
    End Sub

End Class
