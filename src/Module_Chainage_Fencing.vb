' Runs the fencing chainage workflow as one command: after the licence check, it creates chainage
' points, then numbered text labels. The order matters, since the text step only finds points
' tagged "ChainagePoints".
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices

Public Module Module_Chainage_Fencing

    <CommandMethod("Chainage_Fencing")>
    Public Sub Chainage_Fencing()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Check licence spring
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            ' Stops before either step runs, so nothing is added to the drawing.
            Exit Sub
        End If

        ' Create the chainage points first
        ChainagePoints_Fencing()

        ' Then create the chainage text
        ChainageText_Fencing()

    End Sub

End Module
