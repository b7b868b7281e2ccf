' Reports the AutoCAD colour theme in a message box. The command only delegates to a helper, which
' reads the COLORTHEME system variable.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_DarkOrLight
    <CommandMethod("DarkOrLight")>
    Sub DarkOrLight()
        DarkOrLight_f()
    End Sub


    Sub DarkOrLight_f()

        Dim colorThemeValue As Short = CType(Application.GetSystemVariable("COLORTHEME"), Short)

        ' Only 0 (dark) and 1 (light) are handled; any other value shows no message at all.
        If colorThemeValue = 0 Then
            ' Dark theme
            MsgBox(vbCr & "Colour theme is DARK.")
        ElseIf colorThemeValue = 1 Then
            ' Light theme
            MsgBox(vbCr & "Colour theme is LIGHT.")
        End If

    End Sub
End Module
