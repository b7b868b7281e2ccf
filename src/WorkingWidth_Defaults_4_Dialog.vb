''' <summary>
''' A settings dialog for a set of layer names, color numbers, transparency values and text and
''' point sizes, kept between sessions in an XML file named after the form inside
''' Fold_DialogSaves_Loc. On load it first writes a default file if none exists and then copies the
''' stored values into the text boxes. OK reads every box back, converts the numeric ones through
''' SafeParse, saves, and closes with DialogResult.OK. Cancel closes without writing. Reset only
''' refills the boxes, so nothing reaches the file until OK. Dialog4ItemsData is the single record
''' type that saveManager reads and writes.
''' </summary>
Public Class WorkingWidth_Defaults_4_Dialog
    ''' <summary>
    ''' One manager typed to Dialog4ItemsData is shared by the first-run default write, the load and
    ''' the OK save, so all three use the same record shape.
    ''' </summary>
    Private saveManager As New SaveLoadManager(Of Dialog4ItemsData)()

    ''' <summary>
    ''' EnsureFileExists must run before LoadDialogData; on a first run the load would otherwise
    ''' find no file and show the not-found message.
    ''' </summary>
    Private Sub WorkingWidth_Defaults_4_Dialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Ensure the file exists at startup
        EnsureFileExists()

        ' Load the dialog data
        LoadDialogData()
    End Sub
    ' Function to get the save file path
    Private Function GetSaveFilePath() As String
        ' The path depends on the form's Name at runtime, so renaming the form switches to a new
        ' file and the old saved settings are no longer read. A Name of
        ' WorkingWidth_Defaults_4_Dialog gives WorkingWidth_Defaults_4_Dialog.xml.
        Dim fileName As String = Me.Name & ".xml"
        Return IO.Path.Combine(Fold_DialogSaves_Loc, fileName)
    End Function

    ' Function to ensure the file exists at startup
    Private Sub EnsureFileExists()
        ' Check if file exists, create it with default values if it doesn't
        Dim saveFilePath As String = GetSaveFilePath()

        ' An existing file is never replaced here, even if it holds outdated values; defaults are
        ' written only when the file is absent.
        If Not IO.File.Exists(saveFilePath) Then
            ' These defaults must stay in step with Btn_ResetDefaults and with the SafeParse
            ' fallbacks in Button_OK_Click. The integer literals widen to the Double properties,
            ' so 30 is stored as 30.0.
            Dim defaultData = New WorkingWidth_Defaults_4_Dialog.Dialog4ItemsData With {
                .TextBoxValue_Tb_Layer_Main = "CH-Ss251694-M-VehicleRestraintSystems_",
                .TextBoxValue_Tb_Layer_Output = "Output",
                .TextBoxValue_Tb_Layer_WorkingWid = "Working Width",
                .TextBoxValue_Tb_Layer_VehicleInt = "Vehicle Intrusion",
                .TextBoxValue_Tb_Col_Output = 1,
                .TextBoxValue_Tb_Col_WrkWid = 2,
                .TextBoxValue_Tb_Col_WrkWid_Trans = 30,
                .TextBoxValue_Tb_Col_VehicI = 3,
                .TextBoxValue_Tb_Col_VehicI_Trans = 30,
                .TextBoxValue_Tb_TextHeight = 1.5,
                .TextBoxValue_Tb_TextOffset = 1,
                .TextBoxValue_Tb_PointSize = 2}

            ' Both the first-run write and the OK save go through this same manager and path.
            saveManager.SaveData(defaultData, saveFilePath)
        End If
    End Sub

    ' Function to load dialog data
    Private Sub LoadDialogData()
        ' The path is rebuilt on every call rather than cached, so it always follows the current
        ' Name.
        Dim saveFilePath As String = GetSaveFilePath()

        ' Handle exceptions appropriately when loading data
        Try
            ' Load the data from the file
            Dim loadedData As Dialog4ItemsData = saveManager.LoadData(saveFilePath)

            ' Update UI controls with loaded data
            Tb_Layer_Main.Text = loadedData.TextBoxValue_Tb_Layer_Main
            ' If the load fails, the assignments after the failing call are skipped and the boxes
            ' keep their designer text.
            Tb_Layer_Output.Text = loadedData.TextBoxValue_Tb_Layer_Output
            Tb_Layer_WorkingWid.Text = loadedData.TextBoxValue_Tb_Layer_WorkingWid
            Tb_Layer_VehicleInt.Text = loadedData.TextBoxValue_Tb_Layer_VehicleInt
            ' The Double is converted to text implicitly using the current culture, so 1.5 may
            ' appear as "1,5" under a comma-decimal culture.
            Tb_Col_Output.Text = loadedData.TextBoxValue_Tb_Col_Output
            Tb_Col_WrkWid.Text = loadedData.TextBoxValue_Tb_Col_WrkWid
            Tb_Col_Trans_WrkWid.Text = loadedData.TextBoxValue_Tb_Col_WrkWid_Trans
            Tb_Col_VhicInt.Text = loadedData.TextBoxValue_Tb_Col_VehicI
            Tb_Col_Trans_VhicInt.Text = loadedData.TextBoxValue_Tb_Col_VehicI_Trans
            Tb_TextHeight.Text = loadedData.TextBoxValue_Tb_TextHeight
            Tb_TextOffset.Text = loadedData.TextBoxValue_Tb_TextOffset
            Tb_PointSize.Text = loadedData.TextBoxValue_Tb_PointSize
        Catch ex As System.IO.FileNotFoundException
            MessageBox.Show("File not found: " & ex.Message)
        Catch ex As InvalidOperationException
            MessageBox.Show("Error loading dialog data: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The file is left untouched, so edits and resets made in this session are discarded.
    ''' </summary>
    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        ' Set the dialog result to cancel
        Me.DialogResult = DialogResult.Cancel

        ' Close the form
        Me.Close()
    End Sub

    ''' <summary>
    ''' The save happens before Close, so a caller that sees DialogResult.OK can read the new values
    ''' from the file.
    ''' </summary>
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' Create an instance of Dialog4ItemsData and populate it with data
        Dim dialogData As New Dialog4ItemsData With {
            .TextBoxValue_Tb_Layer_Main = Tb_Layer_Main.Text,
            .TextBoxValue_Tb_Layer_Output = Tb_Layer_Output.Text,
            .TextBoxValue_Tb_Layer_WorkingWid = Tb_Layer_WorkingWid.Text,
            .TextBoxValue_Tb_Layer_VehicleInt = Tb_Layer_VehicleInt.Text,
            .TextBoxValue_Tb_Col_Output = SafeParse(Tb_Col_Output.Text, 1.0),
            .TextBoxValue_Tb_Col_WrkWid = SafeParse(Tb_Col_WrkWid.Text, 2.0),
            .TextBoxValue_Tb_Col_WrkWid_Trans = SafeParse(Tb_Col_Trans_WrkWid.Text, 30.0),
            .TextBoxValue_Tb_Col_VehicI = SafeParse(Tb_Col_VhicInt.Text, 3.0),
            .TextBoxValue_Tb_Col_VehicI_Trans = SafeParse(Tb_Col_Trans_VhicInt.Text, 30.0),
            .TextBoxValue_Tb_TextHeight = SafeParse(Tb_TextHeight.Text, 1.5),
            .TextBoxValue_Tb_TextOffset = SafeParse(Tb_TextOffset.Text, 1.0),
            .TextBoxValue_Tb_PointSize = SafeParse(Tb_PointSize.Text, 2.0)
        }

        ' Get the file path
        Dim saveFilePath As String = GetSaveFilePath()

        ' Save the data to the file
        saveManager.SaveData(dialogData, saveFilePath)

        ' Set the dialog result to OK
        Me.DialogResult = DialogResult.OK

        ' Close the form
        Me.Close()
    End Sub

    ''' <summary>
    ''' This one handler is wired to both KeyPress and TextChanged, so e is a KeyPressEventArgs on
    ''' key presses and a plain EventArgs on text changes, and Allow_Characters receives either
    ''' kind.
    ''' </summary>
    Private Sub Tb_Layer_Main_TextChanged(sender As Object, e As EventArgs) Handles Tb_Layer_Main.KeyPress, Tb_Layer_Main.TextChanged
        Allow_Characters(Tb_Layer_Main, e)
    End Sub

    Private Sub Tb_Layer_Output_TextChanged(sender As Object, e As EventArgs) Handles Tb_Layer_Output.KeyPress, Tb_Layer_Output.TextChanged
        Allow_Characters(Tb_Layer_Output, e)
    End Sub

    Private Sub Tb_Layer_WorkingWid_TextChanged(sender As Object, e As EventArgs) Handles Tb_Layer_WorkingWid.KeyPress, Tb_Layer_WorkingWid.TextChanged
        Allow_Characters(Tb_Layer_WorkingWid, e)
    End Sub

    Private Sub Tb_Layer_VehicleInt_TextChanged(sender As Object, e As EventArgs) Handles Tb_Layer_VehicleInt.KeyPress, Tb_Layer_VehicleInt.TextChanged
        Allow_Characters(Tb_Layer_VehicleInt, e)
    End Sub

    ''' <summary>
    ''' Each color-number box is paired with its own panel, and the box itself is passed as sender.
    ''' </summary>
    Private Sub Tb_Col_Output_TextChanged(sender As Object, e As EventArgs) Handles Tb_Col_Output.KeyPress, Tb_Col_Output.TextChanged
        UpdatePanelColor(sender, Pnl_Col_Output, e)
    End Sub

    Private Sub Tb_Col_WrkWid_TextChanged(sender As Object, e As EventArgs) Handles Tb_Col_WrkWid.KeyPress, Tb_Col_WrkWid.TextChanged
        UpdatePanelColor(sender, Pnl_Col_WrkWid, e)
    End Sub

    Private Sub Tb_Col_VhicInt_TextChanged(sender As Object, e As EventArgs) Handles Tb_Col_VhicInt.KeyPress, Tb_Col_VhicInt.TextChanged
        UpdatePanelColor(sender, Pnl_Col_VhicInt, e)
    End Sub

    ''' <summary>
    ''' Only TextChanged is routed to Allow_Numbers for the transparency and size boxes.
    ''' </summary>
    Private Sub Tb_Col_Trans_TextChanged(sender As Object, e As EventArgs) Handles Tb_Col_Trans_WrkWid.TextChanged
        Allow_Numbers(Tb_Col_Trans_WrkWid, e)
    End Sub

    Private Sub Tb_Col_Trans_VhicInt_TextChanged(sender As Object, e As EventArgs) Handles Tb_Col_Trans_VhicInt.TextChanged
        Allow_Numbers(Tb_Col_Trans_VhicInt, e)
    End Sub

    ''' <summary>
    ''' The panel and its matching box are passed as the same pair that the box's text handler uses.
    ''' </summary>
    Private Sub Pnl_Col_Output_MouseDown(sender As Object, e As EventArgs) Handles Pnl_Col_Output.MouseDown
        PickAutoCADColor(Pnl_Col_Output, Tb_Col_Output)
    End Sub

    Private Sub Pnl_Col_WrkWid_MouseDown(sender As Object, e As EventArgs) Handles Pnl_Col_WrkWid.MouseDown
        PickAutoCADColor(Pnl_Col_WrkWid, Tb_Col_WrkWid)
    End Sub

    Private Sub Pnl_Col_VhicInt_MouseDown(sender As Object, e As EventArgs) Handles Pnl_Col_VhicInt.MouseDown
        PickAutoCADColor(Pnl_Col_VhicInt, Tb_Col_VhicInt)
    End Sub

    Private Sub Tb_TextHeight_TextChanged(sender As Object, e As EventArgs) Handles Tb_TextHeight.TextChanged
        Allow_Numbers(Tb_TextHeight, e)
    End Sub
    Private Sub Tb_TextOffset_TextChanged(sender As Object, e As EventArgs) Handles Tb_TextOffset.TextChanged
        Allow_Numbers(Tb_TextOffset, e)
    End Sub
    Private Sub Tb_PointSize_TextChanged(sender As Object, e As EventArgs) Handles Tb_PointSize.TextChanged
        Allow_Numbers(Tb_PointSize, e)
    End Sub


    ''' <summary>
    ''' Setting Text raises TextChanged when the value actually changes, so the color-number
    ''' handlers also run for the three panels. The values mirror EnsureFileExists, but nothing is
    ''' saved until OK.
    ''' </summary>
    Private Sub Btn_ResetDefaults_Click(sender As Object, e As EventArgs) Handles Btn_ResetDefaults.Click
        Tb_Layer_Main.Text = "CH-Ss251694-M-VehicleRestraintSystems_"
        Tb_Layer_Output.Text = "Output"
        Tb_Layer_WorkingWid.Text = "Working Width"
        Tb_Layer_VehicleInt.Text = "Vehicle Intrusion"
        Tb_Col_Output.Text = "1"
        Tb_Col_WrkWid.Text = "2"
        Tb_Col_Trans_WrkWid.Text = "30"
        Tb_Col_VhicInt.Text = "3"
        Tb_Col_Trans_VhicInt.Text = "30"
        Tb_TextHeight.Text = "1.5"
        Tb_TextOffset.Text = "1"
        Tb_PointSize.Text = "2"
    End Sub

    Private Sub Tb_Layer_WorkingWid_TextChanged(sender As Object, e As KeyPressEventArgs)

    End Sub

    ''' <summary>
    ''' This is the record that saveManager persists. It has five Double color and transparency
    ''' values, four layer-name strings and three Double size values, each set from one text box.
    ''' </summary>
    <Serializable()>
    Public Class Dialog4ItemsData
        Public Property TextBoxValue_Tb_Col_Output As Double
        Public Property TextBoxValue_Tb_Col_WrkWid As Double
        Public Property TextBoxValue_Tb_Col_WrkWid_Trans As Double
        Public Property TextBoxValue_Tb_Col_VehicI As Double
        Public Property TextBoxValue_Tb_Col_VehicI_Trans As Double

        Public Property TextBoxValue_Tb_Layer_Main As String
        Public Property TextBoxValue_Tb_Layer_Output As String
        Public Property TextBoxValue_Tb_Layer_WorkingWid As String
        Public Property TextBoxValue_Tb_Layer_VehicleInt As String

        Public Property TextBoxValue_Tb_TextHeight As Double
        Public Property TextBoxValue_Tb_TextOffset As Double
        Public Property TextBoxValue_Tb_PointSize As Double
    End Class
End Class
