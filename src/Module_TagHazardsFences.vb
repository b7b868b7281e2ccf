' Tags one polyline picked by the user as a hazard fence. A dialog supplies the feature type and
' material. On OK, the command asks for an entity, moves it to the hazards layer with ByLayer
' colour and passes fixed tags plus the dialog values to AddX_4No_RecordToObject. All of this
' happens in one transaction, committed only when a polyline was picked.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports System.Windows.Media.Media3D
Imports System.Windows.Forms
Public Module Module_TagHazardsFences
    <CommandMethod("TagHazardsFences")>
    Public Sub TagHazardsFences()


        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        'LICENCE SPRING SECURITY CHECK
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Return
        End If
        '***************************************************

        Dim HazardFenceDialog As New HazardsFences_Dialog
        Dim DiagResult As DialogResult = HazardFenceDialog.ShowDialog()

        ' Cancelling the dialog ends the command silently.
        If DiagResult = System.Windows.Forms.DialogResult.OK Then

            Dim Lay As String = "Hazards - Fences"
            AddLay(Lay, 40)

            Dim SelectedFeature As String = HazardFenceDialog.Cb_HazType.Text
            Dim SelectedMaterial As String = HazardFenceDialog.TextBox1.Text

            ' Ask the user to select one polyline
            Dim prompt = ed.GetEntity(vbLf & "Select a polyline:")
            If prompt.Status <> PromptStatus.OK Then
                ed.WriteMessage(vbLf & "Nothing selected.")
                Exit Sub
            End If

            ' Start transaction
            Using tr As Transaction = db.TransactionManager.StartTransaction

                Dim pl = TryCast(tr.GetObject(prompt.ObjectId, OpenMode.ForWrite), Polyline)
                ' Polyline is the lightweight polyline, so a 2D or 3D polyline fails this cast.
                ' Exit Sub then disposes the uncommitted transaction and nothing changes.
                If pl Is Nothing Then
                    ed.WriteMessage(vbLf & "Not a polyline.")
                    Exit Sub
                End If

                ' Set the layer of the selected polyline
                pl.Layer = Lay
                ' Colour index 256 is ByLayer.
                pl.ColorIndex = 256

                'ADD xRecords
                AddX_4No_RecordToObject(pl, "Hazard", "HazardObject", "300 Fencing", SelectedFeature, SelectedMaterial, tr)

                ' Commit changes
                tr.Commit()
            End Using
        End If
    End Sub

End Module
