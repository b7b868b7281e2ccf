' Runs the hazard-line steps as one command. After the licence check, it calls four drawing
' routines in a fixed order on the active document. AddOffsetText opens, commits and disposes its
' own transaction, so its text is committed before AddWidthLines starts.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Public Module Module_HazardLines

    <CommandMethod("HazardLines")>
    Public Sub HazardLines()

        'This module combines all the individual commands into one.

        '--------------------------------------------------------------------------------------------------------
        'Get the current document and database, and start a transaction

        ' Get the current document editor
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ed As Editor = acDoc.Editor

        ' If the check fails, the command returns before any of the four steps runs.
        If Not LicenceSpring_CheckSecurity() Then
            'Licence Failure
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------------------------------

        Call AddOffsetLines()
        ' AddOffsetText only labels polylines whose Hazards Xrecord begins with OffsetLines, so it
        ' has to follow AddOffsetLines to pick up any lines that call tags.
        Call AddOffsetText()
        Call AddWidthLines()
        Call AddWidthText()

        '--------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------------------------------

    End Sub

End Module
