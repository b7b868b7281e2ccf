Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' Places a numbered MText label beside every "300 Fencing" chainage point.
''' </summary>
Partial Public Module Module_ChainageText_Fencing

    <CommandMethod("ChainageText_Fencing")>
    Public Sub ChainageText_Fencing()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Check licence spring
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' First check if there are any chainage points
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim btr As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)

            ' Get all the main alignment polylines
            Dim alignments As List(Of Polyline) = GetAlignmentMainPolylines(tr, btr)
            If alignments.Count = 0 Then
                ed.WriteMessage(vbLf & "No AlignmentMain polylines found.")
                ' Leaving the Using without Commit lets dispose abort the transaction, so nothing
                ' is written.
                Exit Sub
            End If

            ' Get chainage points
            Dim chainagePointsInfo As List(Of ChainagePointInfo) = GetChainagePoints(tr, btr)
            If chainagePointsInfo.Count = 0 Then
                ed.WriteMessage(vbLf & "No chainage points found. Please run ChainagePoints_Fencing first.")
                Exit Sub
            End If

            ' Add text style for Simplex
            Sub_AddTextStyle_Simplex()

            ' Create chainage text for chainage points
            Dim textCounter As Integer = CreateChainageTextsForFencingPoints(btr, tr, chainagePointsInfo)

            tr.Commit()
            ' textCounter is returned one past the last label, so subtracting 1 gives the number
            ' of labels created.
            ed.WriteMessage(vbLf & "Finished creating " & (textCounter - 1).ToString() & " chainage text labels.")
        End Using
    End Sub

    ' Helper class to store chainage point information
    Private Class ChainagePointInfo
        ''' <summary>
        ''' FenceCategory always holds "300 Fencing", because the filter requires that value.
        ''' </summary>
        Public Property Point As Autodesk.AutoCAD.DatabaseServices.DBPoint
        Public Property FenceCategory As String
        Public Property FenceType As String
    End Class

    ' Function to get chainage points
    Private Function GetChainagePoints(tr As Transaction, btr As BlockTableRecord) As List(Of ChainagePointInfo)
        Dim chainagePoints As New List(Of ChainagePointInfo)()

        ' Label numbers come from the order points are met in model space, not from the counter
        ' stored in each point's xrecord. Every run adds a label for every chainage point,
        ' including points labelled before.
        For Each objId As ObjectId In btr
            Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)
            If ent Is Nothing OrElse Not (TypeOf ent Is Autodesk.AutoCAD.DatabaseServices.DBPoint) Then
                Continue For
            End If

            Dim point As Autodesk.AutoCAD.DatabaseServices.DBPoint = CType(ent, Autodesk.AutoCAD.DatabaseServices.DBPoint)

            ' Check if this point has chainage metadata
            If Not point.ExtensionDictionary.IsNull Then
                Dim extDict As DBDictionary = tr.GetObject(point.ExtensionDictionary, OpenMode.ForRead)
                If extDict.Contains("Hazard") Then
                    Dim xrec As Xrecord = tr.GetObject(extDict.GetAt("Hazard"), OpenMode.ForRead)
                    Dim data As List(Of TypedValue) = xrec.Data.Cast(Of TypedValue).ToList()

                    ' Check if it's a chainage point with proper metadata
                    If data.Count >= 2 AndAlso
                   data(0).Value.ToString() = "ChainagePoints" AndAlso
                   data(1).Value.ToString() = "300 Fencing" Then

                        ' Create chainage point info
                        Dim chainageInfo As New ChainagePointInfo()
                        chainageInfo.Point = point
                        chainageInfo.FenceCategory = data(1).Value.ToString()
                        chainageInfo.FenceType = If(data.Count > 2, data(2).Value.ToString(), "")

                        ' Add to list
                        chainagePoints.Add(chainageInfo)
                    End If
                End If
            End If
        Next

        Return chainagePoints
    End Function

    ' Function to create chainage text at chainage points
    ' Returns the next counter value to use
    Private Function CreateChainageTextsForFencingPoints(btr As BlockTableRecord, tr As Transaction,
                                             chainagePointsInfo As List(Of ChainagePointInfo)) As Integer
        ' Layer name for the text
        Dim layerName As String = "Fencing Chainage - Text"

        ' Create layer if it doesn't exist
        AddLay(layerName, 4)

        ' Text properties
        Dim textHeight As Double = 0.4
        Dim textOffset As Double = 0.15 ' Offset from point
        ' Starts at 1 and is returned one past the last label, so an empty list returns 1.
        Dim textCounter As Integer = 1

        ' Create text for each chainage point
        For Each chainageInfo As ChainagePointInfo In chainagePointsInfo
            ' Get the DBPoint alignment
            Dim chainagePt As Autodesk.AutoCAD.DatabaseServices.DBPoint = chainageInfo.Point
            Dim point As Point3d = chainagePt.Position

            ' Create new MText (multiline text)
            Dim newText As New MText
            newText.Contents = textCounter.ToString()  ' Set text content (Which equals TEXT Counter)
            newText.TextHeight = textHeight      ' Set text height
            ' The label moves 0.15 up and right of the point and is flattened to Z = 0. For
            ' example, a point at (10,20,5) gives (10.15,20.15,0).
            newText.Location = New Point3d(point.X + textOffset, point.Y + textOffset, 0)     ' Set text location with offset
            newText.Layer = layerName            ' Assign to layer

            ' Add the text to the model space
            btr.AppendEntity(newText)
            tr.AddNewlyCreatedDBObject(newText, True)

            ' Add extension dictionary to store metadata
            If newText.ExtensionDictionary.IsNull Then
                ' The MText must already be appended before its extension dictionary can be
                ' created.
                newText.CreateExtensionDictionary()
            End If

            Dim extDict As DBDictionary = tr.GetObject(newText.ExtensionDictionary, OpenMode.ForWrite)

            ' If existing HAZARD XRECORD exists, remove it
            If extDict.Contains("Hazard") Then
                Dim existingXrec As DBObject = extDict.GetAt("Hazard").GetObject(OpenMode.ForWrite)
                existingXrec.Erase()
            End If

            ' Create new HAZARD XRECORD
            Dim xrec As New Xrecord()
            ' Here the fence type comes before the category, the reverse of the order in the
            ' chainage point xrecord.
            xrec.Data = New ResultBuffer(
            New TypedValue(DxfCode.Text, "ChainageText"),
            New TypedValue(DxfCode.Text, chainageInfo.FenceType),
            New TypedValue(DxfCode.Text, chainageInfo.FenceCategory)
        )
            extDict.SetAt("Hazard", xrec)
            tr.AddNewlyCreatedDBObject(xrec, True)

            ' Increment the counter
            textCounter += 1
        Next

        ' Return the next counter value to avoid numbering conflicts with other functions
        Return textCounter
    End Function

End Module
