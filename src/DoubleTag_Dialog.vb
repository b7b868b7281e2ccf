''' <summary>
''' Modal dialog whose OK and Cancel buttons set the matching DialogResult before closing, so a
''' ShowDialog caller receives that result; loading does nothing.
''' </summary>
Public Class DoubleTag_Dialog


    Private Sub DoubleTag_Dialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
