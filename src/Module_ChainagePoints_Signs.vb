' Creates chainage-ordered marker points on a main alignment polyline for traffic-sign hazard
' points in model space. The command first passes a security check. It then finds the alignment
' with GetAlignmentPolylines and collects DBPoints tagged as traffic-sign hazard objects. Each
' point is projected onto the alignment and sorted by distance from the alignment's start. A
' numbered, tagged DBPoint is placed at each distinct projected location, and all changes are
' committed in a single transaction.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Acad = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices

Public Module Module_ChainagePoints_Signs

    <CommandMethod("ChainagePoints_Signs")>
    Public Sub ChainagePoints_Signs()

        Dim doc = Acad.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor

        ' When the check fails, control jumps to the endcode label before any transaction opens,
        ' so the drawing is left untouched.
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            GoTo endcode
        End If

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Model space is opened for write because the new marker points are appended to it
            ' later in the same transaction.
            Dim btr = CType(tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite), BlockTableRecord)

            ' Step 1: Get alignment entities
            Dim alignments = GetAlignmentPolylines(tr, btr)
            ' Exit Sub leaves the Using block without Commit, so the transaction is disposed and
            ' nothing is saved.
            If alignments.Count = 0 Then
                ed.WriteMessage(vbLf & "No alignment polyline found.")
                Exit Sub
            End If
            ' When several polylines are tagged, the one chosen is the first met in model-space
            ' iteration order.
            Dim alignment = alignments(0) ' Just use the first alignment

            ' Step 2: Get all DbPoints
            Dim allDbPoints As New List(Of DBPoint)()
            For Each id As ObjectId In btr
                Dim ent = TryCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                If ent IsNot Nothing AndAlso TypeOf ent Is DBPoint Then
                    Dim pointEntity = CType(ent, DBPoint)
                    If Not pointEntity.ExtensionDictionary.IsNull Then
                        Dim dict = CType(tr.GetObject(pointEntity.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                        If dict.Contains("Hazard") Then
                            Dim xrec = CType(tr.GetObject(dict.GetAt("Hazard"), OpenMode.ForRead), Xrecord)
                            Dim data = xrec.Data.Cast(Of TypedValue).ToList()
                            If data.Count > 1 Then
                                ' Only a sign itself (HazardObject) with an exact match on the second
                                ' Hazard value selects a point, not the points placed for signs by this
                                ' or the offset command. Points whose record has fewer than two values
                                ' are ignored.
                                If data(0).Value.ToString() = "HazardObject" AndAlso data(1).Value.ToString() = "1200 Traffic Signs Or Signals" Then
                                    allDbPoints.Add(pointEntity)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            If allDbPoints.Count = 0 Then
                ed.WriteMessage(vbLf & "No hazard DbPoints found with target tag.")
                Exit Sub
            End If

            Dim strLayer As String = "OffsetLines"
            AddLay(strLayer, 2)

            ' Each entry holds the source point, its distance along the alignment, and its type
            ' name, so the list can be sorted by chainage before any output is created.
            Dim offsetDataList As List(Of Tuple(Of DBPoint, Double, String)) = New List(Of Tuple(Of DBPoint, Double, String))()
            For Each pt As DBPoint In allDbPoints
                Dim typeName As String = "Unknown Type"
                If Not pt.ExtensionDictionary.IsNull Then
                    Dim extDict = CType(tr.GetObject(pt.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If extDict.Contains("Hazard") Then
                        Dim xrecId = extDict.GetAt("Hazard")
                        Dim xrec = CType(tr.GetObject(xrecId, OpenMode.ForRead), Xrecord)
                        Dim typedValues = xrec.Data.Cast(Of TypedValue).ToList()
                        ' The type name is the third Hazard value; records with only two values
                        ' keep "Unknown Type".
                        If typedValues.Count > 2 Then
                            typeName = typedValues(2).Value.ToString()
                        End If
                    End If
                End If

                Dim ptLocation As Point3d = pt.Position
                ' Passing False keeps the result on the polyline itself. A sign beyond the end
                ' therefore maps to the end vertex, and its distance equals the polyline's full
                ' length.
                Dim offsetPoint As Point3d = alignment.GetClosestPointTo(ptLocation, False)
                Dim distanceAlongAlignment As Double = alignment.GetDistAtPoint(offsetPoint)
                offsetDataList.Add(Tuple.Create(pt, distanceAlongAlignment, typeName))
            Next

            ' Order by distance along alignment
            offsetDataList.Sort(Function(x, y) x.Item2.CompareTo(y.Item2))

            Dim doc2 = Acad.DocumentManager.MdiActiveDocument
            doc2.Database.Pdmode = 34 ' Shows both the point and a circle around it
            ' A positive PDSIZE is an absolute size in drawing units, so points show 0.4 units
            ' across regardless of zoom.
            doc2.Database.Pdsize = 0.4

            ' The counter rises only when a point is placed, so skipped duplicates consume no
            ' number and the numbering stays consecutive along the alignment.
            Dim natureCounter As Integer = 1
            Dim pointsXY As New List(Of Point3d)() ' Track points already placed

            For Each offsetData As Tuple(Of DBPoint, Double, String) In offsetDataList
                Dim pt As DBPoint = offsetData.Item1
                Dim distance As Double = offsetData.Item2
                Dim typeName As String = offsetData.Item3

                ' Calculate the point on the alignment
                Dim alignmentPoint As Point3d = alignment.GetClosestPointTo(pt.Position, False)

                ' Check if a point already exists at alignmentPoint
                If pointsXY.Any(Function(p) p.DistanceTo(alignmentPoint) < 0.01) Then
                    Continue For
                End If

                ' Add DbPoint at the location along the alignment
                Dim newPt As New DBPoint(alignmentPoint)
                ' Colour index 4 draws the marker points in cyan.
                newPt.ColorIndex = 4
                btr.AppendEntity(newPt)
                tr.AddNewlyCreatedDBObject(newPt, True)

                ' Add x_record to the DbPoint
                AddX_4No_RecordToObject(newPt, "Hazard", "PointsAlignment", "1200 Traffic Signs Or Signals", typeName, natureCounter.ToString(), tr)

                ' Track the location
                pointsXY.Add(alignmentPoint)

                natureCounter += 1
            Next
            ' natureCounter minus one equals the number of markers actually placed.
            ed.WriteMessage(vbLf & "Processed " & (natureCounter - 1).ToString() & " hazard points by chainage order.")
            ' This is the only commit, so every earlier exit discards all work.
            tr.Commit()
        End Using
' This label is reached only from a failed security check.
endcode:
    End Sub

    ' Helper function to get alignment polylines with AlignmentMain tag
    Private Function GetAlignmentPolylines(tr As Transaction, btr As BlockTableRecord) As List(Of Polyline)
        ' Collects every model-space polyline whose "Alignment" Xrecord has "AlignmentMain" as its
        ' first value. Polylines without an extension dictionary, without that entry, or with an
        ' empty record are skipped, and an empty list means none qualified.
        Dim alignments As New List(Of Polyline)()
        For Each id As ObjectId In btr
            Dim pline = TryCast(tr.GetObject(id, OpenMode.ForRead), Polyline)
            If pline IsNot Nothing AndAlso pline.ExtensionDictionary.IsValid Then
                Dim dict = TryCast(tr.GetObject(pline.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                If dict IsNot Nothing AndAlso dict.Contains("Alignment") Then
                    Dim xrec = TryCast(tr.GetObject(dict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)
                    If xrec IsNot Nothing Then
                        Dim typedValues = xrec.Data.Cast(Of TypedValue).ToList()
                        If typedValues.Count > 0 AndAlso typedValues(0).Value.ToString() = "AlignmentMain" Then
                            alignments.Add(pline)
                        End If
                    End If
                End If
            End If
        Next
        Return alignments
    End Function

End Module
