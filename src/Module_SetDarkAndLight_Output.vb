Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module Module_SetDarkAndLight_Output

    ''' <summary>
    ''' Set the colour theme and the matching Output ribbon tab
    ''' </summary>
    ''' <remarks>
    ''' Function changes themes and sets the active ribbon tab in the interface
    ''' SetDarkAndLight_Output
    ''' </remarks>
    <CommandMethod("SetDarkAndLight_Output")>
    Public Sub SetDarkAndLight_Output()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        ' COLORTHEME is 0 for dark and 1 for light. The current theme is kept, and only the Output
        ' tab variant for that theme is loaded.
        Dim currentColourMode As Short = Application.GetSystemVariable("COLORTHEME")
        If currentColourMode = 0 Then
            Application.SetSystemVariable("COLORTHEME", 0)
            ' The queued command runs after this command ends, while SetRibbonTab is called
            ' straight away. The trailing space submits the command.
            doc.SendStringToExecute("LrOutputDark ", True, False, True)
            SetRibbonTab("Output Dark")
        ElseIf currentColourMode = 1 Then
            Application.SetSystemVariable("COLORTHEME", 1)
            doc.SendStringToExecute("LrOutputLight ", True, False, True)
            SetRibbonTab("Output Light")
        End If
    End Sub

End Module
