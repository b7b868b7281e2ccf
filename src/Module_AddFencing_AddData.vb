' Chains the fencing steps into one command: if the licence check passes, it runs offset lines,
' offset text, chainage points and chainage text in that order; otherwise it writes a failure
' message and stops.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Math


Public Module Module_AddFencing_AddData

    <CommandMethod("AddFencing_AddData")>
    Public Sub AddFencing_AddData()
        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acEd As Editor = acDoc.Editor


        Dim bLicenceCheck As Boolean = LicenceSpring_CheckSecurity()

        If bLicenceCheck = False Then
            acEd.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' Create Offset Lines
        AddFencing_OffsetLines()
        ' AddFencing_OffsetLines repeats the licence check itself and commits its own transaction
        ' before this call runs.
        AddFencing_OffsetText()
        ChainagePoints_Fencing()
        ChainageText_Fencing()

    End Sub


End Module
