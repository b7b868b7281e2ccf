' Registers the KerbsCheck AutoCAD command, which continues only when the licence check returns
' True, then shows the kerb check dialog modally and disposes it once it closes.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Public Module Module_KerbsCheck

    <CommandMethod("KerbsCheck")>
    Public Sub KerbsCheck()
        ' Get the current document and database
        Dim acDocMain As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acDbMain As Database = acDocMain.Database

        Dim acEd = acDocMain.Editor()

        Dim security = Module_LicenceCheckBool.LicenceSpring_CheckSecurity
        ' A failed check writes a message to the command line and returns before the dialog is
        ' created.
        If security = False Then
            acEd.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        Dim kerbsDialog As New KerbsCheck_Dialog
        Dim result = kerbsDialog.ShowDialog
        ' ShowDialog blocks until the dialog closes, so its result is stored before disposal.
        kerbsDialog.Dispose()
        If result = DialogResult.OK Then
            Exit Sub
        End If
    End Sub

End Module
