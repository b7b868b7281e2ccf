' Provides the MasterMap command, which toggles an external reference to "Master map.dwg" in the
' Fold_Main_Loc folder. After the licence check, it turns off running object snaps and the proxy
' notice. It then scans the block table in one transaction. A matching xref is detached; otherwise
' the file is attached and a reference to it is placed at the origin of the current space. All
' changes commit together at the end.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime


Public Module Module_MasterMap
    <CommandMethod("MasterMap")>
    Public Sub MasterMap()
        Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ed As Editor = acDoc.Editor

        If Not LicenceSpring_CheckSecurity() Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' Setting OSMODE to 0 disables running object snaps, and the previous value is not
        ' restored afterwards.
        ed.Command("_.OSMODE", "0")
        ed.Command("_.PROXYNOTICE", "0")

        Using tr As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim xRefedModelName As String = "Master map.dwg"
            Dim modelDwgFile As String = Fold_Main_Loc & "\" & xRefedModelName

            ' Open the Block table for read
            Dim acBlkTbl As BlockTable
            acBlkTbl = tr.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

            ' Check if the External Reference is already attached
            Dim xrefAlreadyPresent As Boolean = False
            For Each objId As ObjectId In acBlkTbl
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = tr.GetObject(objId, OpenMode.ForRead)

                ' Check if it is a Xref
                If acBlkTblRec.IsFromExternalReference Then

                    ' If it's already present, detach it
                    If acBlkTblRec.PathName.EndsWith(xRefedModelName,
                                                     StringComparison.OrdinalIgnoreCase) Then
                        ' Matching is by a case-insensitive file-name suffix, so any xref whose
                        ' path ends in the name counts, and only the first match is detached.
                        acCurDb.DetachXref(objId)
                        xrefAlreadyPresent = True
                        Exit For
                    End If
                End If
            Next

            ' If Xref is not present, attach it
            If Not xrefAlreadyPresent Then

                ' AttachXref only creates the xref block definition; nothing shows in the drawing
                ' until a BlockReference to it is appended to a space.
                Dim objId As ObjectId = acCurDb.AttachXref(modelDwgFile, xRefedModelName)

                ' If Xref is attached successfully add an BlockReference.
                If Not objId.IsNull Then
                    Using blkRef As BlockReference =
                            New BlockReference(New Autodesk.AutoCAD.Geometry.Point3d(0, 0, 0), objId)

                        Dim actBlkTblRec As BlockTableRecord
                        actBlkTblRec = tr.GetObject(acCurDb.CurrentSpaceId, OpenMode.ForWrite)
                        actBlkTblRec.AppendEntity(blkRef)
                        tr.AddNewlyCreatedDBObject(blkRef, True)
                    End Using
                End If
            End If

            tr.Commit()
        End Using


    End Sub

End Module
