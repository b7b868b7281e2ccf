' Reports on the command line whether developer tools are enabled for this computer. The command
' calls Security_DevTools, which reads the COMPUTERNAME environment variable and checks it against
' a list of approved computer names. A True result prints the loaded message, and otherwise the
' NOT loaded message is printed.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_DevTools
    <CommandMethod("Command_DevTools")>
    Public Sub Command_DevTools()
        ' Get the current document Editor
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

        'Define computers used to on dev tools
        Dim DevToolsLoaded As Boolean = Security_DevTools()

        If DevToolsLoaded = True Then
            ed.WriteMessage(String.Format(vbCrLf & "SECURITY: Developer tools loaded."))
        Else
            ed.WriteMessage(String.Format(vbCrLf & "SECURITY: Developer tools NOT loaded."))
        End If

        'Functions called here
        Security_DevTools()
    End Sub

    Public Function Security_DevTools() As Boolean
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim SecurityDev As Boolean
        Dim ComputerName As String
        ' If the variable is not set, this gives Nothing, and Contains then finds no match, so the
        ' check yields False.
        ComputerName = Environment.GetEnvironmentVariable("COMPUTERNAME")

        'Dev computers list
        Dim AutorizedPC As New List(Of String)

        'Check PC Name against approved list
        If AutorizedPC.Contains(ComputerName) Then
            SecurityDev = True
        Else
            SecurityDev = False
        End If

        Return SecurityDev
    End Function

End Module
