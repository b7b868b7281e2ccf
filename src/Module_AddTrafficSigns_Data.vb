' Registers a command that first runs a licence check and then calls four routines from other
' modules in a fixed order: two offset steps, then two chainage steps. No values are passed to or
' returned from any of the four calls.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_AddTrafficSigns_Data
    <CommandMethod("AddTrafficSigns_Data")>
    Sub AddTrafficSigns_Data()

        Dim doc = Application.DocumentManager.MdiActiveDocument()
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' A failed check writes a message to the command line and ends the command before any of
        ' the four routines runs.
        If Module_LicenceCheckBool.LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        Module_AddTrafficSign_OffsetLine.AddTrafficSign_OffsetLine()
        Module_AddTrafficSign_OffsetText.AddTrafficSign_OffsetText()

        ' The chainage routines run only after both offset routines have returned.
        Module_ChainagePoints_Signs.ChainagePoints_Signs()
        Module_ChainageText_Signs.ChainageText_Signs()

    End Sub


End Module
