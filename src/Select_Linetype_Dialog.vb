Imports System.Diagnostics.SymbolStore
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Windows.Data

Public Class Select_Linetype_Dialog
    Private Sub Select_Linetype_Dialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Btn_SelectLinetype has DialogResult OK, so this form closes with OK once the linetype picker
    ''' returns, whatever was chosen there.
    ''' </summary>
    Private Sub Btn_SelectLinetype_Click(sender As Object, e As EventArgs) Handles Btn_SelectLinetype.Click
        Dim dlg As New Autodesk.AutoCAD.Windows.LinetypeDialog
        Dim res As System.Windows.Forms.DialogResult = dlg.ShowDialog()

    End Sub
End Class
