' Form whose OK and Cancel buttons set DialogResult before closing, so whoever showed it can read
' the choice afterwards.
Imports System.Diagnostics.SymbolStore
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Windows.Data

Public Class LayerTextbox_Dialog
    Private Sub LayerTextbox_Dialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Both TextChanged and KeyPress route here with their own sender and EventArgs, so
    ''' Allow_Characters receives either kind of event.
    ''' </summary>
    Private Sub Tb_Text1_TextChanged(sender As Object, e As EventArgs) Handles Tb_Text1.TextChanged, Tb_Text1.KeyPress
        Allow_Characters(sender, e)

    End Sub


    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

End Class
