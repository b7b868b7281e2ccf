Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Reflection
Imports System.Runtime.Caching

Public Module Module_Chainage_Signs
    ''' <summary>
    ''' The attribute registers this sub as the AutoCAD command Chainage_Signs, so typing that name
    ''' at the command line runs it.
    ''' </summary>
    <CommandMethod("Chainage_Signs")>
    Public Sub Chainage_Signs()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        ' The failure message is written to the command window through the active document's
        ' editor.
        Dim ed As Editor = doc.Editor

        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity = False Then
            ' The leading vbCrLf starts the message on a new line in the command window.
            ed.WriteMessage(vbCrLf & "Licence Spring Security Failed!")
        Else
            ' The points step runs before the text step. Neither step runs unless the licence
            ' check passes.
            Module_ChainagePoints_Signs.ChainagePoints_Signs()
            Module_ChainageText_Signs.ChainageText_Signs()
        End If
    End Sub
End Module
