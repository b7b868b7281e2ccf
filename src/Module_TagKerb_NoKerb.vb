Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Public Class Module_TagKerb_NoKerb

    ''' <summary>
    ''' Command that copies a selected polyline onto the "No kerb or channel" layer with width 0.4
    ''' and tags the copy with a Kerb xrecord. The original polyline is not changed.
    ''' </summary>
    <CommandMethod("TagKerb_NoKerb")>
    Public Sub TagKerb_NoKerb()

        'GET the current document, database and editor
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        'Check for security
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        'Check if layers exist, and add them if they dont
        Dim layerName As String = "No kerb or channel"
        Call AddLay(layerName, 1)

        'prompt for a polyline
        Dim plineResult As PromptEntityResult = ed.GetEntity(vbLf & "Select a polyline:")

        'check if the select was successful
        If plineResult.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        ' Start a transaction
        Using tr As Transaction = db.TransactionManager.StartTransaction()

            'open the polyline
            Dim pline As Polyline = TryCast(tr.GetObject(plineResult.ObjectId, OpenMode.ForRead), Polyline)
            ' Leaving the Using block without Commit discards the transaction, so nothing is
            ' added.
            If pline Is Nothing Then
                ed.WriteMessage(vbLf & "Not a polyline.")
                Exit Sub
            End If

            'clone the polyline
            Dim pline2 As Polyline = pline.Clone()
            pline2.Layer = layerName
            pline2.ConstantWidth = 0.4

            ' Add the new polyline to the current drawing (model space)
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            btr.AppendEntity(pline2)
            tr.AddNewlyCreatedDBObject(pline2, True)

            'Add xrecord tags to the new object
            'Create Extension Dictionary
            pline2.CreateExtensionDictionary()
            Dim xDictObj As DBDictionary = tr.GetObject(pline2.ExtensionDictionary, OpenMode.ForWrite)
            'Create Xrecord
            Dim xrec As New Xrecord()
            ' Group code 1 holds text. The stored value is the layer name, and SetAt replaces any
            ' existing Kerb entry.
            xrec.Data = New ResultBuffer(New TypedValue(DxfCode.Text, layerName))
            xDictObj.SetAt("Kerb", xrec)
            tr.AddNewlyCreatedDBObject(xrec, True)

            ' Commit the transaction
            tr.Commit()

            Exit Sub
        End Using

    End Sub

End Class
