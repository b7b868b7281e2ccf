' Provides the KerbsData command, which checks the licence and then hands all drawing work to
' KerbsChainage, so its result is whatever that one routine produces.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Public Module Module_KerbsData


    ''' <summary>
    ''' The CommandMethod attribute registers this sub under the name KerbsData, the name typed at
    ''' the command line.
    ''' </summary>
    <CommandMethod("KerbsData")>
    Public Sub KerbsData()

        'This module combines all the individual commands into one.

        '--------------------------------------------------------------------------------------------------------
        'Get the current document and database, and start a transaction

        ' Get the current document editor
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        ' The editor is needed here only for the licence failure message.
        Dim ed As Editor = acDoc.Editor

        ' On failure it writes one message and exits, so KerbsChainage never runs and the drawing
        ' is not touched by this command.
        If Not LicenceSpring_CheckSecurity() Then
            'Licence Failure
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------------------------------

        Call KerbsChainage()

        '--------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------------------------------

    End Sub
    
End Module
