' Stand-in for Autodesk.AutoCAD.Windows.LinetypeDialog (acmgd), AutoCAD's modal linetype picker: a plain form that lists
' the active drawing's linetypes, with OK (Enter, keeping the selected one in Linetype) and close (Esc or the window's
' close box, giving Cancel).
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Autodesk.AutoCAD.Windows

    Public Class LinetypeDialog
        ' The linetype selected when the picker closed with OK.
        Public Property Linetype As ObjectId

        Public Function ShowDialog() As DialogResult
            Dim db = ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
            Dim ids As New List(Of ObjectId)
            Using picker As New Form With {.Text = "Select Linetype"}, list As New ListBox With {.Dock = DockStyle.Fill},
                  ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                Using tr = db.TransactionManager.StartTransaction()
                    For Each id As ObjectId In CType(tr.GetObject(db.LinetypeTableId, OpenMode.ForRead), SymbolTable)
                        ids.Add(id)
                        list.Items.Add(CType(tr.GetObject(id, OpenMode.ForRead), SymbolTableRecord).Name)
                    Next
                End Using
                picker.Controls.Add(list)
                picker.Controls.Add(ok)
                picker.AcceptButton = ok
                Dim result = picker.ShowDialog()
                If result = DialogResult.OK AndAlso list.SelectedIndex >= 0 Then Linetype = ids(list.SelectedIndex)
                Return result
            End Using
        End Function
    End Class

End Namespace
