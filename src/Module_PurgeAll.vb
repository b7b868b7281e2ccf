Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_PurgeAll
    <CommandMethod("PurgeAll")>
    Public Sub PurgeAll()
        Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ed As Editor = acDoc.Editor
        ' These strings are queued and run after this command ends. Together they form one -PURGE
        ' sequence: All, every name (*), then No to verifying each name. Their order must match
        ' the prompts.
        acDoc.SendStringToExecute("-PURGE" & vbCr, True, False, True)
        acDoc.SendStringToExecute("A" & vbCr, True, False, True)
        acDoc.SendStringToExecute("*" & vbCr, True, False, True)
        acDoc.SendStringToExecute("N" & vbCr, True, False, True)

    End Sub

    ''' <summary>
    ''' Returns True only when at least one record was erased. When silent is True, nothing is
    ''' printed.
    ''' </summary>
    Public Function purgeItems(db As Database,
                               tableIds As ObjectIdCollection,
                               silent As Boolean) As Boolean
        Dim ed As Editor =
            Application.DocumentManager.MdiActiveDocument.Editor
        Dim purged As Boolean = False
        Using tr As Transaction =
            db.TransactionManager.StartTransaction()

            ' Note: selecting everything in the symbol tables
            ' and trying to erase from the block table causes
            ' an eDuplicateKey exception - so let's go symbolTable
            ' by symbolTable

            Dim idCol As New ObjectIdCollection
            For Each tableId As ObjectId In tableIds
                ' Every id in tableIds must be a symbol table, or this cast fails.
                Dim table As SymbolTable =
                    tr.GetObject(tableId, OpenMode.ForRead, False)
                ' Walk its elements and add them to the collection
                For Each id As ObjectId In table
                    idCol.Add(id)
                Next
            Next

            ' Now call the Purge method to see what items can be erased

            db.Purge(idCol)

            ' Purge leaves only the ids that nothing references, so each remaining record can be
            ' erased.
            If idCol.Count <> 0 Then
                purged = True
                For Each id As ObjectId In idCol
                    Dim rec As SymbolTableRecord =
                        tr.GetObject(id, OpenMode.ForWrite)
                    Dim name As String = rec.Name
                    If silent = False Then
                        ' Names containing "|" come from attached references. They are erased
                        ' without being reported.
                        If name.Contains("|") = False Then
                            ed.WriteMessage(vbLf & "Purging " & rec.GetType.Name & " " & name)
                        End If
                    End If
                    rec.Erase()
                Next
            End If
            tr.Commit()
        End Using
        Return purged
    End Function

End Module
