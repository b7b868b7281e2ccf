Imports System.Runtime.CompilerServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors

Public Module Module_AddWidthText
    <CommandMethod("AddWidthText")>
    Public Sub AddWidthText()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Dim NEWLAY As String = "WidthText"
        ' Text below is put on this layer by name, and a DBText can only take a layer that already
        ' exists in the drawing.
        AddLay(NEWLAY, 40)
        Sub_AddTextStyle_Simplex()

        Using tr As Transaction =
                db.TransactionManager.StartTransaction()
            Dim btr As _
                BlockTableRecord =
                tr.GetObject(
                    SymbolUtilityServices.GetBlockModelSpaceId(db),
                    OpenMode.ForWrite)

            ' Iterate through the entities in the model space
            For Each entId As ObjectId In btr
                Dim ent As Polyline =
                    TryCast(tr.GetObject(entId, OpenMode.ForRead),
                    Polyline)

                If ent Is Nothing Then
                    Continue For
                End If

                ' Check for Extension Dictionary:
                If ent.ExtensionDictionary.IsNull = True Then
                    Continue For
                End If
                Dim dict As DBDictionary =
                    DirectCast(tr.GetObject(
                    ent.ExtensionDictionary,
                    OpenMode.ForRead),
                        DBDictionary)
                ' Check for specific Xrecord name under Extension Dictionary:
                If Not dict.Contains("Hazards") Then
                    Continue For
                End If

                ' Get Xrecord object and read stored values
                Dim xRec As Xrecord =
                    DirectCast(tr.GetObject(
                        dict.GetAt("Hazards"),
                        OpenMode.ForRead),
                            Xrecord)

                ' Covert result buffer to a list of TypedValue objects
                Dim values As New List(Of TypedValue)
                For Each value As TypedValue In xRec.Data
                    values.Add(value)
                Next

                ' Retrieve the values from the typed values list
                If values.Count < 2 Then
                    Continue For
                End If
                ' Entries after the first two are ignored; the second is copied unchanged onto the
                ' new text as its code.
                Dim hazType As String = values(0).Value.ToString()
                Dim hazCode As String = values(1).Value.ToString()
                If Not hazType = "WidthLines" Then
                    Continue For
                End If

                ' Get the start and end point of the polyline
                Dim startPoint As New Point3d(ent.GetPoint2dAt(0).X, ent.GetPoint2dAt(0).Y, 0)
                Dim endPoint As New Point3d(
                ent.GetPoint2dAt(ent.NumberOfVertices - 1).X,
                ent.GetPoint2dAt(ent.NumberOfVertices - 1).Y, 0)


                ' Calculate the midpoint of the line
                Dim MidPoint As New Point3d((startPoint.X + endPoint.X) / 2, (startPoint.Y + endPoint.Y) / 2, 0)


                ' Calculate the direction vector and angle
                Dim direction As Vector3d = endPoint - startPoint
                ' The angle runs from the first to the last vertex, in radians from −π to π. A
                ' line from (0,0) to (3,4) gives about 0.927 (53.1°).
                Dim angle As Double = Math.Atan2(direction.Y, direction.X)


                ' Create the text at the midpoint based on the length of the polyline
                Dim text As New DBText()
                text.Position = MidPoint
                ' Shows the full polyline length, not the straight start-to-end distance, so the
                ' two differ once the line bends. The (3,4) line reads "5.00".
                text.TextString = ent.Length.ToString("F2")
                text.Height = 0.4
                text.Rotation = angle
                text.HorizontalMode = TextHorizontalMode.TextCenter
                ' With centred text AutoCAD places it by AlignmentPoint, so this point, not
                ' Position, keeps it on the midpoint.
                text.AlignmentPoint = MidPoint
                text.Layer = NEWLAY

                ' Set the TextStyleId to use the "simplex" text style
                Dim textStyleTable As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
                ' If the simplex style is missing, the text is still created, only without this
                ' style.
                If textStyleTable.Has("simplex") Then
                    text.TextStyleId = textStyleTable("simplex")
                End If

                ' Add the text to the model space
                btr.AppendEntity(text)
                tr.AddNewlyCreatedDBObject(text, True)

                ' Get Text Extension Dictionary and Set Xrecord to add values to the chainage text for Plan Sheet builder
                If text.ExtensionDictionary.IsNull = True Then
                    ' The text was appended first because an extension dictionary can only be made
                    ' for an object already in the database.
                    text.CreateExtensionDictionary()
                End If
                Dim dict2 As DBDictionary =
                DirectCast(tr.GetObject(
                text.ExtensionDictionary,
                OpenMode.ForWrite),
                DBDictionary)

                If dict2.Contains("Hazards") Then
                    Dim obj As DBObject = dict2.GetAt("WidthTHazardsext_Var").GetObject(OpenMode.ForWrite)
                    obj.Erase()
                End If

                'Create Xrecord and set it to the Text Extension Dictionary
                Dim xRecN As New Xrecord
                ' Tags the text for the plan sheet builder with the type "WidthText" and the
                ' source line's code.
                xRecN.Data = New ResultBuffer(
                New TypedValue(DxfCode.Text, "WidthText"),
                New TypedValue(DxfCode.Text, hazCode))
                dict2.SetAt("Hazards", xRecN)
                tr.AddNewlyCreatedDBObject(xRecN, True)

            Next
            ' There is one commit for all labels, so an exception before here leaves the drawing
            ' with none of them.
            tr.Commit()
            ed.WriteMessage($"{vbLf}Width text added.")
        End Using
    End Sub

End Module
