' The output, dimension, settings and utility commands run through the host.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class OutputAndDimsTests

    ' A dialog's settings file, removed so the test starts without it.
    Friend Shared Function Saves(name As String) As String
        ' File.Delete raises no error for a missing file in an existing folder, so the helper
        ' works whether or not an earlier run left the file behind.
        Dim file = IO.Path.Combine(Module_Locations.Fold_DialogSaves_Loc, name)
        IO.File.Delete(file)
        Return file
    End Function

    ' Appends the entity and tags it as the program does, [role, id] under key; returns its handle.
    Friend Shared Function Tagged(ent As Entity, key As String, role As String, id As String) As String
        ' Add with Nothing appends the entity untagged and returns its handle, which a later Run
        ' can give as the answer to a selection prompt.
        Dim handle = Add(ent, Nothing)
        Using tr = Db.TransactionManager.StartTransaction()
            Module_AddxRecords.AddX_2No_RecordToObject(tr.GetObject(ent.ObjectId, OpenMode.ForWrite), key, role, id, tr)
            tr.Commit()
        End Using
        Return handle
    End Function

    <Fact>
    Public Sub OutputManualSingleDelete_ErasesEveryPieceWithThePickedId()
        NewDrawing()
        ' The picked barrier and the chainage text share the id a1b2c3d4; the third piece has
        ' another id and must survive.
        Dim picked = Tagged(Pline(0, 0, 10, 0), "OutPut", "Barrier", "a1b2c3d4")
        Tagged(New DBText With {.TextString = "12.00"}, "OutPut", "Text - Chainage Start", "a1b2c3d4")
        Tagged(Pline(0, 5, 10, 5), "OutPut", "Barrier", "ffff0000")
        Dim printed = Run("OutputManualSingleDelete", picked)
        Assert.Contains("Found unique ID: a1b2c3d4", printed)
        ' Two objects are deleted, the barrier and its text; the one OutPut-tagged object left is
        ' the piece with id ffff0000.
        Assert.Contains("Deleted 2 object(s)", printed)
        Assert.Equal("ffff0000", Tag(Entities(Of Entity)("OutPut").Single(), "OutPut")(1))
    End Sub

    <Fact>
    Public Sub PolyDimDelete_ErasesEveryPieceWithThePickedId()
        NewDrawing()
        Tagged(Pline(0, 0, 10, 0), "PolyDim", "MainOffsetLine", "a1b2c3d4")
        ' The text is picked rather than the line, so any piece of the group leads to the whole
        ' group.
        Dim picked = Tagged(New DBText With {.TextString = "10.0m"}, "PolyDim", "Text", "a1b2c3d4")
        Tagged(Pline(0, 5, 10, 5), "PolyDim", "MainOffsetLine", "ffff0000")
        Assert.Contains("Deleted 2 object(s) with unique ID: a1b2c3d4", Run("PolyDimDelete", picked))
        Assert.Equal("ffff0000", Tag(Entities(Of Entity)("PolyDim").Single(), "PolyDim")(1))
    End Sub

    <Fact>
    Public Sub DeleteCommands_EraseNothingForAPickWithoutTheirIdOrACancel()
        NewDrawing()
        Dim plain = Add(Pline(0, 0, 10, 0), Nothing)
        Dim output = Tagged(Pline(0, 5, 10, 5), "OutPut", "Barrier", "a1b2c3d4")
        Dim dims = Tagged(Pline(0, 9, 10, 9), "PolyDim", "MainOffsetLine", "a1b2c3d4")
        ' This object has an OutPut role but no id, which is what produces the "Could not find
        ' unique ID" message.
        Dim noId = Add(Pline(0, 12, 10, 12), "OutPut", "Barrier")
        ' Both an untagged polyline and one tagged only under PolyDim get the same refusal from
        ' the OutPut delete command.
        Assert.Contains("Selected object does not contain PolyDim XRecord.", Run("OutputManualSingleDelete", plain))
        Assert.Contains("Selected object does not contain PolyDim XRecord.", Run("OutputManualSingleDelete", dims))
        Assert.Contains("Could not find unique ID", Run("OutputManualSingleDelete", noId))
        Assert.Contains("Selected object does not contain a PolyDim XRecord.", Run("PolyDimDelete", output))
        ' A "*Cancel*" answer cancels the selection prompt.
        Assert.Contains("Selection cancelled.", Run("PolyDimDelete", "*Cancel*"))
        ' None of the four refused picks removed anything.
        Assert.Equal(4, Entities(Of Entity)().Count)
    End Sub

    <Fact>
    Public Sub ArrowHead_InsertsTheBlockMadeOnceAtEachPickedPoint()
        NewDrawing()
        ' The command runs twice; the block definition is made on the first run and reused on the
        ' second.
        Run("ArrowHead", "3,4", "ArrowHead", "5,6")
        Dim refs = Entities(Of BlockReference)()
        Assert.Equal({New Point3d(3, 4, 0), New Point3d(5, 6, 0)}, refs.Select(Function(r) r.Position))
        Assert.All(refs, Sub(r) Assert.Equal("DIM Arrow", r.Layer))
        Using tr = Db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(Db.BlockTableId, OpenMode.ForRead)
            Assert.All(refs, Sub(r) Assert.Equal(bt("ArrowHead"), r.BlockTableRecord))
            Dim parts = CType(tr.GetObject(bt("ArrowHead"), OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().Select(Function(id) tr.GetObject(id, OpenMode.ForRead).GetType())
            ' The block holds a Polyline2d and then a Hatch, in that order.
            Assert.Equal({GetType(Polyline2d), GetType(Hatch)}, parts)
        End Using
    End Sub

    <Fact>
    Public Sub ArrowHead_CancelledInsertsNothing()
        NewDrawing()
        ' Cancelling the jig leaves no block reference behind.
        Assert.Contains("Jig canceled or failed.", Run("ArrowHead", "*Cancel*"))
        Assert.Empty(Entities(Of BlockReference)())
    End Sub

    <Fact>
    Public Sub WorkingWidth_Defaults_4_LoadsTheSavedValuesSavesThemOnOkAndSetsPdsize()
        NewDrawing()
        Dim file = Saves("WorkingWidth_Defaults_4_Dialog.xml")
        Dim data As New WorkingWidth_Defaults_4_Dialog.Dialog4ItemsData With {.TextBoxValue_Tb_PointSize = 5, .TextBoxValue_Tb_Col_Output = 4,
            .TextBoxValue_Tb_Layer_Main = "Main_", .TextBoxValue_Tb_Layer_Output = "Out2"}
        Dim manager As New SaveLoadManager(Of WorkingWidth_Defaults_4_Dialog.Dialog4ItemsData)
        manager.SaveData(data, file)
        ' The "" answer presses OK, so the loaded values are saved back and the point size is
        ' applied.
        Run("WorkingWidth_Defaults_4", "")
        ' Saved point size 5 becomes PDSIZE 5.0.
        Assert.Equal(5.0, Db.Pdsize)
        ' The keys DrarovioOutput_Manual reads.
        Assert.Equal("Out2", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_Tb_Layer_Output"))
        Assert.Equal("4", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_Tb_Col_Output"))
        Assert.Equal("5", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_Tb_PointSize"))
    End Sub

    <Fact>
    Public Sub WorkingWidth_Defaults_4_WithoutAFileSavesDefaults_CancelKeepsPdsize()
        NewDrawing()
        Dim file = Saves("WorkingWidth_Defaults_4_Dialog.xml")
        ' PDSIZE is set to a distinct value so it can be seen whether Cancel touched it.
        Db.Pdsize = 0.7
        Run("WorkingWidth_Defaults_4", "*Cancel*")
        Assert.Equal(0.7, Db.Pdsize)
        ' Even a cancelled run writes the defaults when no file exists; the working-width colour
        ' default is "2".
        Assert.Equal("2", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_Tb_Col_WrkWid"))
        Run("WorkingWidth_Defaults_4", "")
        ' Pressing OK applies the default point size, giving PDSIZE 2.0.
        Assert.Equal(2.0, Db.Pdsize)
    End Sub

    <Fact>
    Public Sub PolyDim_Defaults_LoadsTheSavedValuesAndSavesThemOnOk()
        NewDrawing()
        Dim file = Saves("PolyDimDefaults.xml")
        Dim manager As New SaveLoadManager(Of PolyDimDefaults.Dialog4ItemsData)
        manager.SaveData(New PolyDimDefaults.Dialog4ItemsData With {.TextBoxValue_TextHeight = 4, .TextBoxValue_TextOffset = 3,
            .TextBoxValue_BlockScale = 5, .TextBoxValue_SidesOffset = 0.25, .TextBoxValue_GetDecimals = "3"}, file)
        ' The "" answer presses OK, and every saved value comes back unchanged.
        Run("PolyDim_Defaults", "")
        ' As PolyDimFull_Drag reads them.
        Assert.Equal({"4", "3", "5", "0.25", "3"}, {"TextHeight", "TextOffset", "BlockScale", "SidesOffset", "GetDecimals"}.
                     Select(Function(n) Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_" & n)))
    End Sub

    <Fact>
    Public Sub PolyDim_Defaults_WritesDefaultsWithoutAFile_AndTheFormsValuesOverABadOne()
        NewDrawing()
        Dim file = Saves("PolyDimDefaults.xml")
        ' Cancel with no file writes the defaults, where SidesOffset is 0.5.
        Run("PolyDim_Defaults", "*Cancel*")
        Assert.Equal("0.5", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_SidesOffset"))
        IO.File.WriteAllText(file, "not xml")
        ' The first line closes the load error's message box, the second presses OK.
        Run("PolyDim_Defaults", "", "")
        ' After a failed load the form keeps its own starting values, which give SidesOffset 2
        ' rather than the 0.5 default.
        Assert.Equal("2", Module_GetXmlValue.GetXmlValue(file, "TextBoxValue_SidesOffset"))
    End Sub

    <Fact>
    Public Sub PolyDimFull_Drag_IsRefused()
        NewDrawing()
        Add(Pline(0, 0, 10, 0), Nothing)
        Dim osmode = Application.GetSystemVariable("OSMODE")
        AssertRefused("PolyDimFull_Drag")
        ' OSMODE is unchanged and no Dims layer exists, so the refusal comes before the command
        ' changes any setting.
        Assert.Equal(osmode, Application.GetSystemVariable("OSMODE"))
        Assert.Null(Layer("Dims"))
    End Sub

    ' The jig the command rests on measures the drag from the picked polyline: its side and the offset lines' ends.
    <Fact>
    Public Sub PolyDimJig_TakesTheSideAndDistanceOfThePoint()
        NewDrawing()
        Dim handle = Add(Pline(0, 0, 10, 0), Nothing)
        ' SideOffset is added to the drag distance: a point 3 from the line puts the offset lines
        ' at 3 + 1 = 4.
        Module_PolyDimFull_Drag.SideOffset = 1
        Dim out = Console.Out
        ' Output is discarded so the prompts of this direct call do not clutter the test output.
        Console.SetOut(IO.TextWriter.Null)
        Try
            For Each side In {1, -1}
                ' The queue answers GetEntity with the handle and then the jig with the point (4,
                ' ±3), one on each side of the polyline.
                HostConsole.Queue(handle & vbLf & "4," & 3 * side & vbLf)
                ' The selection is stored in the module's field before the jig is built, and the
                ' jig takes its polyline from there.
                Module_PolyDimFull_Drag.Newper = Application.DocumentManager.MdiActiveDocument.Editor.GetEntity("Select a polyline: ")
                Dim jig As New Module_PolyDimFull_Drag.Jig_PolyDimFull_Drag()
                Assert.Equal(Autodesk.AutoCAD.EditorInput.PromptStatus.OK, jig.StartJig().Status)
                Assert.Equal(3.0, jig.JiggedLineLength, 9)
                ' The offset factor's sign is opposite to the side of the point: +3 gives -1 and
                ' -3 gives +1.
                Assert.Equal(-side, jig.offsetFactor_In)
                ' The offset lines span x=0 to 10 at y=±4, the dragged 3 plus SideOffset 1.
                Assert.Equal(New Point3d(0, 4 * side, 0), jig.Poly_Out_St)
                Assert.Equal(New Point3d(10, 4 * side, 0), jig.Poly_Out_End)
            Next
        Finally
            Console.SetOut(out)
        End Try
    End Sub

    <Fact>
    Public Sub DrarovioOutput_BothAreRefusedBeforeTheirDialogs()
        NewDrawing()
        Add(Pline(0, 0, 100, 0), Nothing)
        Dim manual = Saves("OutputManualSingle_Dialog.xml"), csv = Saves("GetFromCsv_Dialog_New.xml")
        AssertRefused("DrarovioOutput_Manual")
        AssertRefused("DrarovioOutput_FromCsv")
        ' Neither settings file exists afterwards, so both commands are refused before their
        ' dialogs could save anything.
        Assert.False(IO.File.Exists(manual) OrElse IO.File.Exists(csv))
    End Sub

    <Fact>
    Public Sub OsPath_IsRefusedBeforeItsDialog()
        NewDrawing()
        Dim file = Saves("OS_Path.xml")
        AssertRefused("OsPath")
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub MasterMap_IsRefused()
        NewDrawing()
        Add(Pline(0, 0, 10, 0), Nothing)
        Dim osmode = Application.GetSystemVariable("OSMODE")
        AssertRefused("MasterMap")
        Assert.Equal(osmode, Application.GetSystemVariable("OSMODE"))
    End Sub

    <Fact>
    Public Sub SaveTest_RunsAndChangesNothing()
        NewDrawing()
        Add(Pline(0, 0, 10, 0), Nothing)
        Dim before = Run("LIST")
        ' The transcript holds only the command echoes, so the command printed nothing.
        Assert.Equal(vbLf & "Command: SaveTest" & vbLf & "Command: " & vbLf, Run("SaveTest"))
        ' LIST prints the same both times, so the drawing was not changed.
        Assert.Equal(before, Run("LIST"))
    End Sub

    <Fact>
    Public Sub SplashScreenTest_ShowsTheSplashUntilItClosesItself()
        NewDrawing()
        Run("SplashScreenTest")
        Dim splash = Windows.Forms.Application.OpenForms.OfType(Of SplashScreen)().Single()
        Assert.True(splash.Visible)
        Dim clock = Diagnostics.Stopwatch.StartNew()
        ' DoEvents pumps window messages so the splash's own closing can run; the loop gives up
        ' after 5 seconds.
        Do While Not splash.IsDisposed AndAlso clock.ElapsedMilliseconds < 5000
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' The splash must close itself between 2.5 and 4.5 seconds after the command.
        Assert.InRange(clock.ElapsedMilliseconds, 2500, 4500)
        Assert.Empty(Windows.Forms.Application.OpenForms.OfType(Of SplashScreen)())
    End Sub

    <Fact>
    Public Sub OpenCurrentFolder_StartsExplorerOnTheDrawingsFolder()
        NewDrawing()
        ' Nothing but the command echoes is printed.
        Assert.Equal(vbLf & "Command: OpenCurrentFolder" & vbLf & "Command: " & vbLf, Run("OpenCurrentFolder"))
    End Sub

    <Fact>
    Public Sub OpenCurrentFolderLocation_OpensTheDrawingPickedInTheDrawingsFolder()
        ' NewDrawing returns the folder of the new drawing, which is where the open dialog starts.
        Dim folder = NewDrawing()
        Dim first = Application.DocumentManager.MdiActiveDocument
        Run("OpenCurrentFolderLocation", "*Cancel*")
        ' Cancelling the dialog leaves the same document active.
        Assert.Same(first, Application.DocumentManager.MdiActiveDocument)
        ' An empty file named Other.dwg is enough for the dialog to pick it by name.
        IO.File.WriteAllText(IO.Path.Combine(folder, "Other.dwg"), "")
        ' The bare name is found in the folder the dialog starts in.
        Run("OpenCurrentFolderLocation", "Other.dwg", "")
        Assert.Equal(IO.Path.Combine(folder, "Other.dwg"), Application.DocumentManager.MdiActiveDocument.Name)
        ' Db follows the active document, so after the open it is a different database.
        Assert.NotSame(first.Database, Db)
    End Sub

End Class
