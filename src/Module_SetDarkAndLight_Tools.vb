Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module Module_SetDarkAndLight_Tools

    ''' <summary>
    ''' Set the colour theme and the matching Tools ribbon tab
    ''' </summary>
    ''' <remarks>
    ''' Function changes themes and sets the active ribbon tab in the interface
    ''' SETDARKANDLIGHT_TOOLS
    ''' </remarks>
    <CommandMethod("SetDarkAndLight_Tools")>
Public Sub SetDarkAndLight_Tools()
    Dim doc As Document = Application.DocumentManager.MdiActiveDocument
    Dim db As Database = doc.Database
    Dim ed As Editor = doc.Editor
    ' COLORTHEME is 0 for dark and 1 for light. Any other value leaves both the theme and the
    ' ribbon unchanged.
    Dim currentColourMode As Short = Application.GetSystemVariable("COLORTHEME")
    If currentColourMode = 0 Then
        Application.SetSystemVariable("COLORTHEME", 0)
        ' This keeps the current theme and only loads the matching Tools tab. The queued command
        ' runs after this command returns, and the trailing space acts as Enter.
        doc.SendStringToExecute("LrToolsDark ", True, False, True)
        SetRibbonTab("Tools Dark")
    ElseIf currentColourMode = 1 Then
        Application.SetSystemVariable("COLORTHEME", 1)
        doc.SendStringToExecute("LrToolsLight ", True, False, True)
        SetRibbonTab("Tools Light")
    End If
End Sub
End Module
