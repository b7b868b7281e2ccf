Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' Labels each "300 Fencing" offset polyline with its length, placed at the midpoint between its
''' first and last vertices.
''' </summary>
Public Module Module_AddFencing_OffsetText

    <CommandMethod("AddFencing_OffsetText")>
    Public Sub AddFencing_OffsetText()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Check licence spring
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' Define names for layer
        Dim layerTextName As String = "Fencing - Offset Text"
        ' The layer and text style are set up before the transaction starts, so they already exist
        ' when the text is assigned to them.
        AddLay(layerTextName, 2)

        ' Add text style for Simplex
        Sub_AddTextStyle_Simplex()

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim btr As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)

            ' Loop through existing polylines
            For Each objId As ObjectId In btr
                ' TryCast admits only lightweight Polyline, so other polyline kinds are skipped.
                Dim poly As Polyline = TryCast(tr.GetObject(objId, OpenMode.ForRead), Polyline)
                If poly Is Nothing Then
                    Continue For
                End If

                ' Check if the polyline has Hazard dictionary metadata
                If poly.ExtensionDictionary.IsNull Then
                    Continue For
                End If

                Dim extDict As DBDictionary = tr.GetObject(poly.ExtensionDictionary, OpenMode.ForRead)
                If extDict.Contains("Hazard") Then
                    Dim xrec As Xrecord = tr.GetObject(extDict.GetAt("Hazard"), OpenMode.ForRead)
                    Dim data As List(Of TypedValue) = xrec.Data.Cast(Of TypedValue).ToList()

                    ' Check if line is one of the required types
                    If data.Count < 2 Then
                        ' A tag and a category are both required. An xrecord with fewer than two
                        ' values is skipped.
                        Continue For
                    End If

                    Dim hazardTag As String = data(0).Value.ToString()
                    Dim hazardCategory As String = data(1).Value.ToString()

                    If hazardTag <> "OffsetLines" Then
                        Continue For
                    End If
                    ' Only process if it's one of our desired hazard types
                    If hazardCategory <> "300 Fencing" Then
                        Continue For  ' Skip if not one of our target types
                    End If

                    ' Create text on the line - start point to end point
                    Dim startPoint As Point3d = New Point3d(poly.GetPoint2dAt(0).X, poly.GetPoint2dAt(0).Y, 0)
                    ' Only the first and last vertices set the position and angle. Inner vertices
                    ' do not, so a bent line's label can sit off the line itself.
                    Dim endPoint As Point3d = New Point3d(poly.GetPoint2dAt(poly.NumberOfVertices - 1).X, poly.GetPoint2dAt(poly.NumberOfVertices - 1).Y, 0)

                    ' Calculate the midpoint
                    Dim midPoint As Point3d = New Point3d((startPoint.X + endPoint.X) / 2, (startPoint.Y + endPoint.Y) / 2, 0)
                    Dim direction As Autodesk.AutoCAD.Geometry.Vector3d = endPoint - startPoint
                    ' Rotation follows the start-to-end direction, in (-π, π]. A line drawn right
                    ' to left gives about π, so its text reads upside down.
                    Dim angle As Double = Math.Atan2(direction.Y, direction.X)

                    ' Create new DBText object
                    Dim dbtext As New Autodesk.AutoCAD.DatabaseServices.DBText()

                    dbtext.Position = midPoint
                    ' Length covers every segment, arcs included, not just the straight distance
                    ' between the end points.
                    dbtext.TextString = poly.Length.ToString("F2")
                    dbtext.Height = 0.4          ' Set the text height as required
                    dbtext.Rotation = angle      ' Align with line direction (in radians)
                    dbtext.HorizontalMode = Autodesk.AutoCAD.DatabaseServices.TextHorizontalMode.TextCenter
                    ' With TextCenter, AlignmentPoint controls where the text is placed, so it
                    ' must be set to the midpoint as well.
                    dbtext.AlignmentPoint = midPoint  ' Required for center alignment
                    dbtext.Layer = layerTextName

                    ' Get the text style object (Simplex)
                    Dim textStyleTable As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
                    ' If no "simplex" style exists, the text keeps the database's current style.
                    If textStyleTable.Has("simplex") Then
                        dbtext.TextStyleId = textStyleTable("simplex")
                    End If

                    ' Add the text to the model space
                    btr.AppendEntity(dbtext)
                    tr.AddNewlyCreatedDBObject(dbtext, True)

                    ' --- Add Hazard Dictionary to Text ---
                    ' Check if the text has an extension dictionary, otherwise create it
                    If dbtext.ExtensionDictionary.IsNull Then
                        dbtext.CreateExtensionDictionary()
                    End If
                    Dim extDictText As DBDictionary = tr.GetObject(dbtext.ExtensionDictionary, OpenMode.ForWrite)

                    If extDictText.Contains("Hazards") Then
                        Dim existingXrec As DBObject = extDictText.GetAt("Hazard").GetObject(OpenMode.ForWrite)
                        existingXrec.Erase()
                    End If

                    ' Create new HAZARD XRECORD
                    Dim xrecText As New Xrecord()
                    ' Values are the tag "OffsetText" and the category copied from the line's
                    ' xrecord.
                    xrecText.Data = New ResultBuffer(New TypedValue(DxfCode.Text, "OffsetText"), New TypedValue(DxfCode.Text, hazardCategory))
                    extDictText.SetAt("Hazard", xrecText)
                    tr.AddNewlyCreatedDBObject(xrecText, True)
                End If
            Next

            tr.Commit()
            ed.WriteMessage(vbLf & "Offset text added.")
        End Using
    End Sub

End Module
