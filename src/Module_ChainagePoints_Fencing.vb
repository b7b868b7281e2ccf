Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' Projects each "300 Fencing" point onto its nearest AlignmentMain polyline and adds a numbered
''' DBPoint there, numbered in order of chainage.
''' </summary>
Public Module Module_ChainagePoints_Fencing

    <CommandMethod("ChainagePoints_Fencing")>
    Public Sub ChainagePoints_Fencing()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Check licence spring
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' Model space is opened for write because the new chainage points are appended to it.
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim btr As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)

            ' --- STEP 1: Get all the main alignment polylines ---
            Dim alignments As List(Of Polyline) = GetAlignmentMainPolylines(tr, btr)
            If alignments.Count = 0 Then
                ed.WriteMessage(vbLf & "No AlignmentMain polylines found.")
                tr.Commit()
                Exit Sub
            End If
            ed.WriteMessage(vbLf & "Found " & alignments.Count.ToString() & " alignment(s).")

            ' --- STEP 2: Get all fencing points ---
            Dim fencingPoints As List(Of DBPointInfo) = GetFencingPoints(tr, btr)
            If fencingPoints.Count = 0 Then
                ed.WriteMessage(vbLf & "No fencing points found.")
                tr.Commit()
                Exit Sub
            End If
            ed.WriteMessage(vbLf & "Found " & fencingPoints.Count.ToString() & " fencing point(s).")

            ' --- STEP 3: Collect point data from DBPoints ---
            Dim allPointData As New List(Of PointData)()

            ' Only points that project onto an alignment get an entry, so allPointData can be
            ' shorter than fencingPoints.
            For Each ptInfo As DBPointInfo In fencingPoints
                CollectPointDataFromDBPoint(ptInfo, alignments, allPointData, tr)
            Next

            ' --- STEP 4: Sort point data by chainage ---
            allPointData = allPointData.OrderBy(Function(pd) pd.Chainage).ToList()

            ' --- STEP 5: Create new DBPoints for each point at the alignment, with extension dictionary and no labels ---
            Dim pointCounter As Integer = 1
            ' The counter starts at 1 after sorting, so a point's number is its rank by chainage.
            ' OrderBy is stable, so points with equal chainage keep model-space order. Every run
            ' starts again at 1 and adds new points beside any that already exist.
            For Each pointData As PointData In allPointData
                CreateChainagePoint(btr, tr, pointData, pointCounter)
                pointCounter += 1
            Next

            tr.Commit()
            ' pointCounter ends one past the last number used, so subtracting 1 gives the number
            ' of points created.
            ed.WriteMessage(vbLf & "Finished creating " & (pointCounter - 1).ToString() & " chainage points.")
        End Using
    End Sub

    ' Inner class to store DBPoint info
    Private Class DBPointInfo
        ''' <summary>
        ''' FenceCategory always holds "300 Fencing", because only points with that value are
        ''' collected.
        ''' </summary>
        Public Property Point As DBPoint
        Public Property FenceCategory As String
        Public Property FenceType As String
        Public Property AssetID As String
    End Class

    ' Inner class to store point data for processing
    Private Class PointData
        Public Property OriginalPoint As Point3d
        Public Property AlignmentPoint As Point3d
        Public Property Angle As Double
        Public Property Chainage As Double
        Public Property ChainageStr As String
        Public Property FenceCategory As String
        Public Property FenceType As String
        Public Property AssetID As String
    End Class

    ' Function to get all fencing points with Hazard xrecords having specific values
    Private Function GetFencingPoints(tr As Transaction, btr As BlockTableRecord) As List(Of DBPointInfo)
        Dim fencingPoints As New List(Of DBPointInfo)()

        ' Only model space is scanned. Points inside blocks or on paper space are not found.
        For Each objId As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)
            If ent Is Nothing OrElse Not (TypeOf ent Is DBPoint) Then
                Continue For
            End If

            Dim point As DBPoint = CType(ent, DBPoint)
            If Not point.ExtensionDictionary.IsNull Then
                Dim extDict As DBDictionary = tr.GetObject(point.ExtensionDictionary, OpenMode.ForRead)
                If extDict.Contains("Hazard") Then
                    Dim xrec As Xrecord = tr.GetObject(extDict.GetAt("Hazard"), OpenMode.ForRead)
                    Dim data As List(Of TypedValue) = xrec.Data.Cast(Of TypedValue).ToList()

                    ' Both the tag and the category are required. An xrecord with fewer than two
                    ' values is skipped.
                    If data.Count < 2 Then
                        Continue For
                    End If

                    Dim hazardTag As String = data(0).Value.ToString()
                    Dim hazardCategory As String = data(1).Value.ToString()

                    ' Both strings must match exactly, including case and spacing.
                    If hazardTag = "PointsAlignment" AndAlso hazardCategory = "300 Fencing" Then
                        Dim ptInfo As New DBPointInfo()
                        ptInfo.Point = point
                        ptInfo.FenceCategory = hazardCategory
                        ' The third and fourth xrecord values are optional and default to empty
                        ' strings.
                        ptInfo.FenceType = If(data.Count > 2, data(2).Value.ToString(), "")
                        ptInfo.AssetID = If(data.Count > 3, data(3).Value.ToString(), "")
                        fencingPoints.Add(ptInfo)
                    End If
                End If
            End If
        Next

        Return fencingPoints
    End Function

    ' Function to collect point data from DBPoints
    Private Sub CollectPointDataFromDBPoint(ptInfo As DBPointInfo, alignments As List(Of Polyline), allPointData As List(Of PointData), tr As Transaction)
        ' Get the point coordinates from the DBPoint
        Dim pt As Point3d = ptInfo.Point.Position

        Dim closestDist As Double = Double.MaxValue
        Dim closestPt As Point3d = New Point3d(0, 0, 0)
        Dim closestAlignment As Autodesk.AutoCAD.DatabaseServices.Polyline = Nothing

        ' Find the closest point on the nearest alignment
        For Each alignment As Autodesk.AutoCAD.DatabaseServices.Polyline In alignments
            ' Find the closest point on this alignment
            Dim ptOnCurve As Point3d = alignment.GetClosestPointTo(pt, False)

            ' Check if this is the closest alignment so far
            Dim distance As Double = pt.DistanceTo(ptOnCurve)
            ' The test is a strict less-than, so on a tie the first alignment in the list wins.
            ' GetClosestPointTo is called with extend False, so a point beyond an alignment's end
            ' projects onto that end vertex.
            If distance < closestDist Then
                closestDist = distance
                closestPt = ptOnCurve
                closestAlignment = alignment
            End If
        Next

        ' If no point-on-curve found, don't include this point
        If closestAlignment Is Nothing Then
            ' The caller always passes at least one alignment, so this returns only if no distance
            ' came below Double.MaxValue.
            Return
        End If

        ' --- Calculate the angle between the original point and the point on the alignment ---
        Dim deltaX As Double = closestPt.X - pt.X
        Dim deltaY As Double = closestPt.Y - pt.Y
        ' The angle is in radians, pointing from the fencing point toward the alignment, and lies
        ' in (-π, π]. For example, a point at (0,0) projected to (3,4) gives Atan2(4,3) ≈ 0.927.
        Dim angle As Double = Math.Atan2(deltaY, deltaX)

        ' --- Calculate chainage along the main alignment polyline ---
        Dim chainage As Double = 0
        Dim chainageStr As String = ""

        ' If this fails, the chainage becomes 0, so the point sorts to the front and gets one of
        ' the lowest numbers.
        Try
            ' Get parameter at the closest point
            Dim param As Double = closestAlignment.GetParameterAtPoint(closestPt)

            ' Get chainage as distance from start of polyline
            Dim dist As Double = closestAlignment.GetDistanceAtParameter(param)
            ' Chainage is measured from the polyline's first vertex, so numbering follows the
            ' vertex direction. For example, 12.5 into the second segment after a 100-unit first
            ' segment gives 112.5, shown as "112.50".
            chainage = dist

            ' Format chainage as a string with 2 decimal places
            chainageStr = dist.ToString("F2")
        Catch
            ' Handle any error in chainage calculation
            chainage = 0
            chainageStr = "0.00"
        End Try

        ' --- Create PointData object and add to list ---
        Dim pointData As New PointData()
        pointData.OriginalPoint = pt                ' Original point location from DBPoint
        pointData.AlignmentPoint = closestPt        ' Point on alignment
        pointData.Angle = angle                     ' Angle between original and alignment points
        pointData.Chainage = chainage               ' Chainage value (as double for sorting)
        pointData.ChainageStr = chainageStr         ' Chainage formatted as string
        pointData.FenceCategory = ptInfo.FenceCategory      ' Store fence category
        pointData.FenceType = ptInfo.FenceType              ' Store fence type
        pointData.AssetID = ptInfo.AssetID                  ' Store asset ID

        allPointData.Add(pointData)
    End Sub

    ' Function to create chainage points
    Private Sub CreateChainagePoint(btr As BlockTableRecord, tr As Transaction,
                                pointData As PointData, pointCounter As Integer)
        ' --- Define the layer name ---
        Dim layerName As String = "Fencing Chainage - Points"

        ' Create layer if it doesn't exist - layer color is 4 for all
        AddLay(layerName, 4)
        Sub_AddTextStyle_Simplex()

        ' --- Create point at the alignment point ---
        Dim pt As New DBPoint(pointData.AlignmentPoint)
        pt.Layer = layerName

        ' Add the point to the model space
        btr.AppendEntity(pt)
        ' The point must be in the database before CreateExtensionDictionary, since the dictionary
        ' needs an owner there.
        tr.AddNewlyCreatedDBObject(pt, True)

        ' --- Add extension dictionary to store metadata ---
        If pt.ExtensionDictionary.IsNull OrElse Not pt.ExtensionDictionary.IsValid Then
            pt.CreateExtensionDictionary()
        End If

        Dim extDict As DBDictionary = tr.GetObject(pt.ExtensionDictionary, OpenMode.ForWrite)

        ' If existing HAZARD XRECORD exists, remove it
        If extDict.Contains("Hazard") Then
            Dim existingXrec As DBObject = extDict.GetAt("Hazard").GetObject(OpenMode.ForWrite)
            existingXrec.Erase()
        End If

        ' Create new HAZARD XRECORD
        Dim xrec As New Xrecord()
        ' Values are tag, category, type, counter. GetChainagePoints reads index 0 as the tag and
        ' index 1 as the category, so those two positions must not move.
        xrec.Data = New ResultBuffer(
            New TypedValue(DxfCode.Text, "ChainagePoints"),
            New TypedValue(DxfCode.Text, pointData.FenceCategory),
            New TypedValue(DxfCode.Text, pointData.FenceType),
            New TypedValue(DxfCode.Text, pointCounter.ToString())  ' Sequential counter value
        )

        extDict.SetAt("Hazard", xrec)
        ' The xrecord is registered with the transaction after SetAt has given it an owner.
        tr.AddNewlyCreatedDBObject(xrec, True)
    End Sub

    ' Function to get all polylines marked as AlignmentMain
    Private Function GetAlignmentMainPolylines(tr As Transaction, btr As BlockTableRecord) As List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)
        Dim alignments As New List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)()

        ' Check all entities in model space
        For Each objId As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)
            If ent Is Nothing OrElse Not (TypeOf ent Is Autodesk.AutoCAD.DatabaseServices.Polyline) Then
                Continue For
            End If

            Dim polyline As Autodesk.AutoCAD.DatabaseServices.Polyline = CType(ent, Autodesk.AutoCAD.DatabaseServices.Polyline)

            ' Check if this polyline has an Alignment xrecord
            If Not polyline.ExtensionDictionary.IsNull Then
                Dim extDict As DBDictionary = tr.GetObject(polyline.ExtensionDictionary, OpenMode.ForRead)
                If extDict.Contains("Alignment") Then
                    ' Get the Alignment xrecord
                    Dim xrec As Xrecord = tr.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead)

                    ' Get the data from the xrecord
                    Dim data As List(Of TypedValue) = xrec.Data.Cast(Of TypedValue).ToList()

                    ' Check if we have enough data and the first value indicates this is an alignment
                    If data.Count > 0 AndAlso data(0).Value.ToString() = "AlignmentMain" Then
                        alignments.Add(polyline)
                    End If
                End If
            End If
        Next

        Return alignments
    End Function

End Module
