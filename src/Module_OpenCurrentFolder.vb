Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_OpenCurrentFolder
    ''' <summary>
    ''' DWGPREFIX holds the active drawing's folder with a trailing backslash, and Explorer opens it
    ''' as a separate process.
    ''' </summary>
    <CommandMethod("OpenCurrentFolder")>
    Sub OpenCurrentFolder()

        Dim doc = Application.DocumentManager.MdiActiveDocument()
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor


        ' Get the value of the DWGPREFIX system variable
        Dim dwgPrefix As String = CStr(Application.GetSystemVariable("DWGPREFIX"))

        ' Open the folder containing the current drawing
        Process.Start("explorer.exe", dwgPrefix)


    End Sub
End Module
