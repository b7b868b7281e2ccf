Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Draws perpendicular offset markers from tagged obstructions to the main alignment, numbering
''' them in chainage order along that alignment.
''' </summary>
Public Module Module_AddOffsetLines

    ''' <summary>
    ''' Stops with a message and draws nothing when the licence check fails, no alignment is tagged,
    ''' or no obstruction is tagged.
    ''' </summary>
    <CommandMethod("AddOffsetLines")>
    Public Sub AddOffsetLines()

        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        '==============================================================================================

        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity() = False Then ed.WriteMessage(vbLf & "Licence Spring Security Failed!") : Exit Sub

        '==============================================================================================

        Using tr As Transaction = db.TransactionManager.StartTransaction()

            ' Model space is opened for write because the offset lines and points are appended to
            ' it further down.
            Dim btr As BlockTableRecord = DirectCast(tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite), BlockTableRecord)

            Dim alignments As List(Of Polyline) = GetAlignmentPolylines(tr, btr)

            If alignments.Count = 0 Then
                ed.WriteMessage(vbLf & "No alignment polyline found.")
                ' Leaving here disposes the transaction without committing, so the drawing is left
                ' unchanged.
                Exit Sub
            End If

            ' Only the first alignment found in model space is used. Any other polylines tagged as
            ' the main alignment are ignored.
            Dim alignmentPolyline As Polyline = alignments(0)

            Dim obstructionTypes As String() = {"300 Fencing",
            "400 Parapets",
            "500 Drainage Features",
            "600 Earthworks",
            "1100 Kerbs and Edge of Pavement Details",
            "1200 Trafic Signs or Signals",
            "1300 Road Lighting Columns",
            "1500 Motorway Communications (above ground)",
            "1600 Piles and Retaining Wells",
            "1700 1800 Structural Concrete and Steel",
            "2500 Special Structures",
            "Telegraph Poles/Pyions",
            "Trees",
            "Water",
            "Hardshoulder"}

            Dim allPolylines As New List(Of Polyline)
            For Each objId As ObjectId In btr
                Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)
                If ent IsNot Nothing AndAlso TypeOf ent Is Polyline Then
                    allPolylines.Add(DirectCast(ent, Polyline))
                End If
            Next

            Dim obstructionPolylines As New List(Of Polyline)

            ' ***************************************************************************************
            ' UNSORTED, BUT GOOD FOR STARTING CHAIN ASSIGNMENT LATER
            ' ***************************************************************************************

            For Each poly In allPolylines
                If Not poly.ExtensionDictionary.IsNull Then
                    Dim dict As DBDictionary = DirectCast(tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If dict.Contains("Obstruction") Then
                        Dim xr As Xrecord = DirectCast(tr.GetObject(dict.GetAt("Obstruction"), OpenMode.ForRead), Xrecord)
                        Dim rb As List(Of TypedValue) = xr.Data.Cast(Of TypedValue).ToList()
                        ' Only the first value in the Obstruction record is tested, and it must
                        ' match a list entry exactly, including case and spelling.
                        If rb.Count > 0 AndAlso obstructionTypes.Contains(rb(0).Value.ToString()) Then
                            obstructionPolylines.Add(poly)
                        End If
                    End If
                End If
            Next

            If obstructionPolylines.Count = 0 Then
                ed.WriteMessage(vbLf & "No obstruction polylines found.")
                Exit Sub
            End If

            ' ***************************************************************************************
            ' LAYER IMPLEMENTATION
            ' ***************************************************************************************

            Dim layerName As String = "OffsetLines"
            AddLay(layerName, 2)  ' Creates the layer with color yellow (2).

            ' Define the set of allowed obstruction types.
            Dim allowedTypes As New HashSet(Of String) From {"300 Fencing",
            "400 Parapets",
            "500 Drainage Features",
            "600 Earthworks",
            "1100 Kerbs and Edge of Pavement Details",
            "1200 Trafic Signs or Signals",
            "1300 Road Lighting Columns",
            "1500 Motorway Communications (above ground)",
            "1600 Piles and Retaining Wells",
            "1700 1800 Structural Concrete and Steel",
            "2500 Special Structures",
            "Telegraph Poles/Pyions",
            "Trees",
            "Water",
            "Hardshoulder"}

            ' For each obstruction polyline, determine its minimal chainage and store obstruction type + object type.
            Dim chainageData As New List(Of Tuple(Of Polyline, Double, String, String))()

            For Each obsPoly In obstructionPolylines
                Dim obstructionTypeStr As String = ""
                Dim objectTypeStr As String = ""

                ' Get obstruction type and object type from the object's extension dictionary.
                If Not obsPoly.ExtensionDictionary.IsNull Then
                    Dim obsDict As DBDictionary = DirectCast(tr.GetObject(obsPoly.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If obsDict.Contains("Obstruction") Then
                        Dim rbId As ObjectId = obsDict.GetAt("Obstruction")
                        Dim xr As Xrecord = DirectCast(tr.GetObject(rbId, OpenMode.ForRead), Xrecord)
                        Dim rb As List(Of TypedValue) = xr.Data.Cast(Of TypedValue).ToList()
                        If rb.Count > 0 Then
                            obstructionTypeStr = rb(0).Value.ToString()
                        End If
                        If rb.Count > 1 Then
                            objectTypeStr = rb(1).Value.ToString()
                        Else
                            ' A record that holds only an obstruction type still gets an object
                            ' type, so later tagging always has four values to write.
                            objectTypeStr = "Unknown Type"
                        End If
                    End If
                End If

                ' Skip polylines that don't meet the allowed obstruction type criteria.
                If Not allowedTypes.Contains(obstructionTypeStr) Then Continue For

                ' Compute the minimal chainage for this obstruction polyline.
                Dim minChain As Double = Double.MaxValue
                ' The obstruction's chainage is the smallest chainage of any of its vertices. For
                ' example, vertices projecting to 120.5, 98.2 and 130.0 give 98.2.
                For i As Integer = 0 To obsPoly.NumberOfVertices - 1
                    Dim pt As Point3d = obsPoly.GetPoint3dAt(i)
                    ' With extend set to False, vertices beyond either end of the alignment
                    ' project onto that end. A vertex before the start therefore gets chainage 0.
                    Dim ptOnAlignment As Point3d = alignmentPolyline.GetClosestPointTo(pt, False)
                    Dim chainage As Double = alignmentPolyline.GetDistAtPoint(ptOnAlignment)
                    If chainage < minChain Then minChain = chainage
                Next

                ' Item2 is the sort key. Item3 and Item4 travel with the polyline so the type
                ' strings are not read a second time.
                chainageData.Add(Tuple.Create(obsPoly, minChain, obstructionTypeStr, objectTypeStr))
            Next

            ' Sort the obstruction polylines by chainage (ascending order).
            chainageData.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

            ' ***************************************************************************************
            ' ------ START OF PROCESSING FOR EACH OBSTRUCTION
            ' ***************************************************************************************

            '==============================================================================
            ' GETTING DATA AND CONSIDERING IF WE SHOULD OFFSET OR NOT
            '==============================================================================

            ' Get the current document and its database.
            Dim doc1 As Document = Core.Application.DocumentManager.MdiActiveDocument

            ' Set PDMODE to a displayed mode.
            ' PDMODE values: 34 = circle with a cross.
            doc1.Database.Pdmode = 34

            ' Optionally adjust PDSIZE to scale the point display.
            ' PDSIZE can be set to an absolute value or a negative value for percentage of screen.
            doc1.Database.Pdsize = 0.4

            ' Initialize counters for obstruction numbering and vertex sub-numbering.
            Dim obstructionCounter As Integer = 1
            Dim subCounter As Integer = 0

            ' Initialize a counter to number vertices.
            Dim vertexNumber As Integer = 1

            ' Process each obstruction polyline in sorted order.
            For Each dataTuple In chainageData
                ' Obstructions arrive in ascending chainage order, so vertexNumber rises along the
                ' alignment.
                Dim obsPoly As Polyline = dataTuple.Item1
                Dim minChainage As Double = dataTuple.Item2
                Dim obstructionTypeStr As String = dataTuple.Item3
                Dim objectTypeStr As String = dataTuple.Item4

                ' Calculate the centroid (average) of the vertices.
                Dim centroid As Point3d = Point3d.Origin
                For i As Integer = 0 To obsPoly.NumberOfVertices - 1
                    Dim pt As Point3d = obsPoly.GetPoint3dAt(i)
                    centroid = New Point3d(centroid.X + pt.X,
                                       centroid.Y + pt.Y,
                                       centroid.Z + pt.Z)
                Next
                centroid = New Point3d(centroid.X / obsPoly.NumberOfVertices,
                                   centroid.Y / obsPoly.NumberOfVertices,
                                   centroid.Z / obsPoly.NumberOfVertices)

                ' For each vertex in the obstruction polyline, compute the closest point on the alignment 
                ' and its chainage. We store tuples (vertex point, chainage, vertex index) in a list.
                Dim vertexChainages As New List(Of Tuple(Of Point3d, Double, Integer))

                For i As Integer = 0 To obsPoly.NumberOfVertices - 1
                    Dim vertex As Point3d = obsPoly.GetPoint3dAt(i)
                    Dim closestPoint As Point3d = alignmentPolyline.GetClosestPointTo(vertex, False)
                    Dim chainage As Double = alignmentPolyline.GetDistAtPoint(closestPoint)
                    vertexChainages.Add(Tuple.Create(vertex, chainage, i))
                Next

                ' Vertices are handled in chainage order rather than polyline order. Item3 keeps
                ' the original vertex index.
                vertexChainages.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

                ' This list is rebuilt for each obstruction, so duplicate feet are only detected
                ' within a single obstruction.
                Dim PointsOnAlignment As New List(Of Point3d)

                For i As Integer = 0 To vertexChainages.Count - 1

                    Dim vertexPoint As Point3d = vertexChainages(i).Item1

                    ' This foot lies on the alignment and is the far end of the offset line drawn
                    ' below.
                    Dim coordOnPoly As Point3d = alignmentPolyline.GetClosestPointTo(vertexPoint, False)

                    '---------------------------------------------------------------------------------------------------------------
                    ' IF THE POINT ON THE ALIGNMENT IS ALREADY IN THE LIST DO NOT PEFORM THE INTERSECT COMMAND

                    If PointsOnAlignment.Any(Function(p) p.DistanceTo(coordOnPoly) < 0.01) Then
                        ' A foot within 0.01 drawing units of one already drawn for this
                        ' obstruction is counted but not drawn. This keeps vertices that share a
                        ' chainage from stacking lines.
                        subCounter += 1
                    Else

                        ' When this returns True, the vertex is counted but gets no line, no
                        ' points and no vertex number.
                        If IntersectsSelfImproved(obsPoly, vertexPoint, coordOnPoly) Then
                            subCounter += 1
                        Else

                            ' Create an offset line from the vertex point to the closest point.
                            Dim offsetLine As New Polyline
                            ' Only X and Y are kept, so the offset line lies on the polyline's
                            ' elevation rather than at the vertices' Z values.
                            offsetLine.AddVertexAt(0, New Point2d(vertexPoint.X, vertexPoint.Y), 0, 0, 0)
                            offsetLine.AddVertexAt(1, New Point2d(coordOnPoly.X, coordOnPoly.Y), 0, 0, 0)
                            offsetLine.ColorIndex = 2 ' Color for offset line.
                            offsetLine.Layer = layerName
                            btr.AppendEntity(offsetLine)
                            tr.AddNewlyCreatedDBObject(offsetLine, True)

                            ' The line and both points for one vertex carry the same vertexNumber,
                            ' so they can be matched later. Numbering runs on across obstructions
                            ' and is not reset for each one.
                            AddX_4No_RecordToObject(offsetLine, "Hazards", "OffsetLines", obstructionTypeStr, objectTypeStr, vertexNumber.ToString, tr)

                            ' Draw a point at the closest point on the alignment with color index 6.
                            Dim ptAlignment As New DBPoint(coordOnPoly)
                            ' Alignment feet use colour 6 and obstruction vertices use colour 3,
                            ' so the two ends can be told apart.
                            ptAlignment.ColorIndex = 6 ' Color for closest point.
                            btr.AppendEntity(ptAlignment)
                            tr.AddNewlyCreatedDBObject(ptAlignment, True)

                            AddX_4No_RecordToObject(ptAlignment, "Hazards", "PointsAlignment", obstructionTypeStr, objectTypeStr, vertexNumber.ToString, tr)

                            ' Draw a point at the original vertex with color index 3.
                            Dim ptOriginal As New DBPoint(vertexPoint)
                            ptOriginal.ColorIndex = 3 ' Color for original vertex.
                            btr.AppendEntity(ptOriginal)
                            tr.AddNewlyCreatedDBObject(ptOriginal, True)

                            AddX_4No_RecordToObject(ptOriginal, "Hazards", "PointsObstructions", obstructionTypeStr, objectTypeStr, vertexNumber.ToString, tr)

                            ' ADD POINT TO LIST SO IT CAN SEEN IF IT FALLS INTO A CHAIN

                            PointsOnAlignment.Add(coordOnPoly)
                            ' subCounter rises for every vertex, drawn or skipped, while
                            ' vertexNumber rises only for drawn ones. The two totals can therefore
                            ' differ.
                            subCounter += 1

                            vertexNumber += 1

                        End If

                    End If

                Next

                ' Every sorted obstruction is counted here, including those where every vertex was
                ' skipped.
                obstructionCounter += 1
            Next

            '==============================================================================
            ' FEEDBACK
            '==============================================================================

            ' Feedback for number of obstruction objects and processed vertices.
            ed.WriteMessage(vbLf & "Numbered " & (obstructionCounter - 1).ToString() &
                   " obstruction objects by chainage order.")
            ' This total includes duplicate and skipped vertices, not just the ones that got
            ' offset lines.
            ed.WriteMessage(vbLf & "Processed " & subCounter.ToString() &
                   " vertices with sub-numbering and offset lines.")

            ' Commit comes before AddOffsetText, so the lines drawn above are already in the
            ' database when it runs.
            tr.Commit()

            ' Calling procedures 

            AddOffsetText()

        End Using

        ' ChainageText runs only after the transaction has been disposed.
        ChainageText()

    End Sub

    ''' <summary>
    ''' Returns every model-space polyline whose Alignment record starts with "AlignmentMain", in
    ''' model-space order. The list is empty if none match.
    ''' </summary>
    Private Function GetAlignmentPolylines(ByVal tr As Transaction, ByVal btr As BlockTableRecord) As List(Of Polyline)
        Dim alignmentPolylines As New List(Of Polyline)

        For Each objId As ObjectId In btr
            Dim poly As Polyline = TryCast(tr.GetObject(objId, OpenMode.ForRead), Polyline)
            ' Polylines with no extension dictionary are skipped before the dictionary is opened.
            If poly IsNot Nothing AndAlso poly.ExtensionDictionary.IsValid Then
                Dim dict As DBDictionary = TryCast(tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                If dict IsNot Nothing AndAlso dict.Contains("Alignment") Then
                    Dim xr As Xrecord = TryCast(tr.GetObject(dict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)
                    If xr IsNot Nothing Then
                        Dim rbList As List(Of TypedValue) = xr.Data.Cast(Of TypedValue).ToList()
                        If rbList.Count > 0 AndAlso rbList(0).Value.ToString() = "AlignmentMain" Then
                            alignmentPolylines.Add(poly)
                        End If
                    End If
                End If
            End If
        Next
        Return alignmentPolylines
    End Function

End Module
