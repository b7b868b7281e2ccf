' Registers the AutoCAD command OsPath, which runs two security checks and, only if both pass,
' opens the OS_Path dialog modally. A failed check writes a message to the active document's
' command line and ends the command before any dialog appears.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public Module Module_OsPath

<CommandMethod("OsPath")>
    Public Sub OsPath()
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        'Check LicenceSpring availability.
        If Not LicenceSpring_CheckSecurity() Then
            ed.WriteMessage("" & vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' Check Security is Ok!
        If SecurityCheckResult() Then
        Else
            ed.WriteMessage(vbCrLf & "Security not initialsed!")
            Exit Sub
        End If

        ' Show your dialog
        Dim myDialog As New OS_Path()
        ' ShowDialog blocks until the form closes, and the form's OK handler has already saved the
        ' text box value to its XML file by then.
        Dim result As DialogResult = myDialog.ShowDialog()
        If result = DialogResult.OK Then
        End If

    End Sub

End Module
