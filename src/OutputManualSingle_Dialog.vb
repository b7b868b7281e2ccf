Imports System.Windows.Forms

Public Class OutputManualSingle_Dialog

    Private _colorDialogOpen As Boolean = False

    Private Sub OutputManualSingle_Dialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The file must exist before LoadDialogData runs. On first use, the defaults written here
        ' replace the designer's initial texts.
        EnsureFileExists()
        LoadDialogData()
    End Sub

    ' Serializable class to store dialog data
    <Serializable>
    Public Class Dialog4ItemsData
        Public Property TextBoxValue_DrarovioInAdv As Double
        Public Property TextBoxValue_StChain As Double
        Public Property TextBoxValue_EdChain As Double
        Public Property TextBoxValue_SetBack As Double

        Public Property PullDown_Type As Double
        Public Property PullDown_Widt As Double
        Public Property PullDown_VeI As Double
    End Class

    ' Method to get the file path based on the dialog's name
    Private Function GetSaveFilePath() As String
        ' The file name comes from the form's Name, so renaming the form starts a new save file,
        ' and older saved values are no longer read.
        Dim saveFileName As String = Me.Name & ".xml"
        Return System.IO.Path.Combine(Fold_DialogSaves_Loc, saveFileName)
    End Function

    ' Create a new SaveLoadManager for our data
    Private saveManager As New SaveLoadManager(Of Dialog4ItemsData)

    ' Method to ensure the save file exists, and if not, create it with default values
    Private Sub EnsureFileExists()
        Dim saveFilePath = GetSaveFilePath()

        If Not IO.File.Exists(saveFilePath) Then
            Dim defaultData As New Dialog4ItemsData() With {
                .TextBoxValue_DrarovioInAdv = 3,
                .TextBoxValue_StChain = 5,
                .TextBoxValue_EdChain = 7,
                .TextBoxValue_SetBack = 1,
                .PullDown_Type = 0,
                .PullDown_Widt = 0,
                .PullDown_VeI = 0
            }
            saveManager.SaveData(defaultData, saveFilePath)
        End If
    End Sub

    ' Method to load data from the XML file and populate the textboxes
    Private Sub LoadDialogData()
        Dim saveFilePath = GetSaveFilePath()

        Try
            ' Any exception other than the two caught below leaves the Load handler.
            Dim loadedData = saveManager.LoadData(saveFilePath)

            ' Populate UI controls with loaded data
            Tb_DrarovioInAdv.Text = loadedData.TextBoxValue_DrarovioInAdv
            Tb_StChain.Text = loadedData.TextBoxValue_StChain
            Tb_EdChain.Text = loadedData.TextBoxValue_EdChain
            Tb_SetBack.Text = loadedData.TextBoxValue_SetBack
            ' The combo indices are stored as Double and converted back when assigned. Adding or
            ' reordering list items changes which item a saved index selects. An index past the
            ' end of a list throws ArgumentOutOfRangeException, which neither Catch below handles.
            Cb_Containment.SelectedIndex = loadedData.PullDown_Type
            Cb_WorkignWid.SelectedIndex = loadedData.PullDown_Widt
            Cb_VehicleInt.SelectedIndex = loadedData.PullDown_VeI

        Catch ex As IO.FileNotFoundException
            MessageBox.Show("File not found: " & ex.Message)
        Catch ex As InvalidOperationException
            MessageBox.Show("Error loading dialog data: " & ex.Message)
        End Try
    End Sub

    Private Sub Tb_DrarovioInAdv_TextChanged(sender As Object, e As EventArgs) Handles Tb_DrarovioInAdv.KeyPress, Tb_DrarovioInAdv.TextChanged

        Allow_Numbers(sender, e)

    End Sub

    Private Sub Tb_StChain_TextChanged(sender As Object, e As EventArgs) Handles Tb_StChain.KeyPress, Tb_StChain.TextChanged

        Allow_Numbers(sender, e)

    End Sub

    Private Sub Tb_EdChain_TextChanged(sender As Object, e As EventArgs) Handles Tb_EdChain.KeyPress, Tb_EdChain.TextChanged

        Allow_Numbers(sender, e)

    End Sub

    Private Sub Tb_SetBack_TextChanged(sender As Object, e As EventArgs) Handles Tb_SetBack.KeyPress, Tb_SetBack.TextChanged

        Allow_Numbers(sender, e)

    End Sub

    Private Sub Tb_LayerName_TextChanged(sender As Object, e As EventArgs)

        Allow_Characters(sender, e)

    End Sub

    Private Sub Tb_Transparancy_TextChanged(sender As Object, e As EventArgs)

        Allow_Numbers(sender, e)

    End Sub

    ' Cancel button clicked
    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        ' If cancel is clicked, quit command
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    ' OK button clicked
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click

        ' Populate the DialogData object with current UI control data
        Dim DialogData As New Dialog4ItemsData() With {
            .TextBoxValue_DrarovioInAdv = SafeParse_Double(Tb_DrarovioInAdv, 10.0),
            .TextBoxValue_StChain = SafeParse_Double(Tb_StChain, 16.0),
            .TextBoxValue_EdChain = SafeParse_Double(Tb_EdChain, 19.0),
            .TextBoxValue_SetBack = SafeParse_Double(Tb_SetBack, 1.0),
            .PullDown_Type = Cb_Containment.SelectedIndex,
            .PullDown_Widt = Cb_WorkignWid.SelectedIndex,
            .PullDown_VeI = Cb_VehicleInt.SelectedIndex
        }

        ' Save the data to the XML file
        Dim saveFilePath = GetSaveFilePath()
        ' Values are saved only on OK. Cancel leaves the previous file untouched.
        saveManager.SaveData(DialogData, saveFilePath)

        ' Close the dialog
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''--Check if data is valid
    Private Function SafeParse_Double(tb As TextBox, defaultValue As Double) As Double
        Dim parsedValue As Double
        ' TryParse uses the current culture, so whether "1.5" or "1,5" parses depends on the
        ' machine's locale. Text that fails to parse, including empty text, saves the fallback
        ' value instead. For example, an empty start chainage is stored as 16.
        If Double.TryParse(tb.Text, parsedValue) Then
            Return parsedValue
        End If
        Return defaultValue ' Return default if parsing fails
    End Function

    Private Function SafeParse_String(tb As TextBox, defaultValue As String) As String
        ' Whitespace-only text counts as empty. Any other text is returned unchanged, including
        ' surrounding spaces.
        If String.IsNullOrWhiteSpace(tb.Text) Then
            Return defaultValue ' Return default if the text box is empty
        End If
        Return tb.Text ' Otherwise, return the text in the text box
    End Function

    Private Sub Pnl_ColourSelect1_Paint(sender As Object, e As PaintEventArgs)

    End Sub

End Class
