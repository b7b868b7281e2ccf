Imports Autodesk.AutoCAD.Runtime
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.Windows
Imports System.IO
Imports System.Windows.Forms
''' <summary>
''' Edits five defaults kept as XML in the DialogSaves folder, writing a first-run file before
''' loading it and rewriting it on OK.
''' </summary>
Public Class PolyDimDefaults


    ''' <summary>
    ''' The public read/write properties become the XML elements; an element whose property is
    ''' renamed is skipped on load and the property keeps its default.
    ''' </summary>
    <Serializable()>
    Public Class Dialog4ItemsData
        Public Property TextBoxValue_TextHeight As Double
        Public Property TextBoxValue_TextOffset As Double
        Public Property TextBoxValue_BlockScale As Double
        Public Property TextBoxValue_SidesOffset As Double
        ''' <summary>
        ''' Kept as text so it can be matched against the items of Cb_Decimal.
        ''' </summary>
        Public Property TextBoxValue_GetDecimals As String
    End Class

    Private saveManager As New SaveLoadManager(Of Dialog4ItemsData)

    ''' <summary>
    ''' EnsureFileExists must run first, otherwise the first opening would show the file-not-found
    ''' message instead of the defaults.
    ''' </summary>
    Private Sub PolyDimDefaults_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnsureFileExists()
        LoadDialogData()
    End Sub

    Private Function GetSaveFilePath() As String
        ' The file is named after the form's Name, so changing that Name leaves earlier saves
        ' unread.
        Dim fileName As String = Me.Name & ".xml"
        Return Path.Combine(Fold_DialogSaves_Loc, fileName)
    End Function

    Private Sub EnsureFileExists()
        Dim filePath As String = GetSaveFilePath()
        If Not File.Exists(filePath) Then
            Dim defaultData As New Dialog4ItemsData With {
                .TextBoxValue_TextHeight = 1.5,
                .TextBoxValue_TextOffset = 1,
                .TextBoxValue_BlockScale = 2,
                .TextBoxValue_SidesOffset = 0.5,
                .TextBoxValue_GetDecimals = "1"
                }
            ' SaveData creates the DialogSaves folder if needed, so the first run works on a fresh
            ' profile.
            saveManager.SaveData(defaultData, filePath)
        End If
    End Sub

    Private Sub LoadDialogData()
        Dim filePath As String = GetSaveFilePath()

        Try
            Dim loadedData As Dialog4ItemsData = saveManager.LoadData(filePath)

            ' The Double values are turned into text by implicit conversion.
            Tb_TextHeight.Text = loadedData.TextBoxValue_TextHeight
            Tb_TextOffset.Text = loadedData.TextBoxValue_TextOffset
            Tb_BlockScale.Text = loadedData.TextBoxValue_BlockScale
            Tb_SidesOffset.Text = loadedData.TextBoxValue_SidesOffset
            Cb_Decimal.SelectedItem = loadedData.TextBoxValue_GetDecimals

        Catch ex As FileNotFoundException
            ' Only a missing file and bad XML are caught; the boxes keep whatever they held
            ' before.
            MessageBox.Show("File not found: " & ex.Message)
        Catch ex As InvalidOperationException
            MessageBox.Show("Error loading dialog data: " & ex.Message)
        End Try
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        ' Cancel leaves the saved file as it was.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click


        ' The second arguments (1 and "1") differ from the first-run defaults written by
        ' EnsureFileExists.
        Dim dataToSave As New Dialog4ItemsData With {
            .TextBoxValue_TextHeight = SafeParse(Tb_TextHeight.Text, 1),
            .TextBoxValue_TextOffset = SafeParse(Tb_TextOffset.Text, 1),
            .TextBoxValue_BlockScale = SafeParse(Tb_BlockScale.Text, 1),
            .TextBoxValue_SidesOffset = SafeParse(Tb_SidesOffset.Text, 1),
            .TextBoxValue_GetDecimals = SafeParse_St(CStr(Cb_Decimal.SelectedItem), "1")
        }

        '' Save the data
        Dim filePath As String = GetSaveFilePath()
        ' Saved before closing, so the next load of this form reads these values.
        saveManager.SaveData(dataToSave, filePath)

        DialogResult = DialogResult.OK
        Close()

    End Sub

    ''' <summary>
    ''' Backspace and other control keys pass, digits pass, and "." passes only while the box has
    ''' none, so typing "1.5." drops the second dot.
    ''' </summary>
    Private Sub Tb_TextHeight_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_TextHeight.KeyPress
        If Char.IsControl(e.KeyChar) Then Return
        If Char.IsDigit(e.KeyChar) Then Return
        If e.KeyChar = "."c AndAlso Not Tb_TextHeight.Text.Contains(".") Then Return
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter as Tb_TextHeight.
    ''' </summary>
    Private Sub Tb_TextOffset_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_TextOffset.KeyPress
        If Char.IsControl(e.KeyChar) Then Return
        If Char.IsDigit(e.KeyChar) Then Return
        If e.KeyChar = "."c AndAlso Not Tb_TextOffset.Text.Contains(".") Then Return
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter as Tb_TextHeight.
    ''' </summary>
    Private Sub Tb_BlockScale_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_BlockScale.KeyPress
        If Char.IsControl(e.KeyChar) Then Return
        If Char.IsDigit(e.KeyChar) Then Return
        If e.KeyChar = "."c AndAlso Not Tb_BlockScale.Text.Contains(".") Then Return
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter as Tb_TextHeight.
    ''' </summary>
    Private Sub Tb_SidesOffset_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_SidesOffset.KeyPress
        If Char.IsControl(e.KeyChar) Then Return
        If Char.IsDigit(e.KeyChar) Then Return
        If e.KeyChar = "."c AndAlso Not Tb_SidesOffset.Text.Contains(".") Then Return
        e.Handled = True
    End Sub

End Class

Public Module Module_PolyDim_Defaults

    <CommandMethod("PolyDim_Defaults")>
    Public Sub PolyDim_Defaults()

        Dim RunCode As Boolean = False
        ' The dialog is shown only when SecurityCheckResult returns True.
        RunCode = SecurityCheckResult()

        If RunCode = True Then
            Dim dialog As New PolyDimDefaults
            Dim result As DialogResult = dialog.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' after its result is read.
            dialog.Dispose()
            ' Nothing is left to do on OK because Button_OK_Click has already written the file.
            If result = DialogResult.OK Then
                ' Information has been saved through the Form'
            End If
        End If


    End Sub
End Module
