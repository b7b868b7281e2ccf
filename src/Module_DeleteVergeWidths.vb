Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Command class that erases every model-space entity tagged with a "VergeWidths" entry in its
''' extension dictionary.
''' </summary>
Public Class Module_DeleteVergeWidths

    <CommandMethod("DeleteVergeWidths")>
    Public Sub DeleteVergeWidths()

        'This module finds all entities with "VergeWidths" and deletes them.

        '--------------------------------------------------------------------------------------------------------
        'Get the current document and database, and start a transaction

        ' Get the current document editor
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ed As Editor = acDoc.Editor

        If Not LicenceSpring_CheckSecurity() Then
            'Licence Failure
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------------------
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            ' Open the Block table for read
            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

            ' Open the Block table record Model space for write
            Dim acBlkTblRec As BlockTableRecord
            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            ' Create a list to hold the ObjectIds of the entities to delete
            Dim idsToDelete As New List(Of ObjectId)

            ' Iterate through all entities in the Model Space
            For Each objId In acBlkTblRec
                ' TryCast gives Nothing for non-entity objects, which are then skipped.
                Dim ent As Entity = TryCast(acTrans.GetObject(objId, OpenMode.ForRead), Entity)
                ' IsValid excludes null and erased ids, so entities without an extension
                ' dictionary are not opened.
                If ent IsNot Nothing AndAlso ent.ExtensionDictionary.IsValid Then
                    ' Check if the extension dictionary contains the "VergeWidths" tag
                    Try
                        ' If reading one entity's dictionary throws an AutoCAD exception, only
                        ' that entity is skipped and the scan continues.
                        Dim extDict As DBDictionary = acTrans.GetObject(ent.ExtensionDictionary, OpenMode.ForRead)
                        ' Matching is by key only; the data stored under "VergeWidths" is never
                        ' read.
                        If extDict.Contains("VergeWidths") OrElse extDict.Contains("") Then
                            ' Add to the list of entities to delete
                            idsToDelete.Add(objId)
                        End If
                    Catch ex As Autodesk.AutoCAD.Runtime.Exception
                        Continue For
                    End Try
                End If
            Next

            ' Delete the tagged entities
            For Each objId In idsToDelete
                ' Erasing happens in a separate pass over the collected ids, so model space is not
                ' modified while its own enumeration is running.
                Dim ent As Entity = acTrans.GetObject(objId, OpenMode.ForWrite)
                ent.Erase()
            Next

            ' Nothing is erased until this commit; an exception before it aborts the transaction
            ' and every entity stays.
            acTrans.Commit()
            ed.WriteMessage(vbLf & idsToDelete.Count.ToString() & " tagged objects deleted.")
        End Using
        '--------------------------------------------------------------------------------------------------------

    End Sub

End Class
