' Labels chainage along a tagged main alignment at each tagged point. The drawing's alignment is
' the polyline whose "Alignment" Xrecord holds the value "AlignmentMain". Each DBPoint whose
' "VergeWidths" Xrecord starts with "AlignmentMainPoint" gets a text showing its distance along
' that polyline, turned relative to the alignment's direction there. Each new text is tagged with
' its own "VergeWidths" Xrecord holding "ChainageText" and a running number. Everything happens in
' one transaction, after the licence check and the layer and text style setup.
Imports System.Runtime.CompilerServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors


Public Module Module_ChainageVergeWidths
    <CommandMethod("ChainageVergeWidths")>
    Sub ChainageVergeWidths()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' When the check returns False, the command ends before any layer, style or entity is
        ' touched.
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage($"{vbLf}Licence Spring Security Failed!")
            Exit Sub
        End If

        Dim NEWLAY As String = "Chainage - Earthworks"
        AddLay(NEWLAY, 4)
        Sub_AddTextStyle_Simplex()

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Get the block table record
            Dim blockTable As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim modelSpace As BlockTableRecord = DirectCast(tr.GetObject(blockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)


            ' Find the alignment polyline
            Dim alignmentPolyline As Polyline = Nothing
            ' Only the first matching polyline in model space order is used. Exit For stops the
            ' search, so later matches are ignored.
            For Each objectId As ObjectId In modelSpace
                Dim entity As Entity = DirectCast(tr.GetObject(objectId, OpenMode.ForRead), Entity)
                If TypeOf entity Is Polyline Then
                    Dim polyline As Polyline = DirectCast(entity, Polyline)
                    If polyline.ExtensionDictionary.IsValid Then
                        Dim extensionDictionary As DBDictionary = DirectCast(tr.GetObject(polyline.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                        If extensionDictionary.Contains("Alignment") Then
                            Dim xrecord As Xrecord = DirectCast(tr.GetObject(extensionDictionary.GetAt("Alignment"), OpenMode.ForRead), Xrecord)
                            ' Any value in the Xrecord may equal "AlignmentMain", not only the
                            ' first one.
                            If xrecord.Data IsNot Nothing AndAlso xrecord.Data.AsArray().Any(Function(tv) tv.Value.ToString() = "AlignmentMain") Then
                                alignmentPolyline = polyline
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

            ' Leaving here ends the Using block without Commit, but nothing has been changed by
            ' this point.
            If alignmentPolyline Is Nothing Then
                ed.WriteMessage($"{vbLf}Alignment polyline not found.")
                Exit Sub
            End If

            ' Numbers only the points that qualify, starting at 1. It goes up by one after each
            ' text, so the numbers have no gaps.
            Dim ID As Integer = 1
            For Each entId2 As ObjectId In modelSpace
                Dim ent2 As Entity = DirectCast(tr.GetObject(entId2, OpenMode.ForRead), Entity)

                If TypeOf ent2 Is DBPoint Then
                    Dim pointEnt As DBPoint = CType(ent2, DBPoint)

                    If pointEnt.ExtensionDictionary.IsValid Then
                        Dim dict As DBDictionary = DirectCast(tr.GetObject(pointEnt.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                        If dict.Contains("VergeWidths") Then
                            Dim xRec As Xrecord = DirectCast(tr.GetObject(dict.GetAt("VergeWidths"), OpenMode.ForRead), Xrecord)

                            ' Covert result buffer to a list of TypedValue objects
                            Dim values As TypedValue() = xRec.Data.AsArray()

                            If values.Length >= 1 AndAlso values(0).Value.ToString() = "AlignmentMainPoint" Then
                                Dim kPAndDist As String = If(values.Length >= 2, values(1).Value.ToString(), ID.ToString())
                                ' Passing False keeps the closest point on the polyline itself
                                ' instead of an extension past its ends. For a straight alignment
                                ' from (0,0) to (100,0), a point at (30,5) maps to (30,0), which
                                ' gives a distance of 30 and the text "30.00".
                                Dim closestPoint As Point3d = alignmentPolyline.GetClosestPointTo(pointEnt.Position, False)
                                Dim parameter As Double = alignmentPolyline.GetParameterAtPoint(closestPoint)
                                Dim distance As Double = alignmentPolyline.GetDistanceAtParameter(parameter)

                                Dim chainageText As New DBText()
                                chainageText.Position = pointEnt.Position
                                chainageText.TextString = distance.ToString("F2")
                                chainageText.Height = 0.6
                                chainageText.Layer = NEWLAY
                                ' Colour index 256 means ByLayer, so the text takes the colour of
                                ' its layer.
                                chainageText.ColorIndex = 256
                                chainageText.HorizontalMode = TextHorizontalMode.TextLeft
                                chainageText.VerticalMode = TextVerticalMode.TextVerticalMid
                                chainageText.AlignmentPoint = pointEnt.Position

                                ' Get the tangent direction at the parameter
                                Dim tangent As Vector3d = alignmentPolyline.GetFirstDerivative(parameter)

                                ' Calculate the angle between the tangent and the positive x-axis
                                Dim direction As New Vector2d(tangent.X, tangent.Y)

                                ' direction.Angle is the tangent's angle counterclockwise from +X,
                                ' so the label is turned relative to the alignment and not laid
                                ' along it.
                                chainageText.Rotation = direction.Angle - ToRad(90)

                                ' Set the TextStyleId to use the "simplex" text style
                                Dim textStyleTable As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
                                ' If the style is missing, the text keeps the database's default
                                ' style.
                                If textStyleTable.Has("simplex") Then
                                    chainageText.TextStyleId = textStyleTable("simplex")
                                End If

                                ' Add the text to the model space
                                Dim modelSpaceWrite As BlockTableRecord = DirectCast(tr.GetObject(blockTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
                                ' The text is appended and registered first because an extension
                                ' dictionary can only be created on an object that is already in
                                ' the database.
                                modelSpaceWrite.AppendEntity(chainageText)
                                tr.AddNewlyCreatedDBObject(chainageText, True)

                                ' Set or create extension dictionary and Xrecord data for the chainage text
                                If chainageText.ExtensionDictionary.IsNull OrElse Not chainageText.ExtensionDictionary.IsValid Then
                                    chainageText.CreateExtensionDictionary()
                                End If

                                Dim dict2 As DBDictionary = DirectCast(tr.GetObject(chainageText.ExtensionDictionary, OpenMode.ForWrite), DBDictionary)

                                ' A fresh text has an empty dictionary, so this only matters if an
                                ' entry already exists under the key.
                                If dict2.Contains("VergeWidths") Then
                                    Dim oldRecord As DBObject = dict2.GetAt("VergeWidths").GetObject(OpenMode.ForWrite)
                                    oldRecord.Erase()
                                End If

                                Dim xRecN As Xrecord = New Xrecord()
                                ' The first value is "ChainageText" rather than
                                ' "AlignmentMainPoint", so a later run will not treat these texts
                                ' as source points.
                                xRecN.Data = New ResultBuffer(
                                    New TypedValue(DxfCode.Text, "ChainageText"),
                                    New TypedValue(DxfCode.Text, ID.ToString()))
                                dict2.SetAt("VergeWidths", xRecN)
                                ' The Xrecord is registered after SetAt so the transaction owns it
                                ' alongside the dictionary entry.
                                tr.AddNewlyCreatedDBObject(xRecN, True)

                                ID += 1
                            End If
                        End If
                    End If
                End If
            Next

            ' Without this Commit, disposing the transaction would discard every text and Xrecord
            ' added above.
            tr.Commit()
        End Using
    End Sub


End Module
