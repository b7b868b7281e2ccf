Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

Partial Public Class OS_Path
    Private saveManager As New SaveLoadManager(Of Dialog4ItemsData)

    ''' <summary>
    ''' The default file has to exist before loading, so a first run shows "Default Text" instead of
    ''' the file-not-found message.
    ''' </summary>
    Private Sub OS_Path_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Ensure the file exists with default values
        EnsureFileExists()

        ' Initialize the dialog with stored data
        LoadDialogData()
    End Sub

    Private Function GetSaveFilePath() As String
        ' The file is named after the form's Name, giving "OS_Path.xml"; renaming the form starts
        ' a new settings file.
        Dim fileName As String = Me.Name & ".xml"
        Return System.IO.Path.Combine(Module_Locations.Fold_DialogSaves_Loc, fileName)
    End Function

    Private Sub EnsureFileExists()
        Dim filePath As String = GetSaveFilePath()

        ' Check if the file exists
        If Not System.IO.File.Exists(filePath) Then
            ' File does not exist, create it with default values
            Dim defaultData As New Dialog4ItemsData() With {
                .TextBoxValue1 = "Default Text"
            }
            ' Save the default data
            saveManager.SaveData(defaultData, filePath)
        End If
    End Sub

    Private Sub LoadDialogData()
        Dim filePath As String = GetSaveFilePath()

        ' Only these two exceptions are caught; on either, the text box keeps its designer value
        ' "1".
        Try
            ' Load existing data
            Dim currentData As Dialog4ItemsData = saveManager.LoadData(filePath)

            ' Set the textbox values
            Tb_OsPath.Text = currentData.TextBoxValue1
        Catch ex As System.IO.FileNotFoundException
            ' Handle the case where the file is not found
            MessageBox.Show("File not found: " & ex.Message)
        Catch ex As InvalidOperationException
            ' Handle other possible exceptions
            MessageBox.Show("Error loading dialog data: " & ex.Message)
        End Try
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        ' Handle Cancel button click if needed
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' Save the data when OK button is clicked
        Dim currentData As New Dialog4ItemsData() With {.TextBoxValue1 = Tb_OsPath.Text}
        Dim filePath As String = GetSaveFilePath()
        ' The text is stored exactly as typed, so ending it with the backslash the caption asks
        ' for is left to the user.
        saveManager.SaveData(currentData, filePath)

        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Tb_OsPath_TextChanged(sender As Object, e As EventArgs) Handles Tb_OsPath.TextChanged

    End Sub

    <Serializable>
    Public Class Dialog4ItemsData
        Public Property TextBoxValue1 As String

    End Class

End Class
