' Stand-in for Autodesk.AutoCAD.Windows.LinetypeDialog (acmgd), AutoCAD's modal linetype picker: a plain form that lists
' the active drawing's linetypes, with OK (Enter) and close (Esc or the window's close box, giving Cancel).
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Autodesk.AutoCAD.Windows

    Public Class LinetypeDialog
        Public Function ShowDialog() As DialogResult
            Dim db = ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
            Using picker As New Form With {.Text = "Select Linetype"}, list As New ListBox With {.Dock = DockStyle.Fill},
                  ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                Using tr = db.TransactionManager.StartTransaction()
                    For Each id As ObjectId In CType(tr.GetObject(db.LinetypeTableId, OpenMode.ForRead), SymbolTable)
                        list.Items.Add(CType(tr.GetObject(id, OpenMode.ForRead), SymbolTableRecord).Name)
                    Next
                End Using
                picker.Controls.Add(list)
                picker.Controls.Add(ok)
                picker.AcceptButton = ok
                Return picker.ShowDialog()
            End Using
        End Function
    End Class

End Namespace
