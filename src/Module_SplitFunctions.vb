Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public Module Module_SplitFunctions

    ''' <summary>
    ''' Pairs each obstruction with its chainage on the nearest alignment, the smallest chainage of
    ''' any of its vertices, and returns the pairs in ascending chainage order.
    ''' </summary>
    Public Function SortObstructionsByChainage_f(obstructions As List(Of Polyline), alignments As List(Of Polyline)) As List(Of Tuple(Of Polyline, Double))
        Dim chainageData As New List(Of Tuple(Of Polyline, Double))()

        For Each obsPoly In obstructions
            ' The nearest alignment is the one closest to any vertex of the obstruction.
            Dim alignmentPolyline As Polyline = Nothing
            Dim minDist As Double = Double.MaxValue
            For Each align In alignments
                For i As Integer = 0 To obsPoly.NumberOfVertices - 1
                    Dim pt As Point3d = obsPoly.GetPoint3dAt(i)
                    Dim dist As Double = pt.DistanceTo(align.GetClosestPointTo(pt, False))
                    If dist < minDist Then
                        minDist = dist
                        alignmentPolyline = align
                    End If
                Next
            Next
            If alignmentPolyline Is Nothing Then Continue For

            Dim minChain As Double = Double.MaxValue
            For i As Integer = 0 To obsPoly.NumberOfVertices - 1
                Dim pt As Point3d = obsPoly.GetPoint3dAt(i)
                Dim ptOnAlignment As Point3d = alignmentPolyline.GetClosestPointTo(pt, False)
                Dim chainage As Double = alignmentPolyline.GetDistAtPoint(ptOnAlignment)
                If chainage < minChain Then minChain = chainage
            Next

            chainageData.Add(Tuple.Create(obsPoly, minChain))
        Next

        chainageData.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))
        Return chainageData
    End Function

    ''' <summary>
    ''' Returns the model-space polylines whose extension dictionary holds an entry named tag.
    ''' </summary>
    Public Function GetTaggedPolylines_f(tr As Transaction, btr As BlockTableRecord, tag As String) As List(Of Polyline)
        Dim taggedPolylines As New List(Of Polyline)
        For Each objId As ObjectId In btr
            Dim poly As Polyline = TryCast(tr.GetObject(objId, OpenMode.ForRead), Polyline)
            If poly Is Nothing OrElse poly.ExtensionDictionary.IsNull Then Continue For
            Dim dict As DBDictionary = tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead)
            If dict.Contains(tag) Then taggedPolylines.Add(poly)
        Next
        Return taggedPolylines
    End Function

    Public Function IntersectsSelf_f(obs As Polyline, startPt As Point3d, endPt As Point3d) As Boolean
        Return IntersectsSelfImproved(obs, startPt, endPt)
    End Function

End Module
