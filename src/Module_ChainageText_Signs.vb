' Labels tagged hazard sign points with their chainage, meaning their distance along a main
' alignment polyline. The command first finds the alignment polyline by its Xrecord. It then
' collects tagged DBPoints and tagged offset polylines from model space. Each point is paired with
' the first offset polyline that shares its category, subcategory and count. For each pair it
' writes a DBText showing the distance along the alignment, rotated to the angle of the offset
' polyline's first segment. The helpers only read through the command's single transaction, so
' they must be called while it is open, and the command commits everything at the end.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module Module_ChainageText_Signs

#Region "1) Change layers here"
    ''' <summary>
    ''' Layer name used both when the layer is added and on every created text, so changing it here
    ''' moves the output consistently.
    ''' </summary>
    Dim Lay1 As String = "Hazards - Signs"
#End Region

    <CommandMethod("ChainageText_Signs")>
    Public Sub ChainageText_Signs()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' When the check returns False the command ends before any transaction is started.
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf + "Licence Spring Security Failed!")
            Exit Sub
        End If

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                'Call the sub routine to add the layer

                AddLay(Lay1, 4)

                'Call the sub routine to add the text style
                Sub_AddTextStyle_Simplex()

                ' Find the polyline by XRecord data
                Dim pline As Polyline = FindPolylineByXRecord(db, tr, "Alignment", "AlignmentMain")
                ' Returning here leaves the Using block without Commit, so the transaction is
                ' disposed uncommitted.
                If pline Is Nothing Then
                    ed.WriteMessage(vbLf & "Error: Could not find alignment polyline with Tag 'Alignment' and Value 'AlignmentMain'")
                    Return
                End If

                ' Get all points and lines
                Dim points As List(Of PointData) = GetHazardPoints(db, tr)
                Dim lines As List(Of LineData) = GetOffsetLines(db, tr)

                ' Process each point
                Dim TextCount As Integer = 0
                ' Matching compares all three strings exactly; if several offset polylines share
                ' the same triple, only the first in model-space order is used.
                For Each pointItem As PointData In points
                    ' Find matching line
                    Dim matchingLine As LineData = lines.FirstOrDefault(Function(l)
                                                                            Return l.CountValue = pointItem.CountValue AndAlso
                                                                                  l.Category = pointItem.Category AndAlso
                                                                                  l.SubCategory = pointItem.SubCategory
                                                                        End Function)

                    If Not matchingLine Is Nothing Then
                        ' Get the closest point on the polyline and calculate chainage
                        Dim closestPt As Point3d = pline.GetClosestPointTo(pointItem.Point.Position, False)
                        Dim param As Double = pline.GetParameterAtPoint(closestPt)
                        Dim chainage As Double = pline.GetDistanceAtParameter(param)

                        ' Open model space
                        Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                        Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                        'TextSTyle Call
                        Dim currDB As Database = (HostApplicationServices.WorkingDatabase)
                        Dim tt As TextStyleTable = DirectCast(tr.GetObject(currDB.TextStyleTableId, OpenMode.ForRead), TextStyleTable)

                        ' Create the text using matching line's rotation
                        Dim dbtext As New DBText()
                        dbtext.Position = pointItem.Point.Position
                        ' Two decimals with the current culture, so 125.456 becomes "125.46".
                        dbtext.TextString = chainage.ToString("F2")
                        dbtext.Height = 0.4
                        dbtext.Rotation = matchingLine.Rotation  ' Rotation from the offset line
                        dbtext.Layer = Lay1
                        ' With left/middle justification the text is placed by AlignmentPoint, so
                        ' both points are set to the hazard point to put the text's left-middle on
                        ' it.
                        dbtext.HorizontalMode = TextHorizontalMode.TextLeft
                        dbtext.VerticalMode = TextVerticalMode.TextVerticalMid
                        dbtext.AlignmentPoint = pointItem.Point.Position

                        dbtext.Position = pointItem.Point.Position

                        ' Without a "simplex" style the text's style is left as it was.
                        If tt.Has("simplex") Then
                            dbtext.TextStyleId = tt("simplex")
                        End If

                        ' The text is appended and registered with the transaction before the
                        ' Xrecord helper receives it, together with the point's count value.
                        btr.AppendEntity(dbtext)
                        tr.AddNewlyCreatedDBObject(dbtext, True)
                        AddX_4No_RecordToObject(dbtext, "Hazard", "ChainageText", "1200 Traffic Signs Or Signals", "-", pointItem.CountValue, tr)

                        TextCount += 1

                        dbtext.Dispose()
                    Else
                        ' Points without a matching offset polyline are reported and get no text;
                        ' the rest of the loop continues.
                        ed.WriteMessage(vbLf + "No matching line found for point with Count=" + pointItem.CountValue)
                    End If
                Next

                ' Commit happens once, after all points; an AutoCAD exception anywhere above
                ' aborts the transaction, so no texts from this run remain.
                tr.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ed.WriteMessage(vbLf + "Error: " + ex.Message + vbLf + ex.StackTrace)
                tr.Abort()
            End Try
        End Using
    End Sub

    ' Class to store point data
    Private Class PointData
        Public Property Point As DBPoint
        Public Property Category As String
        Public Property SubCategory As String
        ''' <summary>
        ''' Kept as text, so counts such as "01" and "1" do not match each other.
        ''' </summary>
        Public Property CountValue As String
    End Class

    ' Class to store line data
    Private Class LineData
        Public Property Line As Line
        Public Property Polyline As Polyline
        Public Property Category As String
        Public Property SubCategory As String
        Public Property CountValue As String
        ''' <summary>
        ''' Radians from Math.Atan2, in the range −π to π.
        ''' </summary>
        Public Property Rotation As Double
    End Class

    ' Class to store XRecord data
    Private Class XRecordData
        Public Property Category As String
        Public Property SubCategory As String
        Public Property CountValue As String
    End Class

    ''' <summary>
    ''' Returns the first model-space polyline whose extension dictionary has an entry named tag
    ''' with a Text value equal to value in any position, or Nothing when none qualifies. Unlike
    ''' GetXRecordData, the value need not be the first Text entry.
    ''' </summary>
    Private Function FindPolylineByXRecord(db As Database, tr As Transaction, tag As String, value As String) As Polyline
        ' Open block table for reading
        Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
        Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

        For Each objId As ObjectId In btr
            Dim obj As DBObject = tr.GetObject(objId, OpenMode.ForRead)
            If TypeOf obj Is Polyline Then
                Dim pl As Polyline = CType(obj, Polyline)
                If pl.ExtensionDictionary <> ObjectId.Null Then
                    Dim dict As DBDictionary = tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead)
                    If dict.Contains(tag) Then
                        Dim xrecId As ObjectId = dict.GetAt(tag)
                        Dim xrec As Xrecord = tr.GetObject(xrecId, OpenMode.ForRead)
                        For Each rb As TypedValue In xrec.Data
                            If rb.TypeCode = DxfCode.Text AndAlso
                               rb.Value.ToString() = value Then
                                Return pl
                            End If
                        Next
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Collects model-space DBPoints whose "Hazard" Xrecord starts with "PointsAlignment", keeping
    ''' category, subcategory and count from that record.
    ''' </summary>
    Private Function GetHazardPoints(db As Database, tr As Transaction) As List(Of PointData)
        Dim points As New List(Of PointData)()

        ' Open BlockTable and BlockTableRecord for reading
        Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
        Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

        ' Iterate through model space to find points
        For Each objId As ObjectId In btr
            Dim obj As DBObject = tr.GetObject(objId, OpenMode.ForRead)
            If TypeOf obj Is DBPoint Then
                Dim pt As DBPoint = CType(obj, DBPoint)
                Dim xrData As XRecordData = GetXRecordData(pt, tr, "Hazard", "PointsAlignment")

                If xrData IsNot Nothing Then
                    ' A point at the same position as one already kept, within the global
                    ' tolerance, is skipped, so only the first point at a location gets a text.
                    ' Each new point is checked against every kept one.
                    If points.Any(Function(p) p.Point.Position.IsEqualTo(pt.Position, Tolerance.Global)) Then Continue For
                    points.Add(New PointData() With {
                        .Point = pt,
                        .Category = xrData.Category,
                        .SubCategory = xrData.SubCategory,
                        .CountValue = xrData.CountValue
                    })
                End If
            End If
        Next
        Return points
    End Function

    ''' <summary>
    ''' Collects model-space polylines whose "Hazard" Xrecord starts with "OffsetLines", storing
    ''' their record values and a rotation taken from their first segment.
    ''' </summary>
    Private Function GetOffsetLines(db As Database, tr As Transaction) As List(Of LineData)
        Dim lines As New List(Of LineData)()

        ' Open BlockTable and BlockTableRecord for reading
        Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
        Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

        'INIT
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        Dim objIdCount As Integer = 0
        Dim XRCount As Integer = 0


        ' Iterate through model space to find lines
        For Each objId As ObjectId In btr
            Dim obj As DBObject = tr.GetObject(objId, OpenMode.ForRead)
            If TypeOf obj Is Polyline Then
                objIdCount += 1
                Dim pl As Polyline = CType(obj, Polyline)
                Dim xrData As XRecordData = GetXRecordData(pl, tr, "Hazard", "OffsetLines")

                If xrData IsNot Nothing Then
                    XRCount += 1
                    ' Calculate rotation: angle of the first segment
                    Dim startPt As Point3d = pl.GetPoint3dAt(0)
                    Dim secondPt As Point3d = pl.GetPoint3dAt(1)
                    Dim angle As Double = Math.Atan2(secondPt.Y - startPt.Y, secondPt.X - startPt.X)

                    ' Add to lines list
                    lines.Add(New LineData() With {
                        .Line = Nothing,
                        .Polyline = pl,
                        .Category = xrData.Category,
                        .SubCategory = xrData.SubCategory,
                        .CountValue = xrData.CountValue,
                        .Rotation = angle
                    })
                End If
            End If
        Next

        Return lines
    End Function

    ''' <summary>
    ''' Reads the Xrecord stored under expectedTag in the entity's extension dictionary, keeping
    ''' only Text-typed values in their stored order and ignoring other codes. It returns Nothing
    ''' when there is no dictionary, no such entry, or the values do not fit the layout below.
    ''' </summary>
    Private Function GetXRecordData(ent As Entity, tr As Transaction, expectedTag As String, expectedSecondValue As String) As XRecordData
        If ent.ExtensionDictionary = ObjectId.Null Then Return Nothing
        Dim dict As DBDictionary = tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead)
        If Not dict.Contains(expectedTag) Then Return Nothing

        Dim xrecId As ObjectId = dict.GetAt(expectedTag)
        Dim xrec As Xrecord = tr.GetObject(xrecId, OpenMode.ForRead)

        ' Extract string values from XRecord
        Dim values As New List(Of String)()
        For Each rb As TypedValue In xrec.Data
            If rb.TypeCode = DxfCode.Text Then
                values.Add(rb.Value.ToString())
            End If
        Next

        ' Check if we have at least 4 values and the second matches
        If values.Count >= 4 AndAlso values(0) = expectedSecondValue Then
            Return New XRecordData() With {
                .Category = values(1),
                .SubCategory = values(2),
                .CountValue = values(3)
            }
        End If

        Return Nothing
    End Function

End Module
