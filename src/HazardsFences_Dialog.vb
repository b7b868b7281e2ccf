''' <summary>
''' On load, preselects the first item of Cb_HazType.
''' </summary>
Public Class HazardsFences_Dialog

    Private Sub HazardsFences_Dialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cb_HazType.SelectedIndex = 0
    End Sub
End Class
