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
    ''' The linetype last chosen in the picker; ObjectId.Null until one is.
    ''' </summary>
    Public Linetype As Autodesk.AutoCAD.DatabaseServices.ObjectId

    ''' <summary>
    ''' Btn_SelectLinetype sets no DialogResult, so this form stays open after the picker, and OK
    ''' or Cancel here decides. A linetype chosen with OK there is kept in Linetype.
    ''' </summary>
    Private Sub Btn_SelectLinetype_Click(sender As Object, e As EventArgs) Handles Btn_SelectLinetype.Click
        Dim dlg As New Autodesk.AutoCAD.Windows.LinetypeDialog
        Dim res As System.Windows.Forms.DialogResult = dlg.ShowDialog()
        If res = System.Windows.Forms.DialogResult.OK Then Linetype = dlg.Linetype

    End Sub
End Class
