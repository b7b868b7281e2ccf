' Creates the Simplex and Arial text styles in the active drawing when they are missing. Each
' style has a command entry point that only delegates to a plain sub, so other code can reuse the
' logic directly. Each sub opens the text style table for write inside a transaction, builds a new
' record, adds it only if the name is absent, and commits. An existing style is left as it is.
Imports adWin = Autodesk.AutoCAD.ApplicationServices
Imports ac = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports acDb = Autodesk.AutoCAD.DatabaseServices
Imports acEd = Autodesk.AutoCAD.EditorInput
Imports acGi = Autodesk.AutoCAD.GraphicsInterface
Imports acCm = Autodesk.AutoCAD.Colors
Imports acGe = Autodesk.AutoCAD.Geometry
Imports acBr = Autodesk.AutoCAD.BoundaryRepresentation
Imports acRt = Autodesk.AutoCAD.Runtime

Module Module_ddTextStyle

    <acRt.CommandMethod("AddTextStyle_Simplex")> _
    Public Sub AddTextStyle_Simplex()
        Call Sub_AddTextStyle_Simplex()
    End Sub

    Public Sub Sub_AddTextStyle_Simplex()
        Dim doc As adWin.Document = adWin.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As acDb.Database = doc.Database

        Dim Stylename As String = "Simplex"

        Using tr As acDb.Transaction = db.TransactionManager.StartTransaction()
            Dim bt As acDb.BlockTable
            bt = tr.GetObject(db.BlockTableId, acDb.OpenMode.ForRead)

            Dim ms As acDb.BlockTableRecord
            ms = tr.GetObject(bt(acDb.BlockTableRecord.ModelSpace), acDb.OpenMode.ForWrite)

            Dim st As acDb.TextStyleTable
            st = tr.GetObject(db.TextStyleTableId, acDb.OpenMode.ForWrite)

            ' The record is built before the name check and is disposed after Commit in both
            ' branches, whether or not it was added.
            Dim str As New acDb.TextStyleTableRecord

            If Not st.Has(Stylename) Then
                str.Name = "Simplex"
                ' The font is given by its .shx file name, as the Arial style below gives its .ttf.
                str.FileName = "Simplex.shx"
                str.XScale = 1

                st.Add(str)
                ' AddNewlyCreatedDBObject lets the transaction manage the new record, so it is
                ' kept on Commit or undone if the transaction is aborted.
                tr.AddNewlyCreatedDBObject(str, True)

            End If

            tr.Commit()
            str.Dispose()
        End Using
    End Sub

    <acRt.CommandMethod("AddTextStyle_Arial")> _
    Public Sub AddTextStyle_Arial()
        Call Sub_AddTextStyle_Arial()
    End Sub

    Public Sub Sub_AddTextStyle_Arial()
        Dim doc As adWin.Document = adWin.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As acDb.Database = doc.Database

        Dim Stylename As String = "Arial"

        Using tr As acDb.Transaction = db.TransactionManager.StartTransaction()
            Dim bt As acDb.BlockTable
            bt = tr.GetObject(db.BlockTableId, acDb.OpenMode.ForRead)

            Dim ms As acDb.BlockTableRecord
            ms = tr.GetObject(bt(acDb.BlockTableRecord.ModelSpace), acDb.OpenMode.ForWrite)

            Dim st As acDb.TextStyleTable
            st = tr.GetObject(db.TextStyleTableId, acDb.OpenMode.ForWrite)

            Dim str As New acDb.TextStyleTableRecord

            ' Here the record name is taken from Stylename, so the check and the new record always
            ' use the same "Arial" name.
            If Not st.Has(Stylename) Then
                str.Name = Stylename
                str.FileName = "arial.ttf"
                ' An XScale of 1 keeps the width factor at the font's normal proportions.
                str.XScale = 1

                st.Add(str)
                tr.AddNewlyCreatedDBObject(str, True)

            End If

            tr.Commit()
            str.Dispose()
        End Using
    End Sub

End Module
