' The settings dialogs behind the output commands, shown directly, and the helpers they rest on.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class DialogsTests

    ''' <summary>
    ''' Searches the whole control tree, nested containers included. Single throws unless exactly
    ''' one control has that name, and the cast throws if the control is of another type, so a
    ''' renamed or retyped designer control fails the test here.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ' Runs the action while a timer closes any message box it shows. Input is empty meanwhile, so the host too
    ' answers a modal form with Cancel instead of waiting for a line.
    Private Shared Sub ClosingMessageBoxes(action As Action)
        Dim typed = HostConsole.Input, timer As New Timer With {.Interval = 50}
        ' A Windows Forms timer ticks on the UI thread, so it still fires while a modal message
        ' box runs its own message loop. ToList copies the matching forms before any is closed, so
        ' OpenForms is not enumerated while forms leave it.
        AddHandler timer.Tick, Sub()
                                   For Each f In Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                       f.Close()
                                   Next
                               End Sub
        HostConsole.Input = New IO.StringReader("")
        timer.Start()
        ' The Finally stops the timer and restores the caller's input reader even when the action
        ' throws, so later reads get their own lines.
        Try
            action()
        Finally
            timer.Dispose()
            HostConsole.Input = typed
        End Try
    End Sub

    ' A CSV as DrarovioOutput_FromCsv reads it: 5 header lines, then rows of 12 fields; saved as the dialog's last file.
    Private Shared Function SavedCsv(folder As String, ParamArray rows() As String) As String
        Dim csv = IO.Path.Combine(folder, "rows.csv")
        ' Each header line has 12 fields (11 commas), like the data rows. The rows are written
        ' unchanged, so an empty string gives a blank line in the file.
        IO.File.WriteAllLines(csv, Enumerable.Repeat("header,,,,,,,,,,,", 5).Concat(rows))
        Dim manager As New SaveLoadManager(Of GetFromCsv_Dialog_New.Dialog4ItemsData)
        ' The CSV path is stored as the dialog's saved text-box value, at the path
        ' OutputAndDimsTests.Saves gives, so the dialog opened afterwards finds this file.
        manager.SaveData(New GetFromCsv_Dialog_New.Dialog4ItemsData With {.TextBoxValue_RichTextProperties = csv},
                         OutputAndDimsTests.Saves("GetFromCsv_Dialog_New.xml"))
        Return csv
    End Function

    <Fact>
    Public Sub OutputManualSingleDialog_SavesOnOkAndLoadsTheValuesNextTime()
        NewDrawing()
        OutputAndDimsTests.Saves("OutputManualSingle_Dialog.xml")
        ' Two dialogs are opened in turn: the first is changed and accepted, and the second must
        ' show what the first saved.
        Using dlg As New OutputManualSingle_Dialog()
            dlg.Show()
            Assert.Equal({"3", "5", "7", "1"}, {"Tb_DrarovioInAdv", "Tb_StChain", "Tb_EdChain", "Tb_SetBack"}.Select(Function(n) Ctl(Of TextBox)(dlg, n).Text))
            Assert.Equal("W1", Ctl(Of ComboBox)(dlg, "Cb_WorkignWid").SelectedItem)
            Ctl(Of TextBox)(dlg, "Tb_StChain").Text = "12"
            ' A blank end chainage and a set-back of "2m" check what is saved for text that is no
            ' plain number. Index 2 is W3 and index 1 is VI1, as the second dialog's asserts show.
            Ctl(Of TextBox)(dlg, "Tb_EdChain").Text = ""
            Ctl(Of TextBox)(dlg, "Tb_SetBack").Text = "2m"
            Ctl(Of ComboBox)(dlg, "Cb_WorkignWid").SelectedIndex = 2
            Ctl(Of ComboBox)(dlg, "Cb_VehicleInt").SelectedIndex = 1
            Ctl(Of Button)(dlg, "Button_OK").PerformClick()
            ' Clicking OK must set DialogResult to OK. The Using block then disposes the form
            ' before the second one reads the save.
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
        Using dlg As New OutputManualSingle_Dialog()
            dlg.Show()
            ' An empty end chainage is saved as its fallback 19; the set-back box keeps to digits.
            Assert.Equal({"12", "19", "2"}, {"Tb_StChain", "Tb_EdChain", "Tb_SetBack"}.Select(Function(n) Ctl(Of TextBox)(dlg, n).Text))
            Assert.Equal("W3", Ctl(Of ComboBox)(dlg, "Cb_WorkignWid").SelectedItem)
            Assert.Equal("VI1", Ctl(Of ComboBox)(dlg, "Cb_VehicleInt").SelectedItem)
            dlg.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GetFromCsvDialog_LoadsTheSavedCsvIntoItsGrid()
        ' Of the six lines after the header, only the first two become grid rows. The note line,
        ' the row whose end (290) is below its start (300) and the row after the blank line all
        ' stay out.
        Dim csv = SavedCsv(NewDrawing(),
            "1,Barrier A,100,112.5,3,10,x,N2,W2,x,1.3,2.5",
            "2,Barrier B,200,260,3,12,x,H1,W4,x,1.6,1.5",
            "Note,,,,,,,,,,,",
            "3,Reversed,300,290,3,10,x,N2,W1,x,0.6,1",
            "",
            "4,After the blank line,400,450,3,10,x,N2,W1,x,0.6,1")
        Using dlg As New GetFromCsv_Dialog_New()
            dlg.Show()
            Assert.Equal(csv, dlg.GetPathFromFile)
            Dim grid = Ctl(Of DataGridView)(dlg, "DataGridView1")
            ' Cell 0 is the row's check box and cell 1 its id.
            Assert.Equal({"1", "2"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value.ToString()))
            ' Range(2, 9) gives cells 2 to 10, which hold fields 2 to 6, 8, 9, 11 and 12 of the
            ' row; the two "x" fields never reach the grid.
            Assert.Equal({"Barrier A", "100", "112.5", "3", "10", "N2", "W2", "1.3", "2.5"},
                         Enumerable.Range(2, 9).Select(Function(i) grid.Rows(0).Cells(i).Value.ToString()))
            Assert.Equal("Count: 2", Ctl(Of Label)(dlg, "Lbl_Count").Text)
            ' Loading another CSV leaves the dialog open to check its rows.
            Assert.Equal(DialogResult.None, Ctl(Of Button)(dlg, "Btn_GetCsv").DialogResult)
            Dim check = Ctl(Of Button)(dlg, "Btn_Check")
            ' Btn_Check toggles: one click ticks every row, and the next click clears them all.
            check.PerformClick()
            Assert.All(grid.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.True(CBool(r.Cells(0).Value)))
            check.PerformClick()
            Assert.All(grid.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.False(CBool(r.Cells(0).Value)))
            ' Accepting writes the CSV path back to the dialog's save, which the assert below
            ' reads as plain XML.
            dlg.AcceptButton.PerformClick()
        End Using
        Assert.Equal(csv, Module_GetXmlValue.GetXmlValue(IO.Path.Combine(Module_Locations.Fold_DialogSaves_Loc, "GetFromCsv_Dialog_New.xml"), "TextBoxValue_RichTextProperties"))
    End Sub

    <Fact>
    Public Sub GetFromCsvDialog_AGoneCsvLoadsNoRowsAndIsKeptOnOk()
        Dim csv = SavedCsv(NewDrawing(), "1,Barrier A,100,112.5,3,10,x,N2,W2,x,1.3,2.5")
        ' The saved path now names no file.
        IO.File.Delete(csv)
        Using dlg As New GetFromCsv_Dialog_New()
            dlg.Show()
            Assert.Equal(csv, Ctl(Of RichTextBox)(dlg, "Tb_CsvLocation").Text)
            ' The path box keeps the saved text, while GetPathFromFile is empty and the grid has
            ' no rows.
            Assert.Equal("", dlg.GetPathFromFile)
            Assert.Equal(0, Ctl(Of DataGridView)(dlg, "DataGridView1").Rows.Count)
            ' OK with no rows still saves the path of the missing file unchanged.
            dlg.AcceptButton.PerformClick()
        End Using
        Assert.Equal(csv, Module_GetXmlValue.GetXmlValue(IO.Path.Combine(Module_Locations.Fold_DialogSaves_Loc, "GetFromCsv_Dialog_New.xml"), "TextBoxValue_RichTextProperties"))
    End Sub

    ' Rows whose start and end chainage texts (OutPut tags sharing an id) are already drawn leave the grid.
    <Fact>
    Public Sub GetFromCsvDialog_RemoveExistingDropsTheRowsAlreadyDrawn()
        SavedCsv(NewDrawing(), "1,Barrier A,100,112.5,3,10,x,N2,W2,x,1.3,2.5", "2,Barrier B,200,260,3,12,x,H1,W4,x,1.6,1.5")
        ' Barrier A (100 to 112.5) has both chainage texts, written with two decimals and sharing
        ' the id a1b2c3d4. Barrier B has only its start text, so it stays in the grid.
        OutputAndDimsTests.Tagged(New DBText With {.TextString = "100.00"}, "OutPut", "Text - Chainage Start", "a1b2c3d4")
        OutputAndDimsTests.Tagged(New DBText With {.TextString = "112.50"}, "OutPut", "Text - Chainage End", "a1b2c3d4")
        OutputAndDimsTests.Tagged(New DBText With {.TextString = "200.00"}, "OutPut", "Text - Chainage Start", "ffff0000")
        Using dlg As New GetFromCsv_Dialog_New()
            dlg.Show()
            ' Any message box the click shows is closed by ClosingMessageBoxes, so the click
            ' returns and the grid can be checked.
            ClosingMessageBoxes(Sub() Ctl(Of Button)(dlg, "Btn_RemoveExisting").PerformClick())
            Assert.Equal("2", Ctl(Of DataGridView)(dlg, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Single().Cells(1).Value.ToString())
            Assert.Equal("Count: 1", Ctl(Of Label)(dlg, "Lbl_Count").Text)
            dlg.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WorkingWidthDialog_ColourBoxesKeepDigitsAndPaintTheirPanels()
        NewDrawing()
        OutputAndDimsTests.Saves("WorkingWidth_Defaults_4_Dialog.xml")
        Using dlg As New WorkingWidth_Defaults_4_Dialog()
            dlg.Show()
            ' The saved default colour 2 is painted when the dialog opens.
            Assert.Equal(System.Drawing.Color.Yellow.ToArgb(), Ctl(Of Panel)(dlg, "Pnl_Col_WrkWid").BackColor.ToArgb())
            Dim box = Ctl(Of TextBox)(dlg, "Tb_Col_Output")
            ' Typing "5x" leaves "5" in the box and repaints its panel in index 5, blue, at once.
            box.Text = "5x"
            Assert.Equal("5", box.Text)
            Assert.Equal(System.Drawing.Color.Blue.ToArgb(), Ctl(Of Panel)(dlg, "Pnl_Col_Output").BackColor.ToArgb())
            dlg.Close()
        End Using
    End Sub

    ' OS_Path saves in Fold_DialogSaves_Loc the file that GetXmlValue reads from Fold_Main_Loc\DialogSaves.
    <Fact>
    Public Sub OsPathDialog_SavesThePathThatGetXmlValueShows()
        NewDrawing()
        OutputAndDimsTests.Saves("OS_Path.xml")
        ' The save folder must be the direct child of the main folder, or the backslash path read
        ' below names a different file.
        Assert.Equal(Module_Locations.Fold_Main_Loc, IO.Path.GetDirectoryName(Module_Locations.Fold_DialogSaves_Loc))
        Using dlg As New OS_Path()
            dlg.Show()
            Dim box = Ctl(Of TextBox)(dlg, "Tb_OsPath")
            Assert.Equal("Default Text", box.Text)
            box.Text = "/maps/tiles/"
            dlg.AcceptButton.PerformClick()
        End Using
        Assert.Equal("/maps/tiles/", Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_Main_Loc & "\DialogSaves\OS_Path.xml", "TextBoxValue1"))
        ' The command's message box takes the next line, so it is not run as a command.
        Dim printed = Run("GetXmlValue", "x")
        ' Neither an unknown-command message nor an exception text may reach the printed output.
        Assert.DoesNotContain("Unknown command", printed)
        Assert.DoesNotContain("Exception", printed)
    End Sub

    <Fact>
    Public Sub GetXmlValue_GivesEmptyForAMissingFileOrElement()
        Dim file = IO.Path.Combine(NewDrawing(), "values.xml")
        ' A file that doesn't exist gives an empty string, not an exception.
        Assert.Equal("", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue1"))
        IO.File.WriteAllText(file, "<Data><Group><TextBoxValue1>deep</TextBoxValue1></Group></Data>")
        ' The element is found at any depth, here two levels below the root; a name that is not in
        ' the file gives an empty string.
        Assert.Equal("deep", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue1"))
        Assert.Equal("", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue2"))
    End Sub

    ' The contract the dialogs rely on: one element per property (read back by GetXmlValue), and the two exceptions they catch.
    <Fact>
    Public Sub SaveLoadManager_RoundTripsAndFailsAsTheDialogsExpect()
        Dim folder = NewDrawing()
        ' The file's folder doesn't exist yet, so SaveData has to create it; the load below proves
        ' the file was written.
        Dim file = IO.Path.Combine(folder, "new folder", "PolyDimDefaults.xml")
        Dim manager As New SaveLoadManager(Of PolyDimDefaults.Dialog4ItemsData)
        manager.SaveData(New PolyDimDefaults.Dialog4ItemsData With {.TextBoxValue_TextHeight = 2.5, .TextBoxValue_GetDecimals = "2"}, file)
        ' The Double 2.5 is written as the text 2.5 in its own element.
        Assert.Equal("2.5", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_TextHeight"))
        Dim loaded = manager.LoadData(file)
        Assert.Equal(2.5, loaded.TextBoxValue_TextHeight)
        Assert.Equal("2", loaded.TextBoxValue_GetDecimals)
        Assert.Throws(Of IO.FileNotFoundException)(Function() manager.LoadData(IO.Path.Combine(folder, "none.xml")))
        IO.File.WriteAllText(file, "not xml")
        Assert.Throws(Of InvalidOperationException)(Function() manager.LoadData(file))
    End Sub

    <Fact>
    Public Sub SafeParse_FallsBackOnTextThatIsNoNumber()
        Assert.Equal(12.0, Module_SafeParse.SafeParse("12", 1))
        ' Only text that is wholly a number parses: a unit suffix such as "12m", or Nothing, falls
        ' back to the second argument.
        Assert.Equal(1.0, Module_SafeParse.SafeParse("12m", 1))
        Assert.Equal(1.0, Module_SafeParse.SafeParse(Nothing, 1))
        ' SafeParse_St falls back only on an empty string or Nothing; a single space is kept as it
        ' is.
        Assert.Equal("Main", Module_SafeParse.SafeParse_St("", "Main"))
        Assert.Equal("Main", Module_SafeParse.SafeParse_St(Nothing, "Main"))
        Assert.Equal(" ", Module_SafeParse.SafeParse_St(" ", "Main"))
    End Sub

    <Fact>
    Public Sub PlrPt_StepsFromThePointAtTheAngleInDegrees()
        ' The test steps 3 units at 90 degrees from (1, 2, 5): X = 1 + 3·cos 90° = 1 and Y = 2 +
        ' 3·sin 90° = 5. The result's Z is 0, not the start's 5. IsEqualTo allows 1e-10, well
        ' above the rounding of cos 90° times 3 (about 2e-16).
        Dim p As Point3d = Module_Math_PolarPoint.PlrPt(New Point3d(1, 2, 5), 90, 3)
        Assert.True(p.IsEqualTo(New Point3d(1, 5, 0)), p.ToString())
        ' Converting 180 degrees to radians and back must give 180 to 9 decimal places.
        Assert.Equal(180.0, CDbl(Module_Math_PolarPoint.ToDeg(Module_Math_PolarPoint.ToRad(180))), 9)
    End Sub

End Class
