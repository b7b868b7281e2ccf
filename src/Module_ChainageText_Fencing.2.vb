Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Module Module_ChainageText_Fencing

    ''' <summary>
    ''' Main command to add chainage text for 300 Fencing objects
    ''' </summary>
    <CommandMethod("ChainageText_Fencing")>
    Public Sub ChainageText_Fencing()

        ' --- 1. SETUP ---
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ed As Editor = acDoc.Editor
        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            ' Model space is opened for write because the labels are appended to it.
            Dim acBlk As BlockTableRecord = acTrans.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(acCurDb), OpenMode.ForWrite)

            ' --- 2. GET DATA ---
            Dim alignments As List(Of Polyline) = GetAlignmentMainPolylines(acTrans, acBlk)
            ' No object has been created at this point, so committing only closes the transaction.
            If alignments.Count = 0 Then
                ed.WriteMessage(vbLf & "No AlignmentMain polylines found.")
                acTrans.Commit()
                Return
            End If
            ed.WriteMessage(vbLf & "Found " & alignments.Count.ToString() & " alignment(s).")

            Dim fencingPoints As List(Of DBPointInfo) = GetFencingPoints(acTrans, acBlk)
            If fencingPoints.Count = 0 Then
                ed.WriteMessage(vbLf & "No fencing points found.")
                acTrans.Commit()
                Return
            End If
            ed.WriteMessage(vbLf & "Found " & fencingPoints.Count.ToString() & " fencing point(s).")

            ' --- 3. PREPARE FOR TEXT ---
            Dim potentialTexts As New List(Of PotentialTextInfo)
            Dim targetLayer As String = "Fencing Chainage - Text"
            AddLay(targetLayer, 4)
            Sub_AddTextStyle_Simplex()
            Dim acCurrDb As Database = HostApplicationServices.WorkingDatabase

            ' --- 4. CALCULATE GEOMETRY ---
            For Each fencePtInfo As DBPointInfo In fencingPoints
                Dim fencePt As Point3d = fencePtInfo.Point.Position

                ' --- Find closest point on ANY alignment ---
                Dim minDistanceOverall As Double = Double.MaxValue
                Dim bestPtOverall As Point3d
                Dim bestAlignIdOverall As ObjectId = ObjectId.Null

                For Each align As Polyline In alignments
                    ' With extend set to False, the nearest point is held within the polyline. A
                    ' fencing point past either end therefore gets a chainage of 0 or the full
                    ' length.
                    Dim closestPtOnAlign As Point3d = CType(align, Curve).GetClosestPointTo(fencePt, False)
                    Dim dist As Double = fencePt.DistanceTo(closestPtOnAlign)
                    ' Strict less-than means that when two alignments are equally close, the one
                    ' found first in model space is kept.
                    If dist < minDistanceOverall Then
                        minDistanceOverall = dist
                        bestPtOverall = closestPtOnAlign
                        bestAlignIdOverall = align.ObjectId
                    End If
                Next
                ' --- End Find closest ---

                If bestAlignIdOverall.IsNull OrElse minDistanceOverall = Double.MaxValue Then Continue For

                ' --- Calculate properties based on the overall best point ---
                Dim angle As Double = 0
                Try
                    Dim bestPLine = CType(acTrans.GetObject(bestAlignIdOverall, OpenMode.ForRead), Polyline)
                    Dim bestParam = CType(bestPLine, Curve).GetParameterAtPoint(bestPtOverall)
                    Dim derivative As Vector3d = CType(bestPLine, Curve).GetFirstDerivative(bestParam)
                    ' The label is turned a quarter turn clockwise from the alignment's direction
                    ' at that point. For an alignment running due east the derivative is (1,0), so
                    ' Atan2 gives 0 and the rotation is -π/2, which makes the text run south,
                    ' square to the alignment.
                    angle = Math.Atan2(derivative.Y, derivative.X) - (Math.PI / 2.0)
                Catch
                    ' If the direction can't be worked out, the label gets the same -π/2 rotation
                    ' that an east-running alignment would give.
                    angle = -1.5707963267948966
                End Try

                Dim chainageStr As String = ""
                Dim chainageValue As Double = 0
                Try
                    Dim bestPLine = CType(acTrans.GetObject(bestAlignIdOverall, OpenMode.ForRead), Polyline)
                    Dim bestParam = CType(bestPLine, Curve).GetParameterAtPoint(bestPtOverall)
                    ' Chainage is the length measured along the polyline from its first vertex. F2
                    ' rounds it to two places, so 123.456 becomes "123.46", using the current
                    ' culture's decimal separator.
                    chainageValue = CType(bestPLine, Curve).GetDistanceAtParameter(bestParam)
                    chainageStr = chainageValue.ToString("F2")
                Catch
                    ' The number itself stays at 0 here, so a failed point sorts first on its
                    ' alignment.
                    chainageStr = "0.00"
                End Try
                potentialTexts.Add(New PotentialTextInfo With {
                .chainage = chainageValue,
                .alignId = bestAlignIdOverall,
                .bestPt = bestPtOverall,
                .origPt = fencePt,
                .angle = angle,
                .chainageStr = chainageStr,
                .fenceCategory = fencePtInfo.FenceCategory,
                .fenceType = fencePtInfo.FenceType,
                .assetID = fencePtInfo.AssetID
            })
            Next
            ' --- 5. FILTER POINTS FOR FINAL TEXT PLACEMENT ---
            Dim finalTextCounter As Integer = 1
            Dim acTextStyleTbl As TextStyleTable = acTrans.GetObject(acCurrDb.TextStyleTableId, OpenMode.ForRead)

            For Each align As Polyline In alignments
                Dim currentAlignId As ObjectId = align.ObjectId
                ' Labels are grouped by alignment and sorted by chainage. The running counter
                ' therefore rises along each alignment and carries on from one alignment to the
                ' next.
                Dim textsForThisAlign = potentialTexts.Where(Function(p) p.alignId.Equals(currentAlignId)).OrderBy(Function(p) p.chainage).ToList()
                Dim usedTextPositions As New List(Of Point3d)

                For Each textInfo In textsForThisAlign
                    ' Fencing points that snap to within 0.01 of an already labelled spot on the
                    ' same alignment get no label. The first one in chainage order wins.
                    If usedTextPositions.Any(Function(p As Point3d) p.DistanceTo(textInfo.bestPt) < 0.01) Then Continue For

                    ' --- Create Text ---
                    Dim acDBText As New DBText()
                    acDBText.Position = textInfo.bestPt
                    acDBText.TextString = "CH: " & textInfo.chainageStr
                    acDBText.Height = 0.4
                    acDBText.Rotation = textInfo.angle
                    acDBText.Layer = targetLayer
                    acDBText.ColorIndex = 4
                    acDBText.HorizontalMode = TextHorizontalMode.TextLeft
                    acDBText.VerticalMode = TextVerticalMode.TextVerticalMid
                    ' Because the justification is not Left/Baseline, AlignmentPoint is the point
                    ' the text is anchored to. Position is set to the same point so the two agree.
                    acDBText.AlignmentPoint = textInfo.bestPt
                    acDBText.Position = textInfo.bestPt

                    ' The simplex style is only applied if it exists. Otherwise the text keeps the
                    ' drawing's default style.
                    If acTextStyleTbl.Has("simplex") Then
                        acDBText.TextStyleId = acTextStyleTbl("simplex")
                    End If
                    ' The text must be in the database before it can be given an extension
                    ' dictionary.
                    acBlk.AppendEntity(acDBText)
                    acTrans.AddNewlyCreatedDBObject(acDBText, True)

                    ' --- Add Xrecord ---
                    If acDBText.ExtensionDictionary.IsNull OrElse Not acDBText.ExtensionDictionary.IsValid Then
                        acDBText.CreateExtensionDictionary()
                    End If
                    Dim acDBDict As DBDictionary = acTrans.GetObject(acDBText.ExtensionDictionary, OpenMode.ForWrite)

                    If acDBDict.Contains("Hazard") Then
                        Dim acObjId As ObjectId = acDBDict.GetAt("Hazard")
                        Dim acObj As DBObject = acTrans.GetObject(acObjId, OpenMode.ForWrite)
                        acObj.Erase()
                    End If

                    Dim acXrecord As New Xrecord
                    ' The record holds the tag "ChainageText", then the fence category, the fence
                    ' type and the label's sequence number. Code that reads these labels depends
                    ' on this order.
                    acXrecord.Data = New ResultBuffer(
                    New TypedValue(CInt(DxfCode.Text), "ChainageText"),
                    New TypedValue(CInt(DxfCode.Text), textInfo.fenceCategory),
                    New TypedValue(CInt(DxfCode.Text), textInfo.fenceType),
                    New TypedValue(CInt(DxfCode.Text), finalTextCounter.ToString()))
                    acDBDict.SetAt("Hazard", acXrecord)
                    acTrans.AddNewlyCreatedDBObject(acXrecord, True)

                    ' --- Record Usage ---
                    usedTextPositions.Add(textInfo.bestPt)
                    finalTextCounter += 1
                Next
            Next
            ' --- END OF TEXT PLACEMENT LOGIC ---

            acTrans.Commit()
            ' The counter starts at 1 and is incremented after each label, so the number of labels
            ' made is one less than its value.
            ed.WriteMessage(vbLf & "Finished creating " & (finalTextCounter - 1).ToString() & " chainage texts.")
        End Using
    End Sub

#Region "Helper Functions"

    ''' <summary>
    ''' Holds a fencing point together with the values read from its "Hazard" record.
    ''' </summary>
    Private Class DBPointInfo
        Public Property Point As DBPoint
        Public Property FenceCategory As String
        Public Property FenceType As String
        Public Property AssetID As String
    End Class

    ''' <summary>
    ''' Holds one candidate label: its snapped point, chainage, rotation and the fencing values
    ''' copied from its point.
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

        For Each acObjID As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(acObjID, OpenMode.ForRead), Entity)
            If ent IsNot Nothing AndAlso TypeOf ent Is DBPoint Then
                Dim acDBPoint As DBPoint = DirectCast(ent, DBPoint)
                If Not acDBPoint.ExtensionDictionary.IsNull Then
                    Dim acDBDict As DBDictionary = tr.GetObject(acDBPoint.ExtensionDictionary, OpenMode.ForRead)
                    If acDBDict.Contains("Hazard") Then
                        Dim acXRecord As Xrecord = tr.GetObject(acDBDict.GetAt("Hazard"), OpenMode.ForRead)
                        Dim typedValues As List(Of TypedValue) = acXRecord.Data.Cast(Of TypedValue).ToList()
                        ' A fencing record needs at least a category and a fence category. Type
                        ' and asset ID are optional and default to "".
                        If typedValues.Count >= 2 Then
                            Dim category As String = typedValues(0).Value.ToString()
                            Dim fenceCategory As String = typedValues(1).Value.ToString()
                            ' Only points tagged "PointsAlignment" whose fence category is "300
                            ' Fencing" are taken.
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
                        ' A polyline counts as a main alignment only when the first value of its
                        ' "Alignment" record is "AlignmentMain".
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
    ''' Returns True when the segment from startPt to endPt crosses an edge of obs. Edges touching
    ''' startPt, and crossings within 0.001 of either end, are ignored.
    ''' </summary>
    Private Function IntersectsSelfImproved(ByVal obs As Polyline, ByVal startPt As Point3d, ByVal endPt As Point3d) As Boolean
        Dim testLine As New LineSegment3d(startPt, endPt)

        For i As Integer = 0 To obs.NumberOfVertices - 1
            ' The edge from the last vertex back to the first is used only for closed polylines.
            ' For open ones the index runs past the end and the check below drops it.
            Dim nextIndex As Integer = If(i = obs.NumberOfVertices - 1 AndAlso obs.Closed, 0, i + 1)
            If nextIndex < obs.NumberOfVertices Then
                ' Edges are taken as straight lines between vertices; bulge values are not read.
                Dim pt1 As Point3d = obs.GetPoint3dAt(i)
                Dim pt2 As Point3d = obs.GetPoint3dAt(nextIndex)
                If pt1.DistanceTo(startPt) < 0.001 OrElse pt2.DistanceTo(startPt) < 0.001 Then Continue For
                Dim obsSegment As New LineSegment3d(pt1, pt2)
                Dim intersections() As Point3d = testLine.IntersectWith(obsSegment)
                If intersections IsNot Nothing AndAlso intersections.Length > 0 Then
                    For Each intPt As Point3d In intersections
                        If intPt.DistanceTo(startPt) > 0.001 AndAlso intPt.DistanceTo(endPt) > 0.001 Then Return True
                    Next
                End If
            End If
        Next
        Return False
    End Function

#End Region

End Module
