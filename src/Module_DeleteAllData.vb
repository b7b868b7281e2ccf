' Erases model-space entities tagged with one of two hazard types, after a licence check passes.
' For each entity whose extension dictionary holds a "Hazard" xrecord, the record's text values
' are scanned. The entity is collected when some text contains a listed hazard name and none
' contains "HazardObject". Collected entities are erased after the scan and committed in one
' transaction, so if the commit is not reached, none of the erasures are kept.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Class Module_DeleteAllData

    ''' <summary>
    ''' Delete All Hazard Data
    ''' </summary>
    ''' <remarks>
    ''' DeleteHazardTaggedLines
    ''' </remarks>
    <CommandMethod("DeleteAllData")>
    Public Sub DeleteAllData()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' A failed check ends the command before any transaction is opened, so the drawing is left
        ' untouched.
        If Not LicenceSpring_CheckSecurity() Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Return
        End If

        ' Matching is by substring, so a text value such as "300 Fencing - north" counts; adding
        ' an entry here widens what the command erases.
        Dim validHazards() As String = {"300 Fencing", "1200 Traffic Signs Or Signals"}

        Using transaction As Transaction = db.TransactionManager.StartTransaction()
            Dim blockTable As BlockTable = transaction.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim blockTableRecord As BlockTableRecord = transaction.GetObject(blockTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            Dim objectsToDelete As List(Of ObjectId) = New List(Of ObjectId)()

            For Each objectId As ObjectId In blockTableRecord
                Dim entity As Entity = TryCast(transaction.GetObject(objectId, OpenMode.ForRead), Entity)

                If entity Is Nothing Then
                    Continue For
                End If

                ' Entities without an extension dictionary have a null id, which is not valid, so
                ' they are skipped before any lookup.
                If Not entity.ExtensionDictionary.IsValid Then Continue For

                ' Any exception raised while reading this entity's dictionary or xrecord is caught
                ' and the entity is simply not collected. This includes the one from iterating a
                ' record with no data.
                Try
                    Dim xDict As DBDictionary = transaction.GetObject(entity.ExtensionDictionary, OpenMode.ForRead)

                    If xDict.Contains("Hazard") Then
                        Dim xRecId As ObjectId = xDict.GetAt("Hazard")
                        Dim xRec As Xrecord = transaction.GetObject(xRecId, OpenMode.ForRead)

                        ''Check if the empty array has been populated
                        Dim values As ResultBuffer = xRec.Data
                        ' Both flags span all text values of one record. With values "1200 Traffic
                        ' Signs Or Signals" and "HazardObject", the entity is kept, because the
                        ' second value vetoes the first.
                        Dim hasValidHazard As Boolean = False
                        Dim hasHazardObject As Boolean = False

                        For Each tv As TypedValue In values
                            If tv.TypeCode = DxfCode.Text Then
                                Dim strValue As String = tv.Value.ToString()
                                For Each hazard As String In validHazards
                                    If strValue.Contains(hazard) Then
                                        hasValidHazard = True
                                        ' This leaves only the hazard-name loop; the HazardObject
                                        ' test below still runs for the same text value.
                                        Exit For
                                    End If
                                Next

                                If strValue.Contains("HazardObject") Then
                                    hasHazardObject = True
                                End If
                            End If
                        Next

                        If hasValidHazard AndAlso Not hasHazardObject Then
                            objectsToDelete.Add(objectId)
                        End If
                    End If
                Catch ex As System.Exception
                End Try
            Next

            'Delete the objects outside of the previous iteration loop to avoid modifying the collection during iteration
            For Each objectId As ObjectId In objectsToDelete
                Dim entity As Entity = transaction.GetObject(objectId, OpenMode.ForWrite)
                entity.Erase()
            Next

            transaction.Commit()
            ' Every collected id is erased before the commit, so this count equals the number of
            ' entities erased.
            ed.WriteMessage(vbLf & objectsToDelete.Count & " tagged objects deleted.")
        End Using
    End Sub

    End Class
