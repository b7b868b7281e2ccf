' Makes layer 0 the current layer of the active drawing, first clearing its frozen and off flags
' if either is set, and reports each outcome on the command line; the command just calls this
' routine.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_SetCurentTo0

    <CommandMethod("Test_SetCurentTo0")>
    Public Sub Test_SetCurentTo0()
        SetLayer0AsCurrent()
    End Sub

    Public Sub SetLayer0AsCurrent()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Only AutoCAD runtime exceptions are caught and printed; any other exception reaches the
        ' caller, and the transaction is then disposed uncommitted.
        Try
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim lt As LayerTable = CType(tr.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)

                If lt.Has("0") Then
                    Dim layerID As ObjectId = lt("0")
                    ' Opened for write because its frozen and off flags may be cleared before it
                    ' becomes current.
                    Dim layerTableRecord As LayerTableRecord = CType(tr.GetObject(layerID, OpenMode.ForWrite), LayerTableRecord)

                    ' Both flags are cleared together, even when only one was set.
                    If layerTableRecord.IsFrozen Or layerTableRecord.IsOff Then
                        layerTableRecord.IsFrozen = False
                        layerTableRecord.IsOff = False
                        ed.WriteMessage(vbLf & "Layer 0 was frozen or off. It has been restored.")
                    End If

                    db.Clayer = layerID
                    ed.WriteMessage(vbLf & "Layer 0 is now the current layer.")
                Else
                    ed.WriteMessage(vbLf & "Layer 0 does not exist.")
                End If
                ' Commit runs on both branches.
                tr.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ed.WriteMessage(vbLf & "Error: " & ex.Message)
        End Try
    End Sub

End Module
