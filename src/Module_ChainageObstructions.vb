' Provides the ChainageObstructions command: once the licence check passes, it runs ChainagePoints
' followed by ChainageText; otherwise it only reports the failure on the command line.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_ChainageObstructions
    <CommandMethod("ChainageObstructions")>
    Public Sub ChainageObstructions()
        Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ed As Editor = acDoc.Editor

        If Not LicenceSpring_CheckSecurity() Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
        Else
            ' The order is fixed: points first, then text.
            ChainagePoints()
            ChainageText()
        End If

    End Sub


End Module
