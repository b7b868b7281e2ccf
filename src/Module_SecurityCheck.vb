' Registers a SecurityCheck command that only gets the editor, and a SecurityCheckResult function
' that always returns True.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_SecurityCheck

    <CommandMethod("SecurityCheck")>
    Public Sub Command_SecurityCheck()
        Dim acEd As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
    End Sub

    Public Function SecurityCheckResult() As Boolean
        Return True
    End Function
End Module
