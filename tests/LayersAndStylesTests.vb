' Layers, text styles, linetypes and purging: LayerOn, LayersAllOn, Test_SetCurentTo0, AddLay, AddTextStyle_*, AddLinetype_Dashed, PurgeAll.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class LayersAndStylesTests

    ' Opens the named record of a symbol table for write, changes it and commits.
    Private Sub Edit(tableId As ObjectId, name As String, change As Action(Of Object))
        ' The record is passed as Object, so the callers' lambdas set properties such as IsOff
        ' late-bound; table(name) throws for a missing name, so only existing records can be
        ' edited.
        Using tr = Db.TransactionManager.StartTransaction()
            Dim table As SymbolTable = tr.GetObject(tableId, OpenMode.ForRead)
            change(tr.GetObject(table(name), OpenMode.ForWrite))
            tr.Commit()
        End Using
    End Sub

    ' The named record of a symbol table, or Nothing.
    Private Function Rec(tableId As ObjectId, name As String) As Object
        Using tr = Db.TransactionManager.StartTransaction()
            Dim table As SymbolTable = tr.GetObject(tableId, OpenMode.ForRead)
            ' Has is checked first because the table's indexer throws for a name that is not
            ' there.
            Return If(table.Has(name), tr.GetObject(table(name), OpenMode.ForRead), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Names come back in table order, and the tests compare exact sequences, so "0" or "Standard"
    ''' leads and new records follow in the order they were made.
    ''' </summary>
    Private Function Names(tableId As ObjectId) As List(Of String)
        Using tr = Db.TransactionManager.StartTransaction()
            Return CType(tr.GetObject(tableId, OpenMode.ForRead), SymbolTable).Cast(Of ObjectId)().
                Select(Function(id) CType(tr.GetObject(id, OpenMode.ForRead), SymbolTableRecord).Name).ToList()
        End Using
    End Function

    <Fact>
    Public Sub LayerOn_TurnsPickSquareOn()
        NewDrawing()
        ' With no layer present, the command only reports it and creates nothing.
        Assert.Contains("Layer 'PickSquare' does not exist.", Run("LayerOn"))
        Assert.Null(Layer("PickSquare"))
        AddLay("PickSquare", 1)
        ' The layer is switched off so that the second run has something to turn on.
        Edit(Db.LayerTableId, "PickSquare", Sub(l) l.IsOff = True)
        Assert.Contains("Layer 'PickSquare' has been turned on.", Run("LayerOn"))
        Assert.False(Layer("PickSquare").IsOff)
    End Sub

    <Fact>
    Public Sub LayersAllOn_TurnsTheJobLayersOn()
        NewDrawing()
        ' "Other" is not one of the command's layers, so it stays off; a missing job layer such as
        ' OffsetLines is reported and not created.
        For Each name In {"Earthworks - Back points", "Hazards - Signs", "Other"}
            AddLay(name, 2)
            Edit(Db.LayerTableId, name, Sub(l) l.IsOff = True)
        Next
        Dim printed = Run("LayersAllOn")
        Assert.False(Layer("Earthworks - Back points").IsOff)
        Assert.False(Layer("Hazards - Signs").IsOff)
        Assert.True(Layer("Other").IsOff)
        Assert.Contains("Layer 'OffsetLines' does not exist.", printed)
        Assert.Null(Layer("OffsetLines"))
    End Sub

    <Fact>
    Public Sub Test_SetCurentTo0_RestoresLayer0AndMakesItCurrent()
        NewDrawing()
        AddLay("Work", 3)
        ' AddLay has just made Work current, so layer 0 starts off, frozen and not current.
        Edit(Db.LayerTableId, "0", Sub(l)
                                       l.IsOff = True
                                       l.IsFrozen = True
                                   End Sub)
        Dim printed = Run("Test_SetCurentTo0")
        Assert.Contains("Layer 0 was frozen or off. It has been restored.", printed)
        Assert.Contains("Layer 0 is now the current layer.", printed)
        Assert.False(Layer("0").IsOff Or Layer("0").IsFrozen)
        Assert.Equal(Layer("0").ObjectId, Db.Clayer)
        ' On a second run layer 0 is already healthy, so no restore message is printed.
        Assert.DoesNotContain("restored", Run("Test_SetCurentTo0"))
    End Sub

    ' The AddLay that Command_AddLay (empty, see ToolsTests) names: it cleans the name, creates the layer in its colour, makes it current.
    <Fact>
    Public Sub AddLay_CreatesTheCleanedLayerAndMakesItCurrent()
        NewDrawing()
        ' The name is trimmed, and '/' and '*' become '_', so "  Road/Edge*1 " turns into
        ' "Road_Edge_1"; only "0" existed before.
        AddLay("  Road/Edge*1 ", 5)
        Assert.Equal({"0", "Road_Edge_1"}, Names(Db.LayerTableId))
        Assert.Equal(5, Layer("Road_Edge_1").Color.ColorIndex)
        Assert.Equal(Layer("Road_Edge_1").ObjectId, Db.Clayer)
    End Sub

    <Fact>
    Public Sub AddLay_RecoloursAndThawsAnExistingLayer_NamesABlankOne()
        NewDrawing()
        AddLay("Kerbs", 1)
        ' Layer 0 is made current, so the later Clayer check shows that AddLay switched back to
        ' Kerbs.
        Run("Test_SetCurentTo0")
        Edit(Db.LayerTableId, "Kerbs", Sub(l) l.IsFrozen = True)
        ' "KERBS" matches the existing "Kerbs" whatever the case, so no layer is added; the
        ' existing layer is recoloured to 3, thawed, made current and keeps its spelling.
        AddLay("KERBS", 3)
        Assert.Equal({"0", "Kerbs"}, Names(Db.LayerTableId))
        Assert.Equal(3, Layer("Kerbs").Color.ColorIndex)
        Assert.False(Layer("Kerbs").IsFrozen)
        Assert.Equal(Layer("Kerbs").ObjectId, Db.Clayer)
        ' A name that is blank after trimming gets a generated name: "Layer_" followed by eight
        ' lowercase hex digits.
        AddLay("   ", 2)
        Dim blank = Names(Db.LayerTableId).Last()
        Assert.Matches("^Layer_[0-9a-f]{8}$", blank)
        Assert.Equal(Layer(blank).ObjectId, Db.Clayer)
    End Sub

    ' The style is made once; a style already there keeps its own font.
    <Fact>
    Public Sub AddTextStyle_Simplex_AddsTheStyleOnce()
        NewDrawing()
        Run("AddTextStyle_Simplex")
        Dim style = Rec(Db.TextStyleTableId, "Simplex")
        Assert.Equal("Simplex.shx", style.FileName)
        ' A width factor of 1.0 means the text is not stretched.
        Assert.Equal(1.0, style.XScale)
        ' The font is changed by hand; the second run must neither overwrite it nor add a second
        ' Simplex record.
        Edit(Db.TextStyleTableId, "Simplex", Sub(s) s.FileName = "romans.shx")
        Run("AddTextStyle_Simplex")
        Assert.Equal({"Standard", "Simplex"}, Names(Db.TextStyleTableId))
        Assert.Equal("romans.shx", Rec(Db.TextStyleTableId, "Simplex").FileName)
    End Sub

    <Fact>
    Public Sub AddTextStyle_Arial_AddsTheStyle()
        NewDrawing()
        Run("AddTextStyle_Arial")
        Assert.Equal("arial.ttf", Rec(Db.TextStyleTableId, "Arial").FileName)
    End Sub

    <Fact>
    Public Sub AddLinetype_Dashed_LoadsDashedOnce()
        NewDrawing()
        Dim before = Names(Db.LinetypeTableId)
        ' The command runs twice, but DASHED is appended only once after the linetypes already
        ' there.
        Run("AddLinetype_Dashed", "AddLinetype_Dashed")
        Assert.Equal(before.Concat({"DASHED"}), Names(Db.LinetypeTableId))
    End Sub

    ' The dim-style helper makes its text style through AddTextStyle and links it through GetTextStyleId.
    <Fact>
    Public Sub AddDiStyle_CsSign_LinksTheSimplexStyle()
        NewDrawing()
        AddDiStyle_CsSign()
        ' The text style is looked up by the program's own name constant, so the test follows
        ' whatever name the helper uses.
        Dim dims = Rec(Db.DimStyleTableId, "DIMS - CsSign"), simplex = Rec(Db.TextStyleTableId, StyleName_Simplex)
        ' The new dim style becomes current, and its text style points at the Simplex record.
        Assert.Equal(dims.ObjectId, Db.Dimstyle)
        Assert.Equal(simplex.ObjectId, dims.Dimtxsty)
        Assert.Equal("Simplex.shx", simplex.FileName)
    End Sub

    ' -PURGE, queued by PurgeAll, drops the unused layer, text style and linetype and keeps what is used.
    <Fact>
    Public Sub PurgeAll_PurgesWhatIsUnused()
        NewDrawing()
        AddLay("Used", 2)
        AddLay("Spare", 1)
        ' AddLay left Spare current; switching to 0 leaves Spare unused, so it can be purged.
        Run("Test_SetCurentTo0")
        ' A line on Used keeps that layer from being purged.
        Add(New Line(New Point3d(0, 0, 0), New Point3d(5, 0, 0)) With {.Layer = "Used"}, Nothing)
        ' The Arial style and the DASHED linetype are added just before the purge, so nothing uses
        ' them.
        Dim printed = Run("AddTextStyle_Arial", "AddLinetype_Dashed", "PurgeAll")
        Assert.Contains("Command: -PURGE", printed)
        Assert.Equal({"0", "Used"}, Names(Db.LayerTableId))
        Assert.Equal({"Standard"}, Names(Db.TextStyleTableId))
        Assert.DoesNotContain("DASHED", Names(Db.LinetypeTableId))
        ' The purge removes only symbol records; the single line survives.
        Assert.Single(Entities(Of Line)())
    End Sub

End Class
