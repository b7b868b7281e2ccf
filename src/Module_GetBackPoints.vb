Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module Module_GetBackPoints

  <CommandMethod("GetBackPoints")>
  Public Sub GetBackPoints()

    Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
    Dim acCurDb As Database = acDoc.Database
    Dim acEd As Editor = acDoc.Editor

    ' Security Check for LicenceSpring
    If LicenceSpring_CheckSecurity() = False Then
      acEd.WriteMessage(vbLf & "Licence Spring Security Failed!")
      Exit Sub
    End If

    ' Every Exit Sub below leaves this Using block without Commit, so the transaction is disposed
    ' uncommitted and nothing done inside it is kept.
    Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction
      Try
        ' Create a new layer for our points and lines
        Dim acLayerName As String = "Earthworks - Back points"
        AddLay(acLayerName, 181)

        ' Variables to hold our polylines
        Dim acPolyAlignmentMain As Polyline = Nothing
        Dim acPolySlopeTop As Polyline = Nothing
        Dim acPolySlopeBack As Polyline = Nothing

        ' *********************** Select the CorridorTools polylines ***********************
        ' Open the Block table for read
        Dim acBlkTbl As BlockTable
        acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

        ' Open the Block table record Model space for read
        Dim acBlkTblRec As BlockTableRecord
        acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)

        ' Debug: Check how many polylines we find
        Dim totalPolylines As Integer = 0
        Dim corridorToolsPolylines As Integer = 0
        
        ' Loop through entities in the Model space
        For Each acObjId As ObjectId In acBlkTblRec
          Dim acEnt As DBObject = acTrans.GetObject(acObjId, OpenMode.ForRead)
          
          ' Check if this entity is a Polyline
          If TypeOf acEnt Is Polyline Then
            totalPolylines = totalPolylines + 1
            Dim acPoly As Polyline = acEnt
            
            ' Check if this polyline is a CorridorTools polyline
            Dim polylineType As String = ""
            
            ' Check extension dictionary for CorridorTools data
            If Not acPoly.ExtensionDictionary = ObjectId.Null Then
              ' A polyline whose dictionary cannot be read is reported and skipped, and the scan
              ' goes on.
              Try
                Dim extDict As DBDictionary = acTrans.GetObject(acPoly.ExtensionDictionary, OpenMode.ForRead)
                If extDict.Contains("Alignment") Then
                  Dim alignmentXrecord As Xrecord = acTrans.GetObject(extDict("Alignment"), OpenMode.ForRead)
                  Dim alignmentValues As TypedValue() = alignmentXrecord.Data.AsArray()
                  ' Only a text entry is accepted, DXF group code 1, the same code written to the BackPoints records below.
                  If alignmentValues.Length > 0 AndAlso alignmentValues(0).TypeCode = DxfCode.Text Then
                    polylineType = alignmentValues(0).Value.ToString()
                    corridorToolsPolylines = corridorToolsPolylines + 1
                    acEd.WriteMessage(vbLf & String.Format("Found tagged polyline: {0}", polylineType))
                    
                    ' Assign to appropriate variable based on tag
                    Select Case polylineType
                      ' If several polylines carry the same tag, the last one met in model space
                      ' is the one used.
                      Case "AlignmentMain"
                        acPolyAlignmentMain = acPoly
                      Case "SlopeTop"
                        acPolySlopeTop = acPoly
                      Case "SlopeBack"
                        acPolySlopeBack = acPoly
                    End Select
                  End If
                End If
              Catch ex As Exception
                ' Extension dictionary might not exist or be readable
                acEd.WriteMessage(vbLf & String.Format("Error reading extension dictionary: {0}", ex.Message))
              End Try
            End If
          End If
        Next
        
        acEd.WriteMessage(vbLf & String.Format("Total polylines found: {0}", totalPolylines))
        acEd.WriteMessage(vbLf & String.Format("Tagged polylines found: {0}", corridorToolsPolylines))
        
        ' Comprehensive debug to ensure all polylines are selected
        If acPolyAlignmentMain Is Nothing Then
          acEd.WriteMessage(vbLf & "ERROR: Could not find AlignmentMain polyline")
          Exit Sub
        End If
        If acPolySlopeTop Is Nothing Then
          acEd.WriteMessage(vbLf & "ERROR: Could not find SlopeTop polyline")
          Exit Sub
        End If
        If acPolySlopeBack Is Nothing Then
          acEd.WriteMessage(vbLf & "ERROR: Could not find SlopeBack polyline")
          Exit Sub
        End If
        
        acEd.WriteMessage(vbLf & "All three required polylines found!")
        acEd.WriteMessage(vbLf & String.Format("SlopeTop vertices: {0}", acPolySlopeTop.NumberOfVertices))
        acEd.WriteMessage(vbLf & String.Format("SlopeBack vertices: {0}", acPolySlopeBack.NumberOfVertices))
        acEd.WriteMessage(vbLf & String.Format("AlignmentMain vertices: {0}", acPolyAlignmentMain.NumberOfVertices))
        
        ' Step 1: Copy all original SlopeTop vertices
        Dim allSlopeTopPoints As New List(Of Point2d)
        For i As Integer = 0 To acPolySlopeTop.NumberOfVertices - 1
          allSlopeTopPoints.Add(acPolySlopeTop.GetPoint2dAt(i))
        Next
        acEd.WriteMessage(vbLf & String.Format("Added {0} original SlopeTop vertices", acPolySlopeTop.NumberOfVertices))
        
        ' Step 2: For each vertex in SlopeBack, project a point onto AlignmentMain
        Dim intersectionPointCount As Integer = 0
        Dim perpendicularLines As New List(Of Line)
        
        For i As Integer = 0 To acPolySlopeBack.NumberOfVertices - 1
          Dim slopeBackPoint As Point3d = acPolySlopeBack.GetPoint3dAt(i)
          acEd.WriteMessage(vbLf & String.Format("Processing SlopeBack vertex {0}: ({1:F2}, {2:F2})", i, slopeBackPoint.X, slopeBackPoint.Y))
          
          ' Project point onto AlignmentMain (closest point)
          Try
            Dim pointOnAlignment As Point3d = acPolyAlignmentMain.GetClosestPointTo(slopeBackPoint, False)
            
            ' Get the parameter at the closest point on AlignmentMain
            Dim paramAtPoint As Double = acPolyAlignmentMain.GetParameterAtPoint(pointOnAlignment)
            
            ' Get the first derivative (tangent) at that parameter
            Dim tangent As Vector3d = acPolyAlignmentMain.GetFirstDerivative(paramAtPoint).GetNormal()
            
            ' Create a perpendicular vector (rotate tangent 90 degrees)
            Dim perpVector As New Vector3d(-tangent.Y, tangent.X, 0)
            
            ' Create a line between the SlopeBack vertex and its closest point on AlignmentMain
            ' This drawn line joins the vertex to its closest alignment point. It is separate from
            ' the cutting line below and only lies along it when the closest point is a true
            ' perpendicular foot. With extend set to False at an alignment end, the two can
            ' differ.
            Dim perpendicularLine As New Line(slopeBackPoint, pointOnAlignment)
            perpendicularLine.ColorIndex = 256  ' Set color to ByLayer
            perpendicularLine.Layer = acLayerName
            perpendicularLines.Add(perpendicularLine)
            
            ' Create a long perpendicular line through the SlopeBack vertex (10000 units in both directions)
            Using perpLine As New Line(slopeBackPoint - perpVector * 10000.0, slopeBackPoint + perpVector * 10000.0)
              Dim intersectionPoints As New Point3dCollection()
              
              ' Find intersection between SlopeTop and the perpendicular line
              acPolySlopeTop.IntersectWith(perpLine, Intersect.OnBothOperands, intersectionPoints, IntPtr.Zero, IntPtr.Zero)
              acEd.WriteMessage(vbLf & String.Format("  Found {0} intersections", intersectionPoints.Count))
              
              ' Add intersection points to list and count them
              For Each intPoint As Point3d In intersectionPoints
                allSlopeTopPoints.Add(New Point2d(intPoint.X, intPoint.Y))
                intersectionPointCount = intersectionPointCount + 1
                acEd.WriteMessage(vbLf & String.Format("  Intersection at: ({0:F2}, {1:F2})", intPoint.X, intPoint.Y))
              Next
            End Using
          Catch ex As Exception
            acEd.WriteMessage(vbLf & String.Format("Error processing vertex {0}: {1}", i, ex.Message))
          End Try
        Next
        
        acEd.WriteMessage(vbLf & String.Format("Total intersection points found: {0}", intersectionPointCount))
        acEd.WriteMessage(vbLf & String.Format("Total points before sorting: {0}", allSlopeTopPoints.Count))
        
        ' Step 3: Remove duplicate points if any (with small tolerance)
        Dim tolerance As Double = 0.001
        Dim uniquePoints As New List(Of Point2d)
        
        For Each pt As Point2d In allSlopeTopPoints
          Dim isDuplicate As Boolean = False
          For Each existingPt As Point2d In uniquePoints
            If Math.Abs(pt.X - existingPt.X) < tolerance AndAlso _
               Math.Abs(pt.Y - existingPt.Y) < tolerance Then
              isDuplicate = True
              Exit For
            End If
          Next
          If Not isDuplicate Then
            uniquePoints.Add(pt)
          End If
        Next
        
        acEd.WriteMessage(vbLf & String.Format("Unique points after duplicate removal: {0}", uniquePoints.Count))
        
        ' Step 4: Sort points by their distance along the old SlopeTop, so the new one follows it
        uniquePoints = uniquePoints.OrderBy(Function(p) acPolySlopeTop.GetDistAtPoint(
          acPolySlopeTop.GetClosestPointTo(New Point3d(p.X, p.Y, acPolySlopeTop.Elevation), False))).ToList()
        
        ' Step 5: Create new combined polyline if we have enough points
        If uniquePoints.Count > 1 Then
          ' Create new polyline
          Dim newPolySlopeTop As New Polyline()
          
          ' Add vertices in sorted order
          For i As Integer = 0 To uniquePoints.Count - 1
            ' Every bulge is 0, so any arc segments in the old SlopeTop come out as straight
            ' segments.
            newPolySlopeTop.AddVertexAt(i, uniquePoints(i), 0, 0, 0)
          Next
          
          ' Copy properties from old polyline
          newPolySlopeTop.ColorIndex = acPolySlopeTop.ColorIndex
          newPolySlopeTop.Layer = acPolySlopeTop.Layer
          newPolySlopeTop.Closed = acPolySlopeTop.Closed
          newPolySlopeTop.Elevation = acPolySlopeTop.Elevation
          newPolySlopeTop.Normal = acPolySlopeTop.Normal
          
          ' Make model space writable and add the new polyline to the drawing
          acBlkTblRec.UpgradeOpen()
          acBlkTblRec.AppendEntity(newPolySlopeTop)
          acTrans.AddNewlyCreatedDBObject(newPolySlopeTop, True)
          
          ' Step 6: Add perpendicular lines to model space, ensure they have extension dictionaries, and tag them
          For Each acLine As Line In perpendicularLines
            acBlkTblRec.AppendEntity(acLine)
            acTrans.AddNewlyCreatedDBObject(acLine, True)
            
            ' Ensure the line has an extension dictionary
            Dim lineExtDict As ObjectId = acLine.ExtensionDictionary
            ' A newly appended line has no extension dictionary yet, so one is always created
            ' here.
            If Not lineExtDict.IsValid Then
              acLine.CreateExtensionDictionary()
            End If
            
            ' Get or create the "BackPoints" dictionary entry
            Dim backPointsDict As DBDictionary = acTrans.GetObject(acLine.ExtensionDictionary, OpenMode.ForWrite)
            ' An existing BackPoints entry is erased before being replaced, so each line holds
            ' exactly one.
            If backPointsDict.Contains("BackPoints") Then
              Dim oldId As ObjectId = backPointsDict.GetAt("BackPoints")
              Dim oldObj As DBObject = oldId.GetObject(OpenMode.ForWrite)
              oldObj.Erase()
            End If
            Dim newXrec As New Xrecord()
            newXrec.Data = New ResultBuffer(New TypedValue(DxfCode.Text, "PolyLines"))
            backPointsDict.SetAt("BackPoints", newXrec)
            acTrans.AddNewlyCreatedDBObject(newXrec, True)
          Next
          
          acEd.WriteMessage(vbLf & String.Format("Added {0} perpendicular lines (green color) to layer {1}", perpendicularLines.Count, acLayerName))
          
          ' Copy extension dictionary data from old polyline to new polyline
          If Not acPolySlopeTop.ExtensionDictionary = ObjectId.Null Then
            Dim oldExtDict As DBDictionary = acTrans.GetObject(acPolySlopeTop.ExtensionDictionary, OpenMode.ForRead)
            
            ' Create extension dictionary for new polyline
            newPolySlopeTop.CreateExtensionDictionary()
            Dim newExtDict As DBDictionary = acTrans.GetObject(newPolySlopeTop.ExtensionDictionary, OpenMode.ForWrite)
            
            ' Copy the Alignment entry if it exists
            If oldExtDict.Contains("Alignment") Then
              Dim oldXrecord As Xrecord = acTrans.GetObject(oldExtDict("Alignment"), OpenMode.ForRead)
              Dim newXrecord As New Xrecord()
              newXrecord.Data = oldXrecord.Data
              newExtDict.SetAt("Alignment", newXrecord)
              acTrans.AddNewlyCreatedDBObject(newXrecord, True)
            End If
          End If
          
          ' Delete the old polyline
          acPolySlopeTop.UpgradeOpen()
          acPolySlopeTop.Erase()
          
          acEd.WriteMessage(vbLf & String.Format("SUCCESS: New SlopeTop created with {0} vertices (color 42)", uniquePoints.Count))
          
        Else
          acEd.WriteMessage(vbLf & "ERROR: Not enough points to create new polyline")
          For Each acLine As Line In perpendicularLines
            acLine.Dispose()
          Next
        End If

        ' Save the changes
        acTrans.Commit()

      Catch ex As Exception
        acEd.WriteMessage(vbLf & "FATAL ERROR: " & ex.Message)
        acEd.WriteMessage(vbLf & "Stack trace: " & ex.StackTrace)
        ' Abort rolls back everything done in this transaction. The completion message below is
        ' still printed.
        acTrans.Abort()
      End Try
    End Using

    acEd.WriteMessage(vbLf & "GetBackPoints command completed.")

  End Sub

End Module
