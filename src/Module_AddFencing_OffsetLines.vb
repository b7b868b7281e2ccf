Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Math


Public Module Module_AddFencing_OffsetLines


    <CommandMethod("AddFencing_OffsetLines")>
    Public Sub AddFencing_OffsetLines()

        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acEd As Editor = acDoc.Editor


        Dim bLicenceCheck As Boolean = LicenceSpring_CheckSecurity()

        If bLicenceCheck = False Then
            acEd.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If


        ' Disposing this transaction without a commit aborts it. Every early Exit Sub below
        ' therefore leaves the drawing unchanged.
        Using tr As Transaction = acCurDb.TransactionManager.StartTransaction

            ' ************************************************************************

            'Add offset lines from fencing hazards to the main alignment, with points at each end for later chainage positions.


            ' Get the model space block table record
            Dim modelSpace As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(acCurDb), OpenMode.ForWrite)

            ' Retrieve alignment polylines marked with Alignment - AlignmentMain
            Dim alignmentPolylines As List(Of Polyline) = GetAlignmentPolylines(tr, modelSpace)

            ' When several polylines are tagged AlignmentMain, only the first one found in model
            ' space order is used. The rest are ignored.
            If alignmentPolylines.Count = 0 Then
                acEd.WriteMessage(vbLf & "No alignment polyline found.")
                Exit Sub
            End If

            ' Store the first instance of the main alignment polyline as a variable
            Dim mainAlignment As Polyline = alignmentPolylines(0)

            ' List of hazard types to filter
            Dim hazardTypesFilter() As String = {"300 Fencing"}

            ' Get all polylines in the drawing
            Dim allPolylines As New List(Of Polyline)()
            For Each entId As ObjectId In modelSpace
                Dim ent As Entity = TryCast(tr.GetObject(entId, OpenMode.ForRead), Entity)
                If ent IsNot Nothing AndAlso TypeOf ent Is Polyline Then
                    allPolylines.Add(TryCast(ent, Polyline))
                End If
            Next

            ' Filter polylines with xRecord "Hazard" and matching hazard type
            Dim filteredPolylines As New List(Of Polyline)()
            For Each poly As Polyline In allPolylines
                If poly.ExtensionDictionary.IsNull = False Then
                    Dim extDict As DBDictionary = tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead)
                    If extDict.Contains("Hazard") Then
                        Dim xRec As Xrecord = tr.GetObject(extDict.GetAt("Hazard"), OpenMode.ForRead)
                        Dim dataValues As List(Of TypedValue) = xRec.Data.Cast(Of TypedValue)().ToList()
                        ' The hazard type is the second value of the Hazard xrecord, matched
                        ' exactly and case-sensitively. Records with fewer than two values are
                        ' skipped.
                        If dataValues.Count > 1 AndAlso hazardTypesFilter.Contains(dataValues(1).Value.ToString()) Then
                            filteredPolylines.Add(poly)
                        End If
                    End If
                End If
            Next

            ' This exit comes before the layer is created and before the point style changes, so
            ' nothing in the drawing is altered.
            If filteredPolylines.Count = 0 Then
                acEd.WriteMessage(vbLf & "No Hazard polylines found.")
                Exit Sub
            End If

            ' ************************************************************************
            'MAIN CODE SECTION
            ' ************************************************************************

            ' Add Layer
            Dim InputLayerName As String
            InputLayerName = "OffsetLines"

            'Create layer if necessary
            Call AddLay(InputLayerName, 2)

            ' Gather layer names and descriptions to loop through
            Dim filteredLayerNames As New HashSet(Of String)() From {
                        "300 Fencing"
                    }

            ' Store filtered polylines' information (Polyline and start chainage) in a new list
            Dim filteredPolylinesInfo As New List(Of Tuple(Of Polyline, Double, String, String))()

            ' Process each filtered polyline with validated layer name
            For Each poly As Polyline In filteredPolylines
                Dim hazardCategory As String = ""
                Dim hazardDescription As String = ""

                If poly.ExtensionDictionary.IsNull = False Then
                    Dim extDict As DBDictionary = tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead)

                    If extDict.Contains("Hazard") Then

                        Dim xRecID As ObjectId = extDict.GetAt("Hazard")

                        ' Check if the polyline object has an Hazard xRecord attached
                        Dim checkxRec As Xrecord = tr.GetObject(xRecID, OpenMode.ForRead)

                        ' Extract values from the xRecord
                        Dim dataValues As List(Of TypedValue) = checkxRec.Data.Cast(Of TypedValue)().ToList()
                        ' A hazard type must appear in both hazardTypesFilter and
                        ' filteredLayerNames. A type added to only one of them is dropped.
                        If dataValues.Count > 1 Then
                            hazardCategory = dataValues(1).Value.ToString()
                        End If
                        If dataValues.Count > 2 Then
                            hazardDescription = dataValues(2).Value.ToString()
                        Else
                            ' When the third value is missing, this default is written into every
                            ' record created for the hazard.
                            hazardDescription = "Unknown Type"
                        End If

                    End If
                End If

                ' Check if the layer name is in the list of valid layer names
                If Not filteredLayerNames.Contains(hazardCategory) Then

                Else
                    ' minimumDistance becomes the lowest chainage of any vertex along the
                    ' alignment, not a perpendicular offset. It is the sort key for the hazards.
                    Dim minimumDistance As Double = Double.MaxValue
                    ' Loop through each vertex of the polyline
                    For i As Integer = 0 To poly.NumberOfVertices - 1
                        ' With extend set to False, a vertex beyond either end of the alignment
                        ' projects onto that end. Its chainage is then 0 or the full alignment
                        ' length.
                        Dim vertex As Point3d = poly.GetPoint3dAt(i)
                        ' Use mainAlignment.GetClosestPointTo() to find the closest point on the main alignment to the vertex
                        Dim closestPoint As Point3d = mainAlignment.GetClosestPointTo(vertex, False)

                        ' Calculate the station value for the vertex based on the distance from the start of the main alignment
                        Dim distance As Double = mainAlignment.GetDistAtPoint(closestPoint)

                        ' Update the minimumDistance if the distance is shorter than the current minimumDistance
                        If distance < minimumDistance Then
                            minimumDistance = distance
                        End If
                    Next
                    filteredPolylinesInfo.Add(New Tuple(Of Polyline, Double, String, String)(poly, minimumDistance, hazardCategory, hazardDescription))
                End If
            Next

            ' Sort the filtered polylines based on their start chainage
            filteredPolylinesInfo.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

            ' Set the point display style
            Dim acActiveDocument As Document = Core.Application.DocumentManager.MdiActiveDocument
            ' PDMODE and PDSIZE apply to the whole drawing, so existing points change appearance
            ' too. A positive PDSIZE is an absolute size in drawing units.
            acActiveDocument.Database.Pdmode = 34
            acActiveDocument.Database.Pdsize = 0.4

            ' Loop through the filtered polylines in order of increasing chainage
            Dim counter As Integer = 1
            Dim counter2 As Integer = 0
            ' pointCounter runs across all hazards, not per hazard. Each offset line and its two
            ' points share one number, rising with chainage.
            Dim pointCounter As Integer = 1


            ' Hazards are handled in ascending start chainage, so point numbers follow the
            ' alignment direction.
            For Each entry In filteredPolylinesInfo

                Dim Hazard As Polyline = entry.Item1
                Dim distFromAlign As Double = entry.Item2
                Dim hazardCategory As String = entry.Item3
                Dim hazardDescription As String = entry.Item4

                ' 1. Calculate the average of the points in the Hazard
                Dim averagePoint As Point3d = Point3d.Origin
                For i As Integer = 0 To Hazard.NumberOfVertices - 1
                    Dim vertexPoint As Point3d = Hazard.GetPoint3dAt(i)
                    averagePoint = New Point3d(averagePoint.X + vertexPoint.X, averagePoint.Y + vertexPoint.Y, averagePoint.Z + vertexPoint.Z)
                Next
                averagePoint = New Point3d(averagePoint.X / Hazard.NumberOfVertices, averagePoint.Y / Hazard.NumberOfVertices, averagePoint.Z / Hazard.NumberOfVertices)

                ' 2. Get the chainage of each vertex on the main alignment
                Dim pointsAndDistances As New List(Of Tuple(Of Point3d, Double, Integer))() ' Added a new value for the vertex index
                For i As Integer = 0 To Hazard.NumberOfVertices - 1
                    Dim vertex As Point3d = Hazard.GetPoint3dAt(i)
                    Dim closestPoint As Point3d = mainAlignment.GetClosestPointTo(vertex, False)
                    Dim distance As Double = mainAlignment.GetDistAtPoint(closestPoint)

                    pointsAndDistances.Add(New Tuple(Of Point3d, Double, Integer)(vertex, distance, i)) ' Add the vertex index as the third value in the tuple
                Next

                ' Vertices are sorted by chainage, so a hazard's offset lines are created from its
                ' lowest chainage upward.
                pointsAndDistances.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

                ' Loop from closest to next point
                Dim offsetPoints As New List(Of Point3d)()
                For i As Integer = 0 To pointsAndDistances.Count - 1
                    Dim offsetPoint As Point3d = pointsAndDistances(i).Item1
                    Dim vertexIndex As Integer = i + 1

                    ' Get the closest point and distance from main alignment at point
                    Dim closestAlignmentPoint As Point3d = mainAlignment.GetClosestPointTo(offsetPoint, False)

                    ' offsetPoints holds alignment foot points, not hazard vertices, and is reset
                    ' for each hazard. For example, three vertices past the alignment end all
                    ' project onto the end point, so only the first of them gets a line.
                    If offsetPoints.Any(Function(p) p.DistanceTo(closestAlignmentPoint) < 0.01) Then
                        ' Skip if the closestAlignmentPoint is close to an existing offset point
                        counter2 += 1
                        Continue For
                    End If

                    ' Check if the line intersects itself
                    If IntersectsSelfImproved(Hazard, offsetPoint, closestAlignmentPoint) Then
                        ' Skip if the line intersects itself
                        counter2 += 1
                        Continue For
                    End If

                    ' Create a new polyline from the closest point to the current point
                    Dim lineA As New Polyline()
                    ' Only X and Y are kept. The new polyline keeps its default elevation, so the
                    ' Z values of both points are dropped.
                    lineA.AddVertexAt(0, New Point2d(offsetPoint.X, offsetPoint.Y), 0, 0, 0)
                    lineA.AddVertexAt(1, New Point2d(closestAlignmentPoint.X, closestAlignmentPoint.Y), 0, 0, 0)

                    ' Set the layer
                    lineA.ColorIndex = 2
                    lineA.Layer = InputLayerName

                    ' Add lineA to model space
                    modelSpace.AppendEntity(lineA)
                    ' The entity is appended and registered with the transaction before it is
                    ' tagged, so it is database-resident when AddX_4No_RecordToObject receives it.
                    tr.AddNewlyCreatedDBObject(lineA, True)

                    ' Add Hazard xRecord information to the obstructions
                    Call AddX_4No_RecordToObject(lineA, "Hazard", "OffsetLines", hazardCategory, hazardDescription, pointCounter.ToString, tr)

                    ' Add Id of object together with information
                    Dim closestAlignmentPointDBPoint As DBPoint = New DBPoint(closestAlignmentPoint)
                    closestAlignmentPointDBPoint.ColorIndex = 6
                    modelSpace.AppendEntity(closestAlignmentPointDBPoint)
                    tr.AddNewlyCreatedDBObject(closestAlignmentPointDBPoint, True)
                    ' The three records differ only in their role value. A line and its two end
                    ' points are linked by the shared pointCounter value.
                    Call AddX_4No_RecordToObject(closestAlignmentPointDBPoint, "Hazard", "PointsAlignment", hazardCategory, hazardDescription, pointCounter.ToString, tr)

                    Dim offsetPointDBPoint As DBPoint = New DBPoint(offsetPoint)
                    offsetPointDBPoint.ColorIndex = 3
                    modelSpace.AppendEntity(offsetPointDBPoint)
                    tr.AddNewlyCreatedDBObject(offsetPointDBPoint, True)
                    Call AddX_4No_RecordToObject(offsetPointDBPoint, "Hazard", "PointsObstructions", hazardCategory, hazardDescription, pointCounter.ToString, tr)

                    ' Add the current point to the list of offset points
                    offsetPoints.Add(closestAlignmentPoint)

                    counter2 += 1
                    ' The counter advances only when a line is drawn, so skipped vertices leave no
                    ' gaps in the numbering.
                    pointCounter += 1
                Next


                ' Increment the counter
                counter += 1
            Next

            ' This is the only commit. All lines, points and records from every hazard are written
            ' together, or none are.
            tr.Commit()
        End Using

    End Sub

    ''' <summary>
    ''' Returns every model space polyline whose Alignment xrecord has AlignmentMain as its first
    ''' value, in model space order. Returns an empty list when none match.
    ''' </summary>
    Private Function GetAlignmentPolylines(ByVal tr As Transaction, ByVal btr As BlockTableRecord) As List(Of Polyline)
        Dim alignmentPolylines As New List(Of Polyline)()

        For Each objId As ObjectId In btr
            Dim poly As Polyline = TryCast(tr.GetObject(objId, OpenMode.ForRead), Polyline)

            If poly IsNot Nothing AndAlso poly.ExtensionDictionary.IsValid Then
                Dim extDict As DBDictionary = TryCast(tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                If extDict IsNot Nothing AndAlso extDict.Contains("Alignment") Then
                    Dim xRec As Xrecord = TryCast(tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)
                    If xRec IsNot Nothing Then
                        Dim dataValues As List(Of TypedValue) = xRec.Data.Cast(Of TypedValue)().ToList()
                        ' The comparison is exact and case-sensitive. An xrecord with no values is
                        ' skipped.
                        If dataValues.Count > 0 AndAlso dataValues(0).Value.ToString() = "AlignmentMain" Then
                            alignmentPolylines.Add(poly)
                        End If
                    End If
                End If
            End If
        Next

        Return alignmentPolylines
    End Function


End Module
