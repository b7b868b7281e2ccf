' A WinForms dialog that loads earthworks rows from a CSV file into a grid with a checkbox column,
' lets the user trim the rows, and remembers the chosen path in a per-form save file. On load, the
' save file is created if missing and read back, and a stored path that still exists is parsed
' into the grid at once. Browsing, Refresh and the load-time path all go through LoadCsvIntoGrid,
' which rebuilds the columns, parses the rows and then runs ApplyMinFilter. Btn_RemoveExisting
' reads start and end chainage texts from AutoCAD model space and drops grid rows already drawn.
' GetPathFromFile is the shared state that Refresh and the folder button rely on, and OK persists
' the textbox path.
Imports System.IO
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class GetFromCsv_Dialog_New
    ''' <summary>
    ''' Holds the last CSV path actually loaded, set only by the file picker or by the load-time
    ''' auto-load, so a path typed into Tb_CsvLocation is never used by Refresh or the folder
    ''' button.
    ''' </summary>
    Public GetPathFromFile As String = ""
    Public RichTextProperties As String = ""

    Private Sub GetFromCsv_Dialog_New_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Writes and reads Dialog4ItemsData through SaveData and LoadData, always against the file
    ''' from GetSaveFilePath.
    ''' </summary>
    Private saveManager As New SaveLoadManager(Of Dialog4ItemsData)

    <Serializable>
    Public Class Dialog4ItemsData
        Public Property TextBoxValue_ColourIndex As Short
        Public Property TextBoxValue_RichTextProperties As String
    End Class

    ' === Load ===
    Private Sub GetFromCsv_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The file is created first so LoadDialogData finds one on the first run; its default
        ' empty path means nothing is auto-loaded then.
        EnsureFileExists()
        LoadDialogData()
    End Sub

    Private Function GetSaveFilePath() As String
        ' The save file name follows the form's Name, so renaming the form points to a new file
        ' and leaves the old data behind.
        Dim formName As String = Me.Name & ".xml" ' e.g. "GetFromCsv_Dialog_New.xml"
        Return Path.Combine(Module_Locations.Fold_DialogSaves_Loc, formName)
    End Function

    Private Sub EnsureFileExists()
        Dim filePath As String = GetSaveFilePath()
        ' Defaults are written only when no file exists, so saved data is never overwritten here.
        If Not File.Exists(filePath) Then
            Dim defaultData As New Dialog4ItemsData With {
            .TextBoxValue_ColourIndex = 1, .TextBoxValue_RichTextProperties = ""}
            saveManager.SaveData(defaultData, filePath)
        End If
    End Sub

    Private Sub LoadDialogData()
        Dim filePath As String = GetSaveFilePath()

        Try
            ' Only FileNotFoundException and InvalidOperationException are caught; any other
            ' exception, including one raised while LoadCsvIntoGrid reads the CSV, leaves this
            ' Load handler.
            Dim loadedData As Dialog4ItemsData = saveManager.LoadData(filePath)
            ' The stored path is shown even if the file is gone. GetPathFromFile is set only when
            ' the file exists, but OK saves the path shown, so it is tried again next time.
            Tb_CsvLocation.Text = loadedData.TextBoxValue_RichTextProperties
            ' ✅ Auto-load file if the path exists
            If Not String.IsNullOrWhiteSpace(loadedData.TextBoxValue_RichTextProperties) AndAlso
               System.IO.File.Exists(loadedData.TextBoxValue_RichTextProperties) Then
                ' Set before loading so Refresh and the folder button work on the auto-loaded
                ' file.
                GetPathFromFile = loadedData.TextBoxValue_RichTextProperties
                LoadCsvIntoGrid(loadedData.TextBoxValue_RichTextProperties)
            End If

        Catch ex As FileNotFoundException
            MessageBox.Show("File not found: " & ex.Message)
        Catch ex As InvalidOperationException
            MessageBox.Show("Error loading dialog data: " & ex.Message)
        End Try
    End Sub

    ' === Cancel ===
    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ' === OK ===
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click

        ' Only the path is set, so the saved colour index becomes the Short default of 0 after
        ' each OK, not the 1 written by EnsureFileExists.
        Dim richProps As New Dialog4ItemsData With {.TextBoxValue_RichTextProperties = Tb_CsvLocation.Text}

        Dim filePath As String = GetSaveFilePath()
        saveManager.SaveData(richProps, filePath)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Btn_GetCsv_Click(sender As Object, e As EventArgs) Handles Btn_GetCsv.Click

        Using openDialog As New OpenFileDialog()
            openDialog.Filter = "CSV File|*.csv" ' Ensure .csv is the correct extension
            openDialog.Title = "Select Earthworks CSV File"

            Dim result As System.Windows.Forms.DialogResult = openDialog.ShowDialog()
            ' Btn_GetCsv sets no DialogResult, so this form stays open after the file is picked or the
            ' picker is cancelled, and the loaded rows can be checked before OK.
            Me.DialogResult = System.Windows.Forms.DialogResult.None

            ' On cancel the previous path, textbox and grid are left as they were.
            If result <> System.Windows.Forms.DialogResult.OK Then Exit Sub ' ✅ Exit if dialog is canceled

            ' The path is copied out so the picker is disposed before the slower grid load runs.
            GetPathFromFile = openDialog.FileName
        End Using
        Tb_CsvLocation.Text = GetPathFromFile ' ✅ Show the full path of the loaded file
        LoadCsvIntoGrid(GetPathFromFile)
    End Sub

    Private Sub LoadCsvIntoGrid(filePath As String)
        Dim csvLines As New List(Of String)

        ' FileShare.ReadWrite allows reading a CSV that another program still holds open for
        ' writing. The whole file is read before the grid is cleared, so a failed open leaves the
        ' current rows in place.
        Using stream As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
          reader As StreamReader = New StreamReader(stream)

            While Not reader.EndOfStream
                csvLines.Add(reader.ReadLine())
            End While
        End Using
        ' Columns are cleared too, so repeated loads do not stack duplicate columns.
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()


        ' === Add Checkbox Column ===
        Dim checkboxColumn As New DataGridViewCheckBoxColumn()
        ' "Selected" is looked up by name in the edit handlers, while Btn_Check uses cell index 0,
        ' so this column must stay first.
        checkboxColumn.Name = "Selected"
        checkboxColumn.HeaderText = ""
        checkboxColumn.Width = 30
        checkboxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataGridView1.Columns.Add(checkboxColumn)

        ' === Define DataGrid Columns (Only Required Ones) ===
        DataGridView1.Columns.Add("Count", "Count")
        DataGridView1.Columns.Add("Description", "Description")
        DataGridView1.Columns.Add("StartCh", "Start Ch")
        DataGridView1.Columns.Add("EndCh", "End Ch")
        DataGridView1.Columns.Add("OffsetPsb", "Offset Psb")
        DataGridView1.Columns.Add("Advance", "Advance")
        DataGridView1.Columns.Add("Containment", "Containment")
        DataGridView1.Columns.Add("Working Width Class", "Working Width Class")
        DataGridView1.Columns.Add("Working Width (m)", "Working Width (m)")
        DataGridView1.Columns.Add("Set-back of DRAROVIO", "Set-back of DRAROVIO")

        ' === Ensure Columns Auto-Size Evenly ===
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' Fix "Selected" column width to prevent AutoSizeMode from overriding it
        DataGridView1.Columns("Selected").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ' The width is set again after switching to Fill mode so the checkbox column keeps its
        ' fixed 30 pixels.
        DataGridView1.Columns("Selected").Width = 30

        ' Set FillWeights for other columns
        DataGridView1.Columns("Count").FillWeight = 20
        DataGridView1.Columns("Description").FillWeight = 40
        DataGridView1.Columns("StartCh").FillWeight = 15
        DataGridView1.Columns("EndCh").FillWeight = 15
        DataGridView1.Columns("OffsetPsb").FillWeight = 15
        DataGridView1.Columns("Advance").FillWeight = 12
        DataGridView1.Columns("Containment").FillWeight = 12
        DataGridView1.Columns("Working Width Class").FillWeight = 12
        DataGridView1.Columns("Working Width (m)").FillWeight = 12
        DataGridView1.Columns("Set-back of DRAROVIO").FillWeight = 12

        ' === Parse Data Rows ===
        For i As Integer = 5 To csvLines.Count - 1
            Dim line As String = csvLines(i)
            ' The first blank line ends parsing; rows after it are ignored.
            If String.IsNullOrWhiteSpace(line) Then Exit For
            ' A plain comma split, so each value is taken by fixed position; fields 6 and 9 are
            ' read but not shown.
            Dim fields = line.Split(","c)

            If fields.Length > 0 Then
                Dim countValue As String = fields(0).Trim()
                ' An empty first field ends parsing, whereas a non-numeric one skips only that
                ' row: "Total,..." is skipped, ",x" stops the loop.
                If countValue = "" Then Exit For ' Stop reading if Count is empty

                Dim countNumber As Double
                ' The count is kept as a Double parsed with the current culture, so "3" is stored
                ' as 3.
                If Double.TryParse(countValue, countNumber) Then
                    Dim desc As String = If(fields.Length > 1, fields(1).Trim(), "")
                    Dim StartCh As String = If(fields.Length > 2, fields(2).Trim(), "")
                    Dim EndCh As String = If(fields.Length > 3, fields(3).Trim(), "")
                    Dim OffsetPsb As String = If(fields.Length > 4, fields(4).Trim(), "")
                    Dim Advance As String = If(fields.Length > 5, fields(5).Trim(), "")
                    Dim Containment As String = If(fields.Length > 7, fields(7).Trim(), "")
                    Dim WorkingWidthClass As String = If(fields.Length > 8, fields(8).Trim(), "")
                    Dim WorkingWidthMeters As String = If(fields.Length > 10, fields(10).Trim(), "")
                    Dim SetBackDRAROVIO As String = If(fields.Length > 11, fields(11).Trim(), "")

                    ' Values must follow the column order built above; the leading False leaves
                    ' each new row unchecked.
                    DataGridView1.Rows.Add(False, countNumber, desc, StartCh, EndCh, OffsetPsb, Advance, Containment,
                                       WorkingWidthClass, WorkingWidthMeters, SetBackDRAROVIO)
                End If
            End If
        Next


        ' The filter runs on every load, so Refresh re-reads the file and re-filters it, and the
        ' count shows the rows left afterwards.
        ApplyMinFilter()
        Lbl_Count.Text = "Count: " & DataGridView1.Rows.Count.ToString()
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        ' Refresh depends on GetPathFromFile, not on the textbox text.
        If String.IsNullOrWhiteSpace(GetPathFromFile) OrElse Not File.Exists(GetPathFromFile) Then
            MessageBox.Show("No valid CSV file loaded.")
            Return
        End If

        LoadCsvIntoGrid(GetPathFromFile) ' Reloads original data and reapplies filter
    End Sub

    Private Sub ApplyMinFilter()
        Dim minThreshold As Double
        ' An empty or non-numeric minimum turns filtering off for this load.
        If Not Double.TryParse(Tb_FilterMin.Text.Trim(), minThreshold) Then
            Exit Sub ' Invalid input = no filter
        End If

        ' Rows are collected first and removed afterwards, since removing while enumerating
        ' DataGridView1.Rows would change the collection mid-loop.
        Dim rowsToRemove As New List(Of DataGridViewRow)

        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim startCh As Double
            Dim endCh As Double
            Dim isStartParsed = Double.TryParse(row.Cells("StartCh").Value?.ToString(), startCh)
            Dim isEndParsed = Double.TryParse(row.Cells("EndCh").Value?.ToString(), endCh)

            ' Rows whose chainages do not parse are kept. With a minimum of 50, start 100 and end
            ' 140 give 40 and are removed; a reversed pair such as 200 to 150 gives -50 and is
            ' removed too.
            If isStartParsed AndAlso isEndParsed Then
                Dim difference = endCh - startCh
                If difference < minThreshold Then
                    rowsToRemove.Add(row)
                End If
            End If
        Next

        For Each row In rowsToRemove
            DataGridView1.Rows.Remove(row)
        Next
    End Sub


    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

        ' Committing on click makes the checkbox value change at once instead of only when the
        ' cell loses focus.
        If DataGridView1.Columns(e.ColumnIndex).Name = "Selected" Then
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub

    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit

        ' Ensure the checkbox column is the only editable column
        If DataGridView1.Columns(e.ColumnIndex).Name <> "Selected" Then
            ' Cancelling every other column's edit leaves the checkbox as the only editable cell.
            e.Cancel = True
        End If

    End Sub

    Private Sub Btn_Check_Click(sender As Object, e As EventArgs) Handles Btn_Check.Click
        ' Determine if any checkboxes are currently unchecked
        Dim shouldCheckAll As Boolean = DataGridView1.Rows.Cast(Of DataGridViewRow)().Any(Function(r) Not CBool(r.Cells(0).Value))

        ' Set all checkboxes to the same state
        For Each row As DataGridViewRow In DataGridView1.Rows
            row.Cells(0).Value = shouldCheckAll
        Next
    End Sub

    Private Sub Btn_OpenCsvFolder_Click(sender As Object, e As EventArgs) Handles Btn_OpenCsvFolder.Click
        If Not String.IsNullOrWhiteSpace(GetPathFromFile) AndAlso IO.File.Exists(GetPathFromFile) Then
            ' Explorer's /select opens the containing folder with the file highlighted; the quotes
            ' keep paths with spaces intact.
            System.Diagnostics.Process.Start("explorer.exe", "/select, """ & GetPathFromFile & """")
        Else
            MessageBox.Show("No valid CSV file loaded.")
        End If
    End Sub

    Private Sub Btn_RemoveExisting_Click(sender As Object, e As EventArgs) Handles Btn_RemoveExisting.Click
        ' The drawing is only read, through the active document's database.
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim existingKeys As New HashSet(Of String)

        ' === Scan drawing for earthworks text entries ===
        Dim startChnDict As New Dictionary(Of String, String)
        Dim endChnDict As New Dictionary(Of String, String)

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            ' Only DBText and MText objects in model space are considered; all other entities are
            ' skipped.
            For Each id As ObjectId In btr
                Dim DbObject As DBObject = tr.GetObject(id, OpenMode.ForRead)
                Dim textContent As String = ""
                Dim DbText As DBText = TryCast(DbObject, DBText)
                Dim DbMText As MText = TryCast(DbObject, MText)
                If DbText IsNot Nothing Then
                    textContent = DbText.TextString
                ElseIf DbMText IsNot Nothing Then
                    textContent = DbMText.Contents
                Else
                    Continue For
                End If

                ' Text without an extension dictionary cannot carry the Xrecord tags and is
                ' skipped.
                If DbObject.ExtensionDictionary.IsNull Then Continue For
                Dim extDict As DBDictionary = DirectCast(tr.GetObject(DbObject.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                For Each entry As DBDictionaryEntry In extDict
                    Dim xrec As Xrecord = TryCast(tr.GetObject(entry.Value, OpenMode.ForRead), Xrecord)
                    If xrec Is Nothing Then Continue For

                    Dim buffer As ResultBuffer = xrec.Data
                    If buffer Is Nothing Then Continue For

                    Dim values As TypedValue() = buffer.AsArray()
                    ' An Xrecord needs at least two values: the first is compared with the type
                    ' labels, the second is the key that links a start text to its end text.
                    If values.Length < 2 Then Continue For

                    Dim dictKey As String = entry.Key.Trim()
                    Dim typeName As String = values(0).Value?.ToString().Trim()
                    Dim chVal As String = values(1).Value?.ToString().Trim()

                    ' Only entries keyed "OutPut" count. A later text with the same second value
                    ' overwrites an earlier one in its dictionary.
                    If dictKey = "OutPut" Then
                        If typeName = "Text - Chainage Start" Then
                            startChnDict(chVal) = textContent
                        ElseIf typeName = "Text - Chainage End" Then
                            endChnDict(chVal) = textContent
                        End If
                    End If
                Next
            Next

            tr.Commit()
        End Using

        ' Start and end texts are paired when they share that second value, and each pair is
        ' stored as "startText|endText", so the comparison below uses the visible text.
        For Each kvp As KeyValuePair(Of String, String) In startChnDict
            If endChnDict.ContainsKey(kvp.Key) Then
                existingKeys.Add(kvp.Value & "|" & endChnDict(kvp.Key))
            End If
        Next

        ' === Compare existing keys with dialog rows ===
        Dim rowsToRemove As New List(Of DataGridViewRow)

        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim startChn As Double
            Dim endChn As Double

            If Not Double.TryParse(row.Cells("StartCh").Value?.ToString().Trim(), startChn) OrElse
         Not Double.TryParse(row.Cells("EndCh").Value?.ToString().Trim(), endChn) Then
                Continue For
            End If

            For Each existingKey As String In existingKeys
                ' Text that is not a plain number, for example one with letters, fails TryParse
                ' and matches no row.
                Dim parts As String() = existingKey.Split("|"c)
                Dim existingStart As Double
                Dim existingEnd As Double

                If Double.TryParse(parts(0), existingStart) AndAlso
               Double.TryParse(parts(1), existingEnd) Then

                    ' A tolerance of 0.001 treats drawn 120.0004 and CSV 120 as the same chainage.
                    If Math.Abs(existingStart - startChn) < 0.001 AndAlso
                   Math.Abs(existingEnd - endChn) < 0.001 Then
                        rowsToRemove.Add(row)
                        ' Stopping at the first match adds each row to the removal list only once.
                        Exit For
                    End If
                End If
            Next
        Next


        ' === Remove matched rows from the DataGridView ===
        For Each row In rowsToRemove
            ' Matched rows are removed after the scan for the same reason as in ApplyMinFilter;
            ' the minimum filter is not re-run here.
            DataGridView1.Rows.Remove(row)
        Next

        ' Update count label
        Lbl_Count.Text = "Count: " & DataGridView1.Rows.Count.ToString()

        ' Feedback
        MessageBox.Show($"Removed {rowsToRemove.Count} row(s) already present in the drawing.")

    End Sub


End Class
