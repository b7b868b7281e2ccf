' Deletes a whole group of entities that share an ID. The user picks one entity, and its "OutPut"
' Xrecord in the extension dictionary is read. The second non-empty text value in that Xrecord is
' taken as the unique ID. A second transaction scans model space and erases every entity whose own
' "OutPut" Xrecord has the same second value, including the picked entity if it is in model space.
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

Public Module Module_OutputManualSingleDelete

    <CommandMethod(NameOf(OutputManualSingleDelete))>
    Public Sub OutputManualSingleDelete()
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Try
            Dim entityPrompt As New PromptEntityOptions(vbLf & "Select geometry with PolyDim XRecord: ")
            ' An empty Enter is not accepted as an answer to the pick prompt.
            entityPrompt.AllowNone = False
            Dim entityResult As PromptEntityResult = ed.GetEntity(entityPrompt)
            If entityResult.Status <> PromptStatus.OK Then
                ed.WriteMessage(vbLf & "Selection cancelled.")
                Exit Sub
            End If

            Dim uniqueID As String = Nothing
            Dim xrecdict As String = "OutPut"

            ' --- Read unique ID ---
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim selectedEntity As DBObject = tr.GetObject(entityResult.ObjectId, OpenMode.ForRead)
                ' Exit Sub inside Using disposes the read-only transaction, so nothing is lost.
                If selectedEntity.ExtensionDictionary = ObjectId.Null Then
                    ed.WriteMessage(vbLf & "Selected object does not contain PolyDim XRecord.")
                    Exit Sub
                End If
                Dim dict As DBDictionary = tr.GetObject(selectedEntity.ExtensionDictionary, OpenMode.ForRead)
                If Not dict.Contains(xrecdict) Then
                    ed.WriteMessage(vbLf & "Selected object does not contain PolyDim XRecord.")
                    Exit Sub
                End If
                Dim xrec As Xrecord = tr.GetObject(dict.GetAt(xrecdict), OpenMode.ForRead)
                Dim dataBuffer As ResultBuffer = xrec.Data
                If dataBuffer IsNot Nothing Then
                    ' Only DxfCode.Text entries count, and empty ones are dropped. For example,
                    ' [Text "", Text "A", Int 5, Text "B"] gives ["A","B"], so the ID is "B", not
                    ' the second entry in the buffer.
                    Dim values As New List(Of String)
                    For Each tv As TypedValue In dataBuffer
                        If tv.TypeCode = DxfCode.Text Then
                            Dim strData As String = tv.Value.ToString()
                            If strData.Length > 0 Then values.Add(strData)
                        End If
                    Next
                    ' With fewer than two values uniqueID stays Nothing, and the check below ends
                    ' the command.
                    If values.Count >= 2 Then
                        uniqueID = values(1)
                    End If
                End If
                If String.IsNullOrEmpty(uniqueID) Then
                    ed.WriteMessage(vbLf & "Could not find unique ID in PolyDim XRecord.")
                    Exit Sub
                End If
                ed.WriteMessage(vbLf & "Found unique ID: " & uniqueID)
                tr.Commit()
            End Using

            ' --- Find and delete all objects with the same unique ID value in the second line ---
            Dim objsToDelete As New List(Of ObjectId)
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                ' Only model space is scanned; entities in layouts or block definitions are never
                ' matched.
                For Each objId As ObjectId In ms
                    Dim dbObj As Entity = tr.GetObject(objId, OpenMode.ForRead)
                    If dbObj.ExtensionDictionary <> ObjectId.Null Then
                        Dim dict As DBDictionary = tr.GetObject(dbObj.ExtensionDictionary, OpenMode.ForRead)
                        If dict.Contains(xrecdict) Then
                            Dim xrec As Xrecord = tr.GetObject(dict.GetAt(xrecdict), OpenMode.ForRead)
                            Dim dataBuffer As ResultBuffer = xrec.Data
                            If dataBuffer IsNot Nothing Then
                                Dim values As New List(Of String)
                                For Each tv As TypedValue In dataBuffer
                                    If tv.TypeCode = DxfCode.Text Then
                                        Dim strData As String = tv.Value.ToString()
                                        If strData.Length > 0 Then values.Add(strData)
                                    End If
                                Next
                                ' The matching rule is the same as the one used on the picked
                                ' entity, so that entity matches itself.
                                If values.Count >= 2 AndAlso values(1) = uniqueID Then
                                    objsToDelete.Add(objId)
                                End If
                            End If
                        End If
                    End If
                Next
                ' Erasing happens after the scan, so model space is not changed while it is being
                ' enumerated.
                If objsToDelete.Count > 0 Then
                    For Each objId As ObjectId In objsToDelete
                        ' If any erase throws an AutoCAD exception, the catch below runs and the
                        ' uncommitted transaction undoes every erase from this run.
                        Dim dbObj As DBObject = tr.GetObject(objId, OpenMode.ForWrite)
                        dbObj.Erase()
                    Next
                    ed.WriteMessage(vbLf & "Deleted " & objsToDelete.Count.ToString() & " object(s) with matching unique ID.")
                Else
                    ed.WriteMessage(vbLf & "No objects found with matching unique ID.")
                End If
                tr.Commit()
            End Using

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Only AutoCAD runtime exceptions are reported here; other exception types propagate.
            ed.WriteMessage(vbLf & "Error: " & ex.Message)
        End Try
    End Sub

End Module
