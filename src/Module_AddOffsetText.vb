Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Module whose command labels each model-space polyline tagged as an offset line with its length,
''' and tags each label so DeleteHazards can remove it.
''' </summary>
Public Module Module_AddOffsetText

    <CommandMethod("AddOffsetText")>
    Public Sub AddOffsetText()

        'This module finds the offset lines, reads their data, and adds length text at the mid point of each line.

        '--------------------------------------------------------------------------------------------------------
        'Get the current document and database, and start a transaction

        ' Get the current document editor
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ed As Editor = acDoc.Editor

        If Not LicenceSpring_CheckSecurity() Then
            'Licence Failure
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------------------------------
        'Layer---------------------------------------------------------------------------------------------------
        ' Call the AddLay function to add or check a layer named "OffsetText".
        ' "2" corresponds to the ACI color code for yellow.
        Dim layerName = "OffsetText"
        ' The layer has to exist before the text is assigned to "OffsetText"; assigning a layer
        ' name that is not in the layer table fails.
        Call AddLay(layerName, 2)
        '--------------------------------------------------------------------------------------------------------
        'TextStyle ---------------------------------------------------------------------------------------------
        Call Sub_AddTextStyle_Simplex()
        '--------------------------------------------------------------------------------------------------------

        'Loop polyline for DBDictionary for OffsetLines
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            ' Open the Block table record Model space for write
            Dim acBlkTblRec As BlockTableRecord
            ' Opened for write because the new text objects are appended to model space inside the
            ' loop.
            acBlkTblRec = acTrans.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(acCurDb), OpenMode.ForWrite)

            ' Iterate through all entities in ModelSpace
            For Each objId As ObjectId In acBlkTblRec
                Dim acPLine As Polyline = TryCast(acTrans.GetObject(objId, OpenMode.ForRead), Polyline)
                If acPLine Is Nothing OrElse acPLine.ExtensionDictionary.IsNull() Then Continue For

                ' Access the Extension Dictionary for the DBObject
                Dim acExtDic As DBDictionary = acTrans.GetObject(acPLine.ExtensionDictionary, OpenMode.ForRead)
                If Not acExtDic.Contains("Hazards") Then Continue For

                ' Access the Xrecord associated with Hazards
                Dim acXRec As Xrecord = acTrans.GetObject(acExtDic.GetAt("Hazards"), OpenMode.ForRead)
                Dim xData As New List(Of TypedValue)

                ' Read data from the Xrecord
                For Each xRecTV As TypedValue In acXRec.Data
                    xData.Add(xRecTV)
                Next

                ' Records with fewer than three values are skipped, so the indexing into the type
                ' and carried data below stays in range.
                If xData.Count < 3 Then Continue For

                ' The first value in xData is the type, the second is the data to carry over
                Dim recordType As String = xData(0).Value.ToString()
                Dim carriedData As String = xData(1).Value.ToString()

                ' Check if the record type is "OffsetLines"
                If recordType <> "OffsetLines" Then Continue For

                'create new text object at mid point of the line, rotate by the angle
                Dim pt0 As New Point3d(acPLine.GetPoint2dAt(0).X, acPLine.GetPoint2dAt(0).Y, 0)
                ' The end point is the last vertex, so the label sits on the straight chord from
                ' first to last vertex. For vertices (0,0), (10,0), (10,10) the midpoint is (5,5),
                ' the angle is 45 degrees and the text reads 20.00, the full path length.
                Dim pt1 As New Point3d(acPLine.GetPoint2dAt(acPLine.NumberOfVertices - 1).X, acPLine.GetPoint2dAt(acPLine.NumberOfVertices - 1).Y, 0)

                Dim midPointPLine As New Point3d((pt0.X + pt1.X) / 2, (pt0.Y + pt1.Y) / 2, 0)
                Dim vectorDiff As Vector3d = pt1 - pt0
                ' Atan2 returns radians in the range -π to π, as Rotation expects. A line drawn
                ' from (0,0) to (-4,0) gives π, so its label reads upside down.
                Dim rotateAngle As Double = Math.Atan2(vectorDiff.Y, vectorDiff.X)

                Dim acLineText As DBText = New DBText()
                acLineText.Position = midPointPLine
                ' "F2" rounds to two decimals and uses the current culture, so the decimal
                ' separator depends on the machine settings.
                acLineText.TextString = acPLine.Length.ToString("F2")
                acLineText.Height = 0.4
                acLineText.Rotation = rotateAngle
                ' With a horizontal mode other than left, AutoCAD places the text by
                ' AlignmentPoint, so it is set to the same midpoint as Position.
                acLineText.HorizontalMode = TextHorizontalMode.TextCenter
                acLineText.AlignmentPoint = midPointPLine
                acLineText.Layer = "OffsetText"

                'apply text style
                Dim textStyleTable As TextStyleTable = acTrans.GetObject(acCurDb.TextStyleTableId, OpenMode.ForRead)
                ' If there is no "simplex" style, the text keeps its default style instead of
                ' failing.
                If textStyleTable.Has("simplex") Then acLineText.TextStyleId = textStyleTable("simplex")

                'add it to modelspace transaction.
                acBlkTblRec.AppendEntity(acLineText)
                ' An extension dictionary can only be created on an object that is already in the
                ' database, so the text is appended and added to the transaction first.
                acTrans.AddNewlyCreatedDBObject(acLineText, True)


                '-------------------------------------------------------------------------------
                '-------------------------------------------------------------------------------
                ' Check if the text object has an Extension Dictionary, if not, create one
                If acLineText.ExtensionDictionary.IsNull Then
                    acLineText.CreateExtensionDictionary()
                End If

                ' Get the Extension Dictionary of the text object for writing
                Dim acExtDict As DBDictionary = acTrans.GetObject(acLineText.ExtensionDictionary, OpenMode.ForWrite)

                ' Check if there is an existing Xrecord named "Hazards"
                If acExtDict.Contains("Hazards") Then
                    ' Open the existing Xrecord for write
                    Dim existingHazardData As DBObject = acExtDict.GetAt("Hazards").GetObject(OpenMode.ForWrite)

                    ' Remove all data from the Xrecord
                    existingHazardData.Erase()
                End If

                ' Create a new Xrecord to store data
                Dim acXRecData As Xrecord = New Xrecord()
                ' The label's record holds the type first and the carried data second, only two
                ' values. A rerun therefore never treats labels as offset lines, but each run adds
                ' a fresh label to every tagged line.
                acXRecData.Data = New ResultBuffer(New TypedValue(DxfCode.Text, "OffsetText"), New TypedValue(DxfCode.Text, carriedData))

                ' Add the new Xrecord to the dictionary under the name "Hazards"
                acExtDict.SetAt("Hazards", acXRecData)

                ' Add the new Xrecord to the transaction
                acTrans.AddNewlyCreatedDBObject(acXRecData, True)

            Next

            ' Commit the transaction
            acTrans.Commit()

            ' Display completion message
            ed.WriteMessage(vbLf & "Offset text added.")
        End Using


        '--------------------------------------------------------------------------------------------------------

    End Sub

End Module
