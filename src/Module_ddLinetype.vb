' Ensures that a named linetype exists in the active drawing by loading it from acad.lin when the
' drawing's linetype table lacks it. The command entry point delegates to a plain sub, so other
' code can call the same logic without going through the command line, and a second sub does the
' same for any caller-supplied name. Each sub reads the table inside its own transaction and
' commits it, leaving an existing linetype untouched.
Imports adWin = Autodesk.AutoCAD.ApplicationServices
Imports ac = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports acDb = Autodesk.AutoCAD.DatabaseServices
Imports acEd = Autodesk.AutoCAD.EditorInput
Imports acGi = Autodesk.AutoCAD.GraphicsInterface
Imports acCm = Autodesk.AutoCAD.Colors
Imports acGe = Autodesk.AutoCAD.Geometry
Imports acBr = Autodesk.AutoCAD.BoundaryRepresentation
Imports acRt = Autodesk.AutoCAD.Runtime

Module Module_ddLinetype

    <acRt.CommandMethod("AddLinetype_Dashed")> _
    Public Sub AddLinetype_Dashed()
        Call Sub_AddLinetype_Dashed()
    End Sub

    Public Sub Sub_AddLinetype_Dashed()
        Dim doc As adWin.Document = adWin.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As acDb.Database = doc.Database

        Dim LinetypeName As String = "DASHED"

        Using tr As acDb.Transaction = db.TransactionManager.StartTransaction()
            Dim lt As acDb.LinetypeTable
            lt = tr.GetObject(db.LinetypeTableId, acDb.OpenMode.ForRead)

            ' Has checks the name before loading, so running the command twice does not load the
            ' same linetype again.
            If Not lt.Has(LinetypeName) Then
                db.LoadLineTypeFile(LinetypeName, "acad.lin")
            Else

            End If

            tr.Commit()
        End Using
    End Sub

    Public Sub Sub_AddLinetype_Named(LineName As String)
        Dim doc As adWin.Document = adWin.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As acDb.Database = doc.Database

        Using tr As acDb.Transaction = db.TransactionManager.StartTransaction()
            Dim lt As acDb.LinetypeTable
            lt = tr.GetObject(db.LinetypeTableId, acDb.OpenMode.ForRead)

            If Not lt.Has(LineName) Then
                db.LoadLineTypeFile(LineName, "acad.lin")
            Else

            End If


            tr.Commit()
        End Using
    End Sub

End Module
