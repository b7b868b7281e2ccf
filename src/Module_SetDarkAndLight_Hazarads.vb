' Applies the hazards layer setup and ribbon tab for the current colour theme, in the same way as
' the earthworks command. It reads COLORTHEME, queues the dark or light command string, then
' activates the matching tab through the earthworks module's SetRibbonTab.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_SetDarkAndLight_Hazarads
    <CommandMethod("SetDarkAndLight_Hazarads")>
    Sub SetDarkAndLight_Hazarads()

        Dim doc = Application.DocumentManager.MdiActiveDocument()
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Dim colorThemeValue As Short = CType(Application.GetSystemVariable("COLORTHEME"), Short)

        If colorThemeValue = 0 Then
            ' Dark theme
            Application.SetSystemVariable("COLORTHEME", 0)
            doc.SendStringToExecute("LrHazardsDark ", True, False, True)
            ' If no tab has this title, ignoring case, nothing is activated, while the queued
            ' command still runs.
            Module_SetDarkAndLight_Earthworks.SetRibbonTab("Hazards Dark")
        ElseIf colorThemeValue = 1 Then
            ' Light theme
            Application.SetSystemVariable("COLORTHEME", 1)
            doc.SendStringToExecute("LrHazardsLight ", True, False, True)
            Module_SetDarkAndLight_Earthworks.SetRibbonTab("Hazards Light")
        End If

    End Sub
End Module
