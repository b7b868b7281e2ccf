Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Labels the start and end of every polyline tagged "Kerb" with its chainage along the main
''' alignment, as ChainageEarthworks labels its points.
''' </summary>
Public Module Module_KerbsChainage

    ''' <summary>
    ''' Labels both ends of each polyline tagged "Kerb" with its distance along one alignment, so a
    ''' drawing with 5 kerbs gets 10 labels.
    ''' </summary>
    Public Sub KerbsChainage()

        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Dim Layer_Name_Kerbs As String = "Kerbs - Chainage"
        AddLay(Layer_Name_Kerbs, 4)

        ' The text style is made before the transaction opens; the label loop applies it only when
        ' the table has "simplex".
        Sub_AddTextStyle_Simplex()

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Model space is opened for write because every label is appended to it.
            Dim btr As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)

            Dim alignment As Polyline = Nothing
            ' The first polyline in model-space order whose "Alignment" record holds
            ' "AlignmentMain" as any of its values wins; GetTaggedPolylines_f only returns
            ' polylines that have this entry, so GetAt cannot miss.
            For Each pl In GetTaggedPolylines_f(tr, btr, "Alignment")
                Dim xdict As DBDictionary = tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead)
                Dim xrec As Xrecord = tr.GetObject(xdict.GetAt("Alignment"), OpenMode.ForRead)
                If xrec.Data IsNot Nothing AndAlso xrec.Data.AsArray().Any(Function(tv) tv.Value.ToString() = "AlignmentMain") Then
                    alignment = pl
                    Exit For
                End If
            Next

            ' Returning here disposes the transaction uncommitted, but the layer and style calls
            ' above have already run.
            If alignment Is Nothing Then
                ed.WriteMessage(vbLf & "Alignment polyline not found.")
                Return
            End If

            Dim textStyleTable As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
            Dim count As Integer = 0

            For Each kerb In GetTaggedPolylines_f(tr, btr, "Kerb")
                Dim xdict As DBDictionary = tr.GetObject(kerb.ExtensionDictionary, OpenMode.ForRead)
                Dim xrec As Xrecord = tr.GetObject(xdict.GetAt("Kerb"), OpenMode.ForRead)
                ' The kerb name is the first value of its "Kerb" record, or "" when the record has
                ' no data.
                Dim kerbName As String = If(xrec.Data Is Nothing, "", xrec.Data.AsArray()(0).Value.ToString())

                ' A closed kerb starts and ends at the same point, so it gets two labels on top of
                ' each other.
                For Each kerbPt As Point3d In {kerb.StartPoint, kerb.EndPoint}
                    ' Without extension the projection stays on the alignment, so a kerb end
                    ' beyond the start reads 0.00 and one beyond the end reads the full length.
                    Dim ptOnCurve As Point3d = alignment.GetClosestPointTo(kerbPt, False)
                    Dim param As Double = alignment.GetParameterAtPoint(ptOnCurve)
                    Dim distance As Double = alignment.GetDistanceAtParameter(param)

                    Dim chainageText As New DBText()
                    chainageText.Position = kerbPt
                    ' Two decimals, e.g. a distance of 123.456 is written as "123.46".
                    chainageText.TextString = distance.ToString("F2")
                    chainageText.Height = 0.6
                    chainageText.Layer = Layer_Name_Kerbs
                    chainageText.ColorIndex = 256
                    ' With these non-default modes the text is placed by AlignmentPoint, which is
                    ' why both points are set to kerbPt.
                    chainageText.HorizontalMode = TextHorizontalMode.TextLeft
                    chainageText.VerticalMode = TextVerticalMode.TextVerticalMid
                    chainageText.AlignmentPoint = kerbPt

                    ' Set across the alignment, as the earthworks chainage text is.
                    Dim deriv3d As Vector3d = alignment.GetFirstDerivative(param)
                    ' Only X and Y of the tangent are used; an alignment heading east gives a
                    ' tangent angle of 0, from which ToRad(90) is subtracted.
                    chainageText.Rotation = New Vector2d(deriv3d.X, deriv3d.Y).Angle - ToRad(90)

                    If textStyleTable.Has("simplex") Then
                        chainageText.TextStyleId = textStyleTable("simplex")
                    End If

                    ' The label must be appended and added before the Xrecord call, since an
                    ' entity needs to be in the database to own an extension dictionary.
                    btr.AppendEntity(chainageText)
                    tr.AddNewlyCreatedDBObject(chainageText, True)

                    AddX_2No_RecordToObject(chainageText, "KerbsChainage", "ChainageText", kerbName, tr)
                    count += 1
                Next
            Next

            ' One commit covers every label, so an exception part way writes none of them.
            tr.Commit()
            ed.WriteMessage(vbLf & "Added " & count.ToString() & " kerb chainage labels.")
        End Using

    End Sub

End Module
