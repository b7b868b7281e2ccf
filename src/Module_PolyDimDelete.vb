' Deletes every model-space entity that shares the identifier stored in a picked entity's
' "PolyDim" xrecord. The helper reduces an xrecord to its last text value, and that value serves
' as the identifier both for the picked entity and for each candidate. A first transaction only
' reads the picked entity's identifier; a second scans model space, collects matches and erases
' them after the scan. A picked entity in model space matches itself and is erased too.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Windows.Data

Public Module Module_PolyDimDelete

    ''' <summary>
    ''' Delete Poly Dimension and Points
    ''' </summary>
    ''' <remarks>
    ''' POLYDIMDELETE
    ''' </remarks>
    Private Function GetUniqueIDFromXRecord(xRec As Xrecord) As String
        ' The helper returns the last DxfCode.Text value in the record, or Nothing. For data ("A",
        ' 5, "B") it returns "B". A record with no text values or no data gives Nothing.
        Dim values As ResultBuffer = xRec.Data
        If values Is Nothing Then
            Return Nothing
        End If

        Dim uniqueIDs As List(Of String) = New List(Of String)()

        For Each tv As TypedValue In values
            If tv.TypeCode = DxfCode.Text Then
                uniqueIDs.Add(tv.Value.ToString())
            End If
        Next
        ' The buffer is disposed once its text values have been copied into strings; callers only
        ' receive a string.
        values.Dispose()

        If uniqueIDs.Count > 0 Then
            Return uniqueIDs(uniqueIDs.Count - 1)
        End If

        Return Nothing
    End Function

    <CommandMethod("PolyDimDelete")>
    Public Sub PolyDimDelete()
    Dim doc As Document = Application.DocumentManager.MdiActiveDocument
    Dim db As Database = doc.Database
    Dim ed As Editor = doc.Editor

    Try
        Dim peo As PromptEntityOptions = New PromptEntityOptions(vbLf & "Select geometry with PolyDim XRecord: ")
        peo.AllowNone = False

        Dim per As PromptEntityResult = ed.GetEntity(peo)
        If per.Status <> PromptStatus.OK Then
            ed.WriteMessage(vbLf & "Selection cancelled.")
            Exit Sub
        End If

        Dim uniqueID As String = Nothing
        Dim xRecName As String = "PolyDim"
        Using transaction As Transaction = db.TransactionManager.StartTransaction()
            Dim entity As DBObject = transaction.GetObject(per.ObjectId, OpenMode.ForRead)

            ' Leaving inside the Using disposes the uncommitted transaction, which loses nothing
            ' because it has only read objects.
            If entity.ExtensionDictionary = ObjectId.Null Then
                ed.WriteMessage(vbLf & "Selected object does not contain a PolyDim XRecord.")
                Exit Sub
            End If

            Dim xDict As DBDictionary = transaction.GetObject(entity.ExtensionDictionary, OpenMode.ForRead)

            If Not xDict.Contains(xRecName) Then
                ed.WriteMessage(vbLf & "Selected object does not contain a PolyDim XRecord.")
                Exit Sub
            End If

            Dim xRec As Xrecord = transaction.GetObject(xDict.GetAt(xRecName), OpenMode.ForRead)
            uniqueID = GetUniqueIDFromXRecord(xRec)

            ' An empty string is rejected as well as Nothing, so a record whose last text value is
            ' empty never drives a deletion.
            If String.IsNullOrEmpty(uniqueID) Then
                ed.WriteMessage(vbLf & "Could not find unique ID in PolyDim XRecord.")
                Exit Sub
            End If

            ed.WriteMessage(vbLf & "Found unique ID: " & uniqueID)
            transaction.Commit()
        End Using

        Dim objectsToDelete As List(Of ObjectId) = New List(Of ObjectId)()

        ' The first transaction is already closed, so this scan relies only on the uniqueID
        ' string.
        Using transaction As Transaction = db.TransactionManager.StartTransaction()
            Dim blockTable As BlockTable = transaction.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim blockTableRecord As BlockTableRecord = transaction.GetObject(blockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            For Each objectId As ObjectId In blockTableRecord
                Dim entity As Entity = transaction.GetObject(objectId, OpenMode.ForRead)

                If entity.ExtensionDictionary = ObjectId.Null Then
                    Continue For
                End If

                Dim xDict As DBDictionary = transaction.GetObject(entity.ExtensionDictionary, OpenMode.ForRead)

                ' Entities without a PolyDim record are skipped. Only the last text value of each
                ' record is compared, so a matching ID stored earlier in a record does not count.
                If Not xDict.Contains(xRecName) Then
                    Continue For
                End If

                Dim xRec As Xrecord = transaction.GetObject(xDict.GetAt(xRecName), OpenMode.ForRead)
                Dim lineUniqueID As String = GetUniqueIDFromXRecord(xRec)

                If lineUniqueID IsNot Nothing AndAlso lineUniqueID = uniqueID Then
                    objectsToDelete.Add(objectId)
                End If
            Next

            If objectsToDelete.Count > 0 Then
                ' Delete the objects outside of the previous iteration loop to avoid modifying the collection during iteration
                For Each objectId As ObjectId In objectsToDelete
                    ' Model space was opened for read; each entity is reopened for write here
                    ' because erasing requires it.
                    Dim dbObject As DBObject = transaction.GetObject(objectId, OpenMode.ForWrite)
                    dbObject.Erase()
                Next

                ed.WriteMessage(vbLf & "Deleted " & objectsToDelete.Count.ToString() & " object(s) with unique ID: " & uniqueID)
            Else
                ed.WriteMessage(vbLf & "No objects found with unique ID: " & uniqueID)
            End If

            transaction.Commit()
        End Using
    Catch ex As Autodesk.AutoCAD.Runtime.Exception
        ' Only AutoCAD runtime exceptions are reported on the command line; other exception types
        ' propagate out of the command.
        ed.WriteMessage(vbLf & "Error: " & ex.Message)
    End Try
    End Sub


End Module
