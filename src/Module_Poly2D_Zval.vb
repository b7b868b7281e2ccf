' Adds the Poly2D_Zval command, which asks the user to pick a Polyline, opens it read-only in a
' transaction and reports on the command line whether any vertex read through GetPoint3dAt has a
' nonzero Z.
Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Exception = System.Exception
Imports Autodesk.AutoCAD.BoundaryRepresentation
Imports LicenseSpring

Public Class Module_Poly2D_Zval

    <CommandMethod("Poly2D_Zval")>
    Public Sub Poly2D_Zval()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Prompt user to select a polyline
        Dim promptOptions As New PromptEntityOptions(vbLf & "Select polyline:")
        promptOptions.SetRejectMessage(vbLf & "Must be a polyline.")
        ' True also admits derived classes; other picks show the reject message and prompt again.
        promptOptions.AddAllowedClass(GetType(Polyline), True)
        Dim result As PromptEntityResult = ed.GetEntity(promptOptions)

        ' Escape or any other non-OK status ends the command silently.
        If result.Status <> PromptStatus.OK Then Return

        ' Open the selected polyline
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim poly As Polyline = TryCast(tr.GetObject(result.ObjectId, OpenMode.ForRead), Polyline)
            ' Check if the polyline has any vertices with an elevation
            Dim isThreeD As Boolean = False
            ' With no vertices, isThreeD stays False, so the polyline is reported flat.
            For i As Integer = 0 To poly.NumberOfVertices - 1
                ' Any nonzero Z counts: Z values 0, 0, 0.001 stop the loop at index 2.
                If Math.Abs(poly.GetPoint3dAt(i).Z) > 0 Then
                    isThreeD = True
                    Exit For
                End If
            Next

            ' Print a message if the polyline is 3D
            If isThreeD Then
                ed.WriteMessage(vbLf & "Polyline has elevation (3D).")
            Else
                ed.WriteMessage(vbLf & "Polyline is flat!")
            End If

            ' Commit the transaction
            tr.Commit()
        End Using
    End Sub

End Class
