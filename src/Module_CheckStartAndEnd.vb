' Finds three model-space polylines whose extension dictionary holds an "Alignment" Xrecord naming
' their role (AlignmentMain, SlopeTop or SlopeBack), then checks how each end of the two slope
' polylines meets the main alignment. Each slope end is projected onto the alignment, and the
' offset vector from that foot point is compared with the alignment's direction there, taken from
' GetMainTangentAt. An end passes when the offset is perpendicular within tolerance or the end
' lies very close to the alignment. The four verdicts are written to the command line, and no
' object is modified.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Public Module Module_CheckStartAndEnd
    <CommandMethod("CheckStartAndEnd")>
    Public Sub CheckStartAndEnd()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Dim alignmentMain As Polyline = Nothing
        Dim polySlopeTop As Polyline = Nothing
        Dim polySlopeBack As Polyline = Nothing

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

                ' If two polylines carry the same role, the one met later in model-space order
                ' overwrites the earlier.
                For Each id As ObjectId In btr
                    Dim obj As DBObject = tr.GetObject(id, OpenMode.ForRead)
                    If TypeOf obj Is Polyline Then
                        Dim ent As Entity = obj
                        If ent.ExtensionDictionary = ObjectId.Null Then Continue For
                        Dim extDict As DBDictionary = tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead)
                        If extDict.Contains("Alignment") Then
                            Dim alignmentXRec As Xrecord = tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead)
                            For Each item As TypedValue In alignmentXRec.Data
                                If item.TypeCode = DxfCode.Text Then
                                    Select Case item.Value.ToString()
                                        Case "AlignmentMain" : alignmentMain = obj
                                        Case "SlopeTop" : polySlopeTop = obj
                                        Case "SlopeBack" : polySlopeBack = obj
                                    End Select
                                    ' Only the first text value in the Xrecord is examined, even
                                    ' when it matches none of the three roles.
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next

                If alignmentMain Is Nothing OrElse polySlopeTop Is Nothing OrElse polySlopeBack Is Nothing Then
                    ed.WriteMessage(vbCrLf & "[CheckStartAndEnd] ERROR: One or more polylines not found.")
                    tr.Commit()
                    Exit Sub
                End If

                ' This bounds the absolute cosine between the offset and the tangent, so 0.01
                ' accepts offsets within about 0.57 degrees of perpendicular.
                Dim tolAbsDot As Double = 0.01
                Dim topNum As Integer = polySlopeTop.NumberOfVertices
                Dim topStartPt2D As Point2d = polySlopeTop.GetPoint2dAt(0)
                ' An empty polyline makes this index -1, which throws and is reported by the Catch
                ' below.
                Dim topEndPt2D As Point2d = polySlopeTop.GetPoint2dAt(topNum - 1)

                ' With extension off, an end lying beyond the alignment's end projects onto that
                ' endpoint, so its offset need not be perpendicular there.
                Dim topStartOnAl As Point3d = alignmentMain.GetClosestPointTo(New Point3d(topStartPt2D.X, topStartPt2D.Y, 0.0), False)
                Dim topEndOnAl As Point3d = alignmentMain.GetClosestPointTo(New Point3d(topEndPt2D.X, topEndPt2D.Y, 0.0), False)

                ' Example: if the alignment runs along the X axis and the top start is (5,3), the
                ' foot point is (5,0), the offset is (0,3) and the tangent is (1,0), giving a dot
                ' product of 0 and a PASS.
                Dim topStartVec As Vector2d = topStartPt2D - New Point2d(topStartOnAl.X, topStartOnAl.Y)
                Dim topEndVec As Vector2d = topEndPt2D - New Point2d(topEndOnAl.X, topEndOnAl.Y)
                Dim tanTopStart As Vector2d = GetMainTangentAt(alignmentMain, topStartOnAl)
                Dim tanTopEnd As Vector2d = GetMainTangentAt(alignmentMain, topEndOnAl)

                Dim backNum As Integer = polySlopeBack.NumberOfVertices
                Dim backStartPt2D As Point2d = polySlopeBack.GetPoint2dAt(0)
                Dim backEndPt2D As Point2d = polySlopeBack.GetPoint2dAt(backNum - 1)

                Dim backStartOnAl As Point3d = alignmentMain.GetClosestPointTo(New Point3d(backStartPt2D.X, backStartPt2D.Y, 0.0), False)
                Dim backEndOnAl As Point3d = alignmentMain.GetClosestPointTo(New Point3d(backEndPt2D.X, backEndPt2D.Y, 0.0), False)

                Dim backStartVec As Vector2d = backStartPt2D - New Point2d(backStartOnAl.X, backStartOnAl.Y)
                Dim backEndVec As Vector2d = backEndPt2D - New Point2d(backEndOnAl.X, backEndOnAl.Y)
                Dim tanBackStart As Vector2d = GetMainTangentAt(alignmentMain, backStartOnAl)
                Dim tanBackEnd As Vector2d = GetMainTangentAt(alignmentMain, backEndOnAl)

                ' An offset of 0.001 or less is too short to normalise, so it gets the worst value
                ' 1.0. It still passes, because the 0.05 distance test below also covers it.
                Dim absDotTopStart As Double = If(topStartVec.Length > 0.001,
                    Math.Abs(topStartVec.GetNormal().DotProduct(tanTopStart)), 1.0)
                Dim absDotTopEnd As Double = If(topEndVec.Length > 0.001,
                    Math.Abs(topEndVec.GetNormal().DotProduct(tanTopEnd)), 1.0)
                Dim absDotBackStart As Double = If(backStartVec.Length > 0.001,
                    Math.Abs(backStartVec.GetNormal().DotProduct(tanBackStart)), 1.0)
                Dim absDotBackEnd As Double = If(backEndVec.Length > 0.001,
                    Math.Abs(backEndVec.GetNormal().DotProduct(tanBackEnd)), 1.0)

                ' An end within 0.05 of the alignment passes whatever its angle.
                Dim minDistSegment As Double = 0.05
                Dim topStartBelowSegLen As Boolean = (topStartVec.Length <= minDistSegment)
                Dim topEndBelowSegLen As Boolean = (topEndVec.Length <= minDistSegment)
                Dim backStartBelowSegLen As Boolean = (backStartVec.Length <= minDistSegment)
                Dim backEndBelowSegLen As Boolean = (backEndVec.Length <= minDistSegment)

                ed.WriteMessage(vbCrLf & "=== CheckStartAndEnd Results ===")
                ' An end reads PASS when either the angle test or the distance test holds.
                ed.WriteMessage(vbCrLf & $"SlopeTop  START: {If(absDotTopStart <= tolAbsDot OrElse topStartBelowSegLen, "PASS", "FAIL")}")
                ed.WriteMessage(vbCrLf & $"SlopeTop  END:   {If(absDotTopEnd <= tolAbsDot OrElse topEndBelowSegLen, "PASS", "FAIL")}")
                ed.WriteMessage(vbCrLf & $"SlopeBack START: {If(absDotBackStart <= tolAbsDot OrElse backStartBelowSegLen, "PASS", "FAIL")}")
                ed.WriteMessage(vbCrLf & $"SlopeBack END:   {If(absDotBackEnd <= tolAbsDot OrElse backEndBelowSegLen, "PASS", "FAIL")}")
                ed.WriteMessage(vbCrLf & "================================")

                tr.Commit()

            Catch ex As Exception
                ' The transaction is left uncommitted here, and the Using disposes of it.
                ed.WriteMessage(vbCrLf & "[CheckStartAndEnd] Exception: " & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns the unit direction of the segment nearest pt. Bulges are ignored, so an arc segment
    ''' gives its chord direction. Falls back to (1,0) when there are fewer than two vertices.
    ''' </summary>
    Private Function GetMainTangentAt(poly As Polyline, pt As Point3d) As Vector2d
        Dim minDist As Double = Double.MaxValue
        Dim resultVector As Vector2d = New Vector2d(1.0, 0.0)
        Dim targetPt As New Point2d(pt.X, pt.Y)

        ' Only segments from vertex i to i+1 are visited, so a closed polyline's closing segment
        ' is not considered.
        For i As Integer = 0 To poly.NumberOfVertices - 2
            Dim p0 As Point2d = poly.GetPoint2dAt(i)
            Dim p1 As Point2d = poly.GetPoint2dAt(i + 1)
            ' The distance is to the segment itself, so a long segment's far end beats a short
            ' neighbour whose midpoint is nearer.
            Dim seg As Vector2d = p1 - p0
            ' t is the projection of the target onto the segment, clamped to 0..1. Example: for p0
            ' (0,0), p1 (10,0) and target (12,3), t = 120/100 = 1.2, which clamps to 1, so the
            ' nearest point is (10,0) at a distance of about 3.61. A zero-length segment uses t =
            ' 0.
            Dim t As Double = If(seg.Length > 0, Math.Max(0.0, Math.Min(1.0, (targetPt - p0).DotProduct(seg) / (seg.Length * seg.Length))), 0.0)
            Dim dist As Double = New Point2d(p0.X + seg.X * t, p0.Y + seg.Y * t).GetDistanceTo(targetPt)
            ' The comparison is strict, so on a tie the earlier segment wins. A foot point exactly
            ' on a shared vertex therefore gets the incoming segment's direction.
            If dist < minDist Then
                minDist = dist
                Dim vec As Vector2d = p1 - p0
                ' If the nearest segment has zero length, the previous direction is kept, or (1,0)
                ' when none was set.
                If vec.Length > 0 Then resultVector = vec.GetNormal()
            End If
        Next
        Return resultVector
    End Function

End Module
