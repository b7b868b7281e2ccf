' Labels each traffic-sign offset line with its length, written as centred text at the line's
' midpoint and turned to the line's direction. It selects model-space polylines whose Hazard
' xrecord starts with OffsetLines followed by the traffic-sign category, which is the tagging
' AddTrafficSign_OffsetLine gives its lines. The layer and the text style are prepared before the
' transaction starts. Each label gets its own Hazard xrecord holding OffsetText and the category.
' All labels are committed together after the loop.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Reflection
Imports System.Runtime.Caching

Public Module Module_AddTrafficSign_OffsetText
    <CommandMethod("AddTrafficSign_OffsetText")>
    Public Sub AddTrafficSign_OffsetText()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Nothing is created, not even the layer or the text style, when the licence check fails.
        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity = False Then
            ed.WriteMessage(vbCrLf & "Licence Spring Security Failed!")
        Else
            Dim layerName As String = "Traffic Signs - Offset Text"
            Module_Functions_Layers.AddLay(layerName, 2)
            Module_ddTextStyle.Sub_AddTextStyle_Simplex()
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim btr As BlockTableRecord = CType(tr.GetObject(
                SymbolUtilityServices.GetBlockModelSpaceId(db),
                OpenMode.ForWrite), BlockTableRecord)

                For Each objID As ObjectId In btr
                    Dim pline As Polyline = TryCast(tr.GetObject(objID, OpenMode.ForRead), Polyline)
                    If pline Is Nothing Then Continue For

                    If pline.ExtensionDictionary.IsNull Then Continue For
                    Dim extDict As DBDictionary = TryCast(
                    tr.GetObject(pline.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                    If extDict Is Nothing OrElse Not extDict.Contains("Hazard") Then Continue For

                    Dim xrec As Xrecord = TryCast(tr.GetObject(extDict.GetAt("Hazard"), OpenMode.ForRead), Xrecord)
                    If xrec Is Nothing Then Continue For

                    Dim dataList As New List(Of TypedValue)
                    For Each item As TypedValue In xrec.Data
                        dataList.Add(item)
                    Next
                    ' A record needs at least a code and a category; shorter records are ignored
                    ' rather than indexed out of range.
                    If dataList.Count < 2 Then Continue For

                    Dim hazFileCodeVal As String = dataList(0).Value.ToString()
                    Dim hazTypeVal As String = dataList(1).Value.ToString()

                    ' Proceed only if it matches
                    If hazFileCodeVal <> "OffsetLines" Then Continue For
                    If hazTypeVal <> "1200 Traffic Signs Or Signals" Then Continue For

                    ' Get start/end from polyline
                    Dim ptStart As New Point3d(pline.GetPoint2dAt(0).X, pline.GetPoint2dAt(0).Y, 0)
                    ' Only the first and last vertices are used, so for a two-vertex offset line
                    ' these are the sign and its foot on the alignment.
                    Dim ptEnd As New Point3d(pline.GetPoint2dAt(pline.NumberOfVertices - 1).X, pline.GetPoint2dAt(pline.NumberOfVertices - 1).Y, 0)

                    ' Midpoint
                    Dim ptMid As New Point3d(
                    (ptStart.X + ptEnd.X) / 2.0,
                    (ptStart.Y + ptEnd.Y) / 2.0, 0.0)

                    ' Rotation
                    Dim dir As Vector3d = ptEnd - ptStart
                    ' Atan2 gives the line's angle in radians, from -π to π. For example, a line
                    ' from (10,5) down to (10,0) gives -π/2, so the text runs downward along it.
                    Dim rot As Double = Math.Atan2(dir.Y, dir.X)

                    ' Create DBText
                    Dim txt As New DBText()
                    txt.Position = ptMid
                    ' The label shows the polyline length to two decimals; the example line above
                    ' would read 5.00, centred at (10,2.5).
                    txt.TextString = pline.Length.ToString("F2")
                    txt.Height = 0.4
                    txt.Rotation = rot
                    ' With a non-left horizontal mode, the text is placed by AlignmentPoint, so
                    ' AlignmentPoint is set to the same midpoint as Position.
                    txt.HorizontalMode = TextHorizontalMode.TextMid
                    txt.AlignmentPoint = ptMid
                    txt.Layer = layerName

                    ' Set TextStyle to simplex
                    Dim tst As TextStyleTable = CType(tr.GetObject(db.TextStyleTableId, OpenMode.ForRead), TextStyleTable)
                    ' When no style named simplex exists, the text keeps the drawing's current
                    ' default style.
                    If tst.Has("simplex") Then
                        txt.TextStyleId = tst("simplex")
                    End If

                    btr.AppendEntity(txt)
                    tr.AddNewlyCreatedDBObject(txt, True)


                    ' Create Extension Dictionary if needed
                    If txt.ExtensionDictionary.IsNull Then
                        txt.CreateExtensionDictionary()
                    End If

                    Dim textXDict As DBDictionary = CType(tr.GetObject(txt.ExtensionDictionary, OpenMode.ForWrite), DBDictionary)
                    If textXDict.Contains("Hazard") Then
                        Dim existingID = textXDict.GetAt("Hazard")
                        Dim existingObj = existingID.GetObject(OpenMode.ForWrite)
                        existingObj.Erase()
                    End If

                    Dim xrecText As New Xrecord()
                    ' The label's record has only two values, OffsetText and the category, with no
                    ' sign type or index.
                    xrecText.Data = New ResultBuffer(
                    New TypedValue(DxfCode.Text, "OffsetText"),
                    New TypedValue(DxfCode.Text, hazTypeVal))
                    textXDict.SetAt("Hazard", xrecText)
                    tr.AddNewlyCreatedDBObject(xrecText, True)


                    txt.Dispose()
                Next

                tr.Commit()
                ed.WriteMessage(vbCrLf & "Offset text added.")
            End Using
        End If
    End Sub
End Module
