Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_LayerOn
    <CommandMethod("LayerOn")>
    Sub LayerOn()
        LayOn("PickSquare")
    End Sub


    ''' <summary>
    ''' Turns on the named layer if it exists and reports the result on the command line. It always
    ''' returns 0, and frozen layers stay frozen.
    ''' </summary>
    Function LayOn(LayName As String)
        ' Get the current document and database
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Commit is only called when the layer exists; otherwise the transaction is disposed with
        ' nothing changed.
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Get the Layer table
            Dim lt As LayerTable = DirectCast(tr.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)

            ' Check if the layer exists
            If lt.Has(LayName) Then
                ' Get the layer ID
                Dim layerId As ObjectId = lt(LayName)

                ' Open the layer for write access
                Dim ltr As LayerTableRecord = DirectCast(tr.GetObject(layerId, OpenMode.ForWrite), LayerTableRecord)

                ' Turn the layer on
                ltr.IsOff = False

                ' Commit the changes to the database
                tr.Commit()

                ' Display a message in the Command Line
                ed.WriteMessage(vbLf & "Layer '" & LayName & "' has been turned on.")
            Else
                ' Display a message in the Command Line
                ed.WriteMessage(vbLf & "Layer '" & LayName & "' does not exist.")
            End If
            Return 0
        End Using

    End Function
End Module
