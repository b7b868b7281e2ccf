' Registers an AutoCAD command that shows the EarthworksCheck_Dialog form modally, but only after
' the licence check passes.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Public Module Module_EarthworksCheck

    <CommandMethod("EarthworksCheck")>
    Public Sub EarthworksCheck()

        ' Get the current document and database
        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acEd As Editor = acDoc.Editor

        ' A False result ends the command before any form is created, with a message on the
        ' command line.
        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity() = False Then
            acEd.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        Dim form = New EarthworksCheck_Dialog

        Dim result = form.ShowDialog()
        ' The dialog result is already held in result, so the form can be disposed before that
        ' value is tested.
        form.Dispose()

        If result = System.Windows.Forms.DialogResult.OK Then

        End If


    End Sub

End Module
