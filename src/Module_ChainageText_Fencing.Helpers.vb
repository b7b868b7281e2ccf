' Scans a block table record inside the caller's transaction and picks out tagged entities by
' reading extension-dictionary Xrecords. The point search keeps DBPoints whose "Hazard" record
' marks them as "PointsAlignment" and "300 Fencing", and the alignment search keeps polylines
' whose "Alignment" record starts with "AlignmentMain". Everything is opened ForRead through the
' passed transaction, so returned objects are only usable while that transaction stays open. A
' separate test checks whether a straight segment crosses a polyline's edges.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Partial Module Module_ChainageText_Fencing

#Region "Helper Functions"

    ''' <summary>
    ''' Pairs a fencing point with the strings read from its Hazard Xrecord; FenceType and AssetID
    ''' become empty strings when the record holds fewer than three or four values.
    ''' </summary>
    Private Class DBPointInfo
        Public Property Point As DBPoint
        Public Property FenceCategory As String
        Public Property FenceType As String
        Public Property AssetID As String
    End Class

    ''' <summary>
    ''' A value type, so assigning or adding it to a list copies every field; it holds a chainage
    ''' with its string form, an alignment id, two positions, an angle and the fence strings from
    ''' DBPointInfo.
    ''' </summary>
    Private Structure PotentialTextInfo
        Public chainage As Double
        Public alignId As ObjectId
        Public bestPt As Point3d
        Public origPt As Point3d
        Public angle As Double
        Public chainageStr As String
        Public fenceCategory As String
        Public fenceType As String
        Public assetID As String
    End Structure

    ''' <summary>
    ''' Helper function to get ALL 300 Fencing points from the current drawing.
    ''' </summary>
    Private Function GetFencingPoints(ByVal tr As Transaction, ByVal btr As BlockTableRecord) As List(Of DBPointInfo)
        Dim fencingPoints As New List(Of DBPointInfo)

        ' Every object id is opened; anything that is not an Entity comes back Nothing from
        ' TryCast and is skipped.
        For Each acObjID As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(acObjID, OpenMode.ForRead), Entity)
            If ent IsNot Nothing AndAlso TypeOf ent Is DBPoint Then
                Dim acDBPoint As DBPoint = DirectCast(ent, DBPoint)
                ' Checking IsNull first avoids calling GetObject on a point that has no extension
                ' dictionary.
                If Not acDBPoint.ExtensionDictionary.IsNull Then
                    Dim acDBDict As DBDictionary = tr.GetObject(acDBPoint.ExtensionDictionary, OpenMode.ForRead)
                    If acDBDict.Contains("Hazard") Then
                        Dim acXRecord As Xrecord = tr.GetObject(acDBDict.GetAt("Hazard"), OpenMode.ForRead)
                        Dim typedValues As List(Of TypedValue) = acXRecord.Data.Cast(Of TypedValue).ToList()
                        ' Both tag comparisons are exact and case-sensitive; for example, values
                        ' ("PointsAlignment", "300 Fencing", "TypeA") give FenceType "TypeA" and
                        ' AssetID "".
                        If typedValues.Count >= 2 Then
                            Dim category As String = typedValues(0).Value.ToString()
                            Dim fenceCategory As String = typedValues(1).Value.ToString()
                            If category = "PointsAlignment" AndAlso fenceCategory = "300 Fencing" Then
                                Dim fencePtInfo As New DBPointInfo With {
                                    .Point = acDBPoint,
                                    .FenceCategory = fenceCategory,
                                    .FenceType = If(typedValues.Count > 2, typedValues(2).Value.ToString(), ""),
                                    .AssetID = If(typedValues.Count > 3, typedValues(3).Value.ToString(), "")
                                }
                                fencingPoints.Add(fencePtInfo)
                            End If
                        End If
                    End If
                End If
            End If
        Next
        Return fencingPoints
    End Function

    ''' <summary>
    ''' Helper function to get AlignmentMain polylines.
    ''' </summary>
    Private Function GetAlignmentMainPolylines(ByVal tr As Transaction, ByVal btr As BlockTableRecord) As List(Of Polyline)
        Dim alignments As New List(Of Polyline)
        For Each acObjID As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(acObjID, OpenMode.ForRead), Entity)
            If ent IsNot Nothing AndAlso TypeOf ent Is Polyline Then
                Dim pLine As Polyline = DirectCast(ent, Polyline)
                If Not pLine.ExtensionDictionary.IsNull Then
                    Dim acDBDict As DBDictionary = tr.GetObject(pLine.ExtensionDictionary, OpenMode.ForRead)
                    If acDBDict.Contains("Alignment") Then
                        Dim acXRecord As Xrecord = tr.GetObject(acDBDict.GetAt("Alignment"), OpenMode.ForRead)
                        Dim typedValues As List(Of TypedValue) = acXRecord.Data.Cast(Of TypedValue).ToList()
                        ' Only the first value decides the match, and the Count check keeps an
                        ' empty Xrecord from throwing on index 0.
                        If typedValues.Count > 0 AndAlso typedValues(0).Value.ToString() = "AlignmentMain" Then
                            alignments.Add(pLine)
                        End If
                    End If
                End If
            End If
        Next
        Return alignments
    End Function

    ''' <summary>
    ''' Helper to get ALL polylines, used by the intersection check.
    ''' </summary>
    Private Function GetAllPolylines(ByVal tr As Transaction, ByVal btr As BlockTableRecord) As List(Of Polyline)
        ' No tag filter is applied, so tagged alignment polylines are returned here too.
        Dim allPolylines As New List(Of Polyline)
        For Each acObjID As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(acObjID, OpenMode.ForRead), Entity)
            If ent IsNot Nothing AndAlso TypeOf ent Is Polyline Then
                allPolylines.Add(CType(ent, Polyline))
            End If
        Next
        Return allPolylines
    End Function

    ''' <summary>
    ''' Vertices are joined as straight chords, so bulges are ignored, and the result is True on the
    ''' first qualifying crossing.
    ''' </summary>
    Public Function IntersectsSelfImproved(ByVal obs As Polyline, ByVal startPt As Point3d, ByVal endPt As Point3d) As Boolean
        Dim testLine As New LineSegment3d(startPt, endPt)

        For i As Integer = 0 To obs.NumberOfVertices - 1
            ' The last vertex wraps to 0 only when the polyline is closed; on an open polyline
            ' nextIndex equals NumberOfVertices and is rejected below, so four vertices give three
            ' edges when open and four when closed.
            Dim nextIndex As Integer = If(i = obs.NumberOfVertices - 1 AndAlso obs.Closed, 0, i + 1)
            If nextIndex < obs.NumberOfVertices Then
                Dim pt1 As Point3d = obs.GetPoint3dAt(i)
                Dim pt2 As Point3d = obs.GetPoint3dAt(nextIndex)
                ' An edge with either end within 0.001 of startPt is skipped entirely, so a
                ' segment starting on a vertex does not collide with that vertex's own edges.
                If pt1.DistanceTo(startPt) < 0.001 OrElse pt2.DistanceTo(startPt) < 0.001 Then Continue For
                Dim obsSegment As New LineSegment3d(pt1, pt2)
                Dim intersections() As Point3d = testLine.IntersectWith(obsSegment)
                If intersections IsNot Nothing AndAlso intersections.Length > 0 Then
                    For Each intPt As Point3d In intersections
                        ' Hits within 0.001 of either segment end are ignored, so merely touching
                        ' at the ends does not count as crossing.
                        If intPt.DistanceTo(startPt) > 0.001 AndAlso intPt.DistanceTo(endPt) > 0.001 Then Return True
                    Next
                End If
            End If
        Next
        Return False
    End Function

#End Region

End Module
