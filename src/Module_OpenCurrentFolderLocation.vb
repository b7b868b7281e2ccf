' Lets the user pick a drawing through a standard open dialog that starts in the current drawing's
' folder. It then opens that drawing and makes it the active document. The command only delegates
' to OpenDrawing, which does all the work.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Imports System.Runtime.InteropServices


Public Module Module_OpenCurrentFolderLocation
    <CommandMethod("OpenCurrentFolderLocation")>
    Sub OpenCurrentFolderLocation()

        Dim doc = Application.DocumentManager.MdiActiveDocument()
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        OpenDrawing()

    End Sub

    Sub OpenDrawing()

        ' Get the path of the current drawing
        Dim dwgPrefix As String = CStr(Application.GetSystemVariable("DWGPREFIX"))

        ' Show a file dialog starting in the drawing's folder
        Dim openFileDialog As New System.Windows.Forms.OpenFileDialog()
        ' DWGPREFIX holds the folder of the active drawing, so browsing begins beside it.
        openFileDialog.InitialDirectory = dwgPrefix
        openFileDialog.Filter = "AutoCAD Drawings|*.dwg"
        openFileDialog.Title = "Select an AutoCAD Drawing"

        ' Open the selected drawing
        If openFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim docMgr As DocumentCollection = Application.DocumentManager
            ' The False argument opens the drawing for editing rather than read-only. Assigning
            ' the result switches to it. Cancelling the dialog leaves everything unchanged.
            docMgr.MdiActiveDocument = docMgr.Open(openFileDialog.FileName, False)
        End If

    End Sub
End Module
