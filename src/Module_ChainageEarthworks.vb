' Labels survey points with their chainage along a main alignment and tags each label with an
' Xrecord. After the licence check, one transaction reads model space twice. The first pass finds
' the polyline whose "Alignment" Xrecord holds "AlignmentMain". The second finds each DBPoint
' whose "Earthworks" Xrecord starts with "AlignmentMain", "Point", and projects it onto that
' polyline. A new DBText at the point shows the distance along the polyline and carries an
' "EarthworksChainage" Xrecord with a sequence value.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry

Public Module Module_ChainageEarthworks

    <CommandMethod("ChainageEarthworks")> _
    Public Sub ChainageEarthworks()

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        'LICENCE SPRING SECURITY CHECK
        If LicenceSpring_CheckSecurity() = False Then
            ' A failed licence check ends the command before any layer, style or drawing object is
            ' touched.
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Return
        End If
        '***************************************************

        Dim Layer_Name_Earthworks As String = "Earthworks - Chainage"
        ' Layer and style setup runs before the transaction opens, and this layer name is then
        ' given to every label.
        AddLay(Layer_Name_Earthworks, 4)

        Sub_AddTextStyle_Simplex()

        ' Start the transaction
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            ' Find the alignment polyline tagged "AlignmentMain"
            Dim alignment As Polyline = Nothing
            ' Only the first qualifying polyline in model-space enumeration order is used; Exit
            ' For stops the search, so a second polyline tagged the same way is ignored.
            For Each id As ObjectId In btr
                Dim ent As Entity = tr.GetObject(id, OpenMode.ForRead)

                If TypeOf ent Is Polyline Then
                    Dim pline As Polyline = CType(ent, Polyline)
                    If pline.ExtensionDictionary.IsValid Then
                        Dim xdict As DBDictionary = tr.GetObject(pline.ExtensionDictionary, OpenMode.ForRead)

                        If xdict.Contains("Alignment") Then
                            Dim Alignments As Xrecord = tr.GetObject(xdict.GetAt("Alignment"), OpenMode.ForRead)

                            ' The tag may be any value in the Xrecord, not only the first, and an
                            ' Xrecord with no data is passed over.
                            If Not Alignments.Data Is Nothing AndAlso _
                                Alignments.Data.AsArray().Any(Function(tv) tv.Value.ToString() = "AlignmentMain") Then
                                alignment = pline
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

            ' Returning here leaves the Using block without Commit, so the transaction is aborted;
            ' nothing has been changed yet.
            If alignment Is Nothing Then
                ed.WriteMessage(vbLf & "Alignment polyline not found.")
                Return
            End If


            ' Find all DBPoints with matching xRecords and project them onto the alignment
            Dim sequence As Integer = 1

            For Each id As ObjectId In btr
                Dim ent2 As Entity = tr.GetObject(id, OpenMode.ForRead)

                If TypeOf ent2 Is DBPoint Then
                    Dim dbPoint As DBPoint = CType(ent2, DBPoint)

                    If dbPoint.ExtensionDictionary.IsValid Then
                        Dim xdict As DBDictionary = tr.GetObject(dbPoint.ExtensionDictionary, OpenMode.ForRead)

                        If xdict.Contains("Earthworks") Then
                            Dim xrec As Xrecord = tr.GetObject(xdict.GetAt("Earthworks"), OpenMode.ForRead)
                            Dim data As TypedValue() = xrec.Data.AsArray()

                            ' A point qualifies only when its first two values are exactly
                            ' "AlignmentMain" and "Point"; other points leave the sequence counter
                            ' untouched.
                            If data.Length >= 2 AndAlso
                             data(0).Value.ToString() = "AlignmentMain" AndAlso
                             data(1).Value.ToString() = "Point" Then

                                ' A third value wins over the counter, but the counter advances
                                ' for every qualifying point: if the first point carries "7" and
                                ' the second has only two values, the second gets "2".
                                Dim seqStr As String = If(data.Length >= 3, data(2).Value.ToString(), sequence.ToString())

                                ' Project point onto the curve
                                Dim ptOnCurve As Point3d = alignment.GetClosestPointTo(dbPoint.Position, False)
                                Dim param As Double = alignment.GetParameterAtPoint(ptOnCurve)
                                ' The chainage is the length along the polyline from its start to
                                ' the projected point, so a projection 125.456 along reads
                                ' "125.46". With extend False, points beyond either end clamp to
                                ' it and read 0 or the full length.
                                Dim distance As Double = alignment.GetDistanceAtParameter(param)

                                ' Create the DBText
                                Dim chainageText As New DBText()
                                chainageText.Position = dbPoint.Position
                                chainageText.TextString = distance.ToString("F2") ' 2 decimal places
                                chainageText.Height = 0.6

                                chainageText.Layer = Layer_Name_Earthworks
                                ' Colour index 256 is ByLayer, so the label takes the layer's
                                ' colour.
                                chainageText.ColorIndex = 256

                                ' With this justification the AlignmentPoint anchors the text, so
                                ' it is set to the point as well as Position.
                                chainageText.HorizontalMode = TextHorizontalMode.TextLeft
                                chainageText.VerticalMode = TextVerticalMode.TextVerticalMid
                                chainageText.AlignmentPoint = dbPoint.Position

                                'Calculate rotation
                                Dim paramt As Double = alignment.GetParameterAtPoint(ptOnCurve)
                                ' The first derivative at the projection is the alignment's
                                ' tangent. Its plan angle less ToRad(90) becomes the rotation, so
                                ' a tangent along +X gives -ToRad(90).
                                Dim deriv3d As Vector3d = alignment.GetFirstDerivative(paramt)
                                Dim deriv2d As New Vector2d(deriv3d.X, deriv3d.Y)
                                chainageText.Rotation = deriv2d.Angle - ToRad(90)

                                ' Set text style if "simplex" style exists
                                Dim textStyleTable As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
                                If textStyleTable.Has("simplex") Then
                                    chainageText.TextStyleId = textStyleTable("simplex")
                                End If

                                ' Add to Model Space
                                Dim btrW As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                                btrW.AppendEntity(chainageText)

                                ' Add to transaction
                                tr.AddNewlyCreatedDBObject(chainageText, True)

                                ' Create extension dictionary if needed
                                If chainageText.ExtensionDictionary.IsNull OrElse Not chainageText.ExtensionDictionary.IsValid Then
                                    chainageText.CreateExtensionDictionary()
                                End If

                                Dim dictEwC As DBDictionary = tr.GetObject(chainageText.ExtensionDictionary, OpenMode.ForWrite)

                                ' Delete existing EarthworksChainage xrecord if exists
                                If dictEwC.Contains("EarthworksChainage") Then
                                    Dim existingRec As DBObject = dictEwC.GetAt("EarthworksChainage").GetObject(OpenMode.ForWrite)
                                    existingRec.Erase()
                                End If

                                ' Create Xrecord and write sequence
                                Dim rec As New Xrecord()
                                rec.Data = New ResultBuffer(
                                New TypedValue(DxfCode.Text, "ChainageText"),  ' Identifier
                                New TypedValue(DxfCode.Text, seqStr)    ' Sequence number from Xrecord
                            )

                                ' Add Xrecord to dictionary and transaction
                                dictEwC.SetAt("EarthworksChainage", rec)
                                ' SetAt adds the Xrecord to the dictionary, and registering it
                                ' lets it commit or abort with the rest.
                                tr.AddNewlyCreatedDBObject(rec, True)

                                sequence += 1 ' Increment sequence number for next point
                            End If
                        End If
                    End If
                End If

            Next

            ' One commit covers every label and Xrecord from the loop; an exception before it
            ' discards them all.
            tr.Commit() ' Commit the transaction
        End Using

    End Sub

End Module
