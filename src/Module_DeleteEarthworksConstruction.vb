Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Command class that erases every model-space entity tagged "BackPoints" or "CriticalSlope" in its
''' extension dictionary.
''' </summary>
Public Class Module_DeleteEarthworksConstruction

    <CommandMethod("DeleteEarthworksConstruction")>
    Public Sub DeleteEarthworksConstruction()

        'This module finds all entities with "BackPoints" or "CriticalSlope" and deletes them.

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
                ' Non-entity objects come back as Nothing from TryCast and are skipped.
                Dim ent As Entity = TryCast(acTrans.GetObject(objId, OpenMode.ForRead), Entity)
                ' IsValid excludes null and erased ids, so entities with no extension dictionary
                ' are passed over without opening anything.
                If ent IsNot Nothing AndAlso ent.ExtensionDictionary.IsValid Then
                    ' Check if the extension dictionary contains the "BackPoints OR CriticalSlope" tag
                    Try
                        ' An AutoCAD exception while reading one dictionary skips just that entity
                        ' instead of ending the command.
                        Dim extDict As DBDictionary = acTrans.GetObject(ent.ExtensionDictionary, OpenMode.ForRead)
                        ' Either key is enough, and an entity holding both is still listed only
                        ' once, so the reported count equals the number of entities erased.
                        If extDict.Contains("BackPoints") OrElse extDict.Contains("CriticalSlope") Then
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
                ' Erasure is a second pass over the collected ids, so model space is not changed
                ' during its own enumeration.
                Dim ent As Entity = acTrans.GetObject(objId, OpenMode.ForWrite)
                ent.Erase()
            Next

            ' The erasures are kept only on commit; an exception before this point rolls them all
            ' back.
            acTrans.Commit()
            ed.WriteMessage(vbLf & idsToDelete.Count.ToString() & " tagged objects deleted.")
        End Using
        '--------------------------------------------------------------------------------------------------------

    End Sub

End Class
