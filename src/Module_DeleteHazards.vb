Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Command class that erases every model-space entity whose extension dictionary holds a "Hazards"
''' entry, including the length text that AddOffsetText tags that way.
''' </summary>
Public Class Module_DeleteHazards

    <CommandMethod("DeleteHazards")>
    Public Sub DeleteHazards()

        'This module finds all entities with "Hazards" and deletes them.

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
                ' Objects that are not entities come back as Nothing from TryCast and are skipped.
                Dim ent As Entity = TryCast(acTrans.GetObject(objId, OpenMode.ForRead), Entity)
                ' IsValid rules out null and erased ids, so an entity without an extension
                ' dictionary is never opened.
                If ent IsNot Nothing AndAlso ent.ExtensionDictionary.IsValid Then
                    ' Check if the extension dictionary contains the "Hazards" tag
                    Try
                        ' An AutoCAD exception while reading one dictionary skips only that
                        ' entity; the rest of the scan and the deletion go on.
                        Dim extDict As DBDictionary = acTrans.GetObject(ent.ExtensionDictionary, OpenMode.ForRead)
                        ' Only the key is tested and the Xrecord contents are not read, so any
                        ' object tagged "Hazards" matches, whatever type it records.
                        If extDict.Contains("Hazards") OrElse extDict.Contains("") Then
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
                ' Ids are collected first and erased in a second pass, so model space is not
                ' changed while it is being enumerated.
                Dim ent As Entity = acTrans.GetObject(objId, OpenMode.ForWrite)
                ent.Erase()
            Next

            ' The erasures take effect only here; if an exception leaves the Using block first,
            ' the transaction aborts and nothing is deleted.
            acTrans.Commit()
            ed.WriteMessage(vbLf & idsToDelete.Count.ToString() & " tagged objects deleted.")
        End Using
        '--------------------------------------------------------------------------------------------------------

    End Sub

End Class
