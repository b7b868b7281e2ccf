' Hazards, fences and signs: width lines and text through the host, the gated steps refused, and the Public helpers they rest on.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
''' <summary>
''' Obstruction and Marker build the input that AddWidthLines reads. The Public helpers near the end
''' are called directly, outside any command.
''' </summary>
Public Class HazardsTests

    ' The main alignment along X and a closed obstruction above it whose top edge slopes: (4,6)-(24,11).
    Private Function Obstruction(category As String) As Polyline
        ' The vertices run (10,5), (20,5), (24,11), (4,6), and Closed adds the edge (4,6)-(10,5).
        ' The obstruction is tagged (category, "Ditch").
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        Dim obs = Pline(10, 5, 20, 5, 24, 11, 4, 6)
        obs.Closed = True
        Add(obs, "Obstruction", category, "Ditch")
        Return obs
    End Function

    ' A vertex point as AddOffsetLines leaves it: Hazards = (PointsObstructions, category, type, n).
    Private Sub Marker(x As Double, y As Double, category As String, n As Integer)
        Dim pt As New DBPoint(New Point3d(x, y, 0))
        ' The point is appended untagged, then the program's writer adds the four values in a
        ' second transaction.
        Add(pt, Nothing)
        Using tr = Db.TransactionManager.StartTransaction()
            AddX_4No_RecordToObject(tr.GetObject(pt.ObjectId, OpenMode.ForWrite), "Hazards", "PointsObstructions", category, "Ditch", n.ToString(), tr)
            tr.Commit()
        End Using
    End Sub

    <Fact>
    Public Sub AddWidthLines_DrawsTheObstructionWidthAtEachMarkedVertexAndLabelsIt()
        NewDrawing()
        Obstruction("500 Drainage Features")
        ' The arrays infer Double from 4.0, so m(2) is narrowed to the Integer n on the call.
        For Each m In {({4.0, 6, 1}), ({10.0, 5, 2}), ({20.0, 5, 3}), ({24.0, 11, 4})}
            Marker(m(0), m(1), "500 Drainage Features", m(2))
        Next
        Dim printed = Run("AddWidthLines")
        Assert.Contains("Numbered 1 obstruction objects by chainage order.", printed)
        ' All four vertices of the one obstruction are marked.
        Assert.Contains("Processed 4 vertices", printed)
        Assert.Contains("Width text added.", printed)
        Dim lines = Entities(Of Polyline)("Hazards").OrderBy(Function(p) p.Length).ToList()
        ' Trace: the top edge rises 5 over 20, so y = 6 + (x-4)/4. The ray up from (10,5) meets it
        ' at y 7.5, a width of 2.5, and from (20,5) at y 10, a width of 5. The vertices (4,6) and
        ' (24,11) lie on that edge and yield no line, so there are two.
        Assert.Equal({2.5, 5.0}, lines.Select(Function(p) Math.Round(p.Length, 6)))
        ' Each width line runs from the far crossing down to the marked vertex.
        Assert.Equal(New Point2d(10, 7.5), lines(0).GetPoint2dAt(0))
        Assert.Equal(New Point2d(10, 5), lines(0).GetPoint2dAt(1))
        ' The line takes the marker's category, type and number 2, under kind WidthLines.
        Assert.Equal({"WidthLines", "500 Drainage Features", "Ditch", "2"}, Tag(lines(0), "Hazards"))
        Assert.Equal("WidthLines", lines(1).Layer)
        ' Colour 40 is set on the entity itself, while its WidthLines layer has colour 10.
        Assert.Equal(40, lines(1).ColorIndex)
        Assert.Equal(10, Layer("WidthLines").Color.ColorIndex)
        Dim far = Entities(Of DBPoint)("Hazards").Where(Function(p) Tag(p, "Hazards")(0) = "WidthPoints").ToList()
        ' A WidthPoints point marks each far end.
        Assert.Equal({New Point3d(10, 7.5, 0), New Point3d(20, 10, 0)}, far.Select(Function(p) p.Position).OrderBy(Function(p) p.X))
        Dim texts = Entities(Of DBText)("Hazards").OrderBy(Function(t) t.TextString).ToList()
        ' Widths print with two decimals.
        Assert.Equal({"2.50", "5.00"}, texts.Select(Function(t) t.TextString))
        Assert.Equal({"WidthText", "500 Drainage Features"}, Tag(texts(0), "Hazards"))
        ' The label sits at the midpoint of the 2.5 line: (10,(7.5+5)/2) = (10,6.25).
        Assert.Equal(New Point3d(10, 6.25, 0), texts(0).AlignmentPoint)
    End Sub

    ' The ray up from (10,5) crosses the comb's teeth at y 20, 15 and 10, in that order along the outline.
    <Fact>
    Public Sub AddWidthLines_EndsTheWidthAtTheFarthestCrossing()
        NewDrawing()
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        Dim comb = Pline(10, 5, 20, 5, 20, 20, 0, 20, 0, 15, 15, 15, 15, 10, 0, 10, 0, 5)
        comb.Closed = True
        Add(comb, "Obstruction", "Trees", "Comb")
        Marker(10, 5, "Trees", 1)
        Run("AddWidthLines")
        ' Trace: the crossings at y 20, 15 and 10 give widths 15, 10 and 5. The single line starts
        ' at (10,20), so the farthest crossing wins whatever its order along the outline.
        Assert.Equal(New Point2d(10, 20), Assert.Single(Entities(Of Polyline)("Hazards")).GetPoint2dAt(0))
    End Sub

    <Fact>
    Public Sub AddWidthLines_StopsWithoutAlignmentMainOrAListedObstruction()
        NewDrawing()
        ' On an empty drawing the command stops at the first check.
        Assert.Contains("No alignment polylines found.", Run("AddWidthLines"))
        Add(Pline(0, 0, 100, 0), "Alignment", "SlopeTop")
        ' An Alignment tag alone is not enough; the role must be AlignmentMain.
        Assert.Contains("No 'AlignmentMain' polyline found.", Run("AddWidthLines"))
        Obstruction("Hedges")
        Marker(10, 5, "Hedges", 1)
        ' With AlignmentMain, a Hedges obstruction and a marker present, the command still stops,
        ' so Hedges is not among the categories it takes.
        Assert.Contains("No obstruction polylines found.", Run("AddWidthLines"))
        ' Stopping early creates no WidthLines layer and leaves layer 0 current.
        Assert.Null(Layer("WidthLines"))
        Assert.Equal(Layer("0").ObjectId, Db.Clayer)
    End Sub

    <Fact>
    Public Sub AddWidthLines_SkipsVerticesWithoutAFullMarker()
        NewDrawing()
        Obstruction("Trees")
        ' This marker lacks the number. The next one is numbered but has kind PointsAlignment.
        Add(New DBPoint(New Point3d(10, 5, 0)), "Hazards", "PointsObstructions", "Trees", "Ditch")
        Add(New DBPoint(New Point3d(20, 5, 0)), "Hazards", "PointsAlignment", "Trees", "Ditch", "2")
        Dim printed = Run("AddWidthLines")
        ' All four vertices are still visited, yet neither marker yields a width line or any text.
        Assert.Contains("Processed 4 vertices", printed)
        Assert.Empty(Entities(Of Polyline)("Hazards"))
        Assert.Empty(Entities(Of DBText)())
    End Sub

    <Fact>
    Public Sub AddWidthText_LabelsEachWidthLineWithItsPathLength()
        NewDrawing()
        ' Trace: the path (0,0)-(3,4)-(3,10) is 5 + 6 = 11 long, hence "11.00". The text sits at
        ' the chord's midpoint (1.5,5), not at the path's halfway point (3,4.5), and turns by
        ' atan2(10,3), the chord's angle.
        Add(Pline(0, 0, 3, 4, 3, 10), "Hazards", "WidthLines", "Trees", "Oak", "1")
        ' These three lines get no text: one has kind OffsetLines, one has a WidthLines tag with
        ' no category, and one has a WidthLines value under the Kerb key.
        Add(Pline(50, 0, 50, 9), "Hazards", "OffsetLines", "Trees", "Oak", "1")
        Add(Pline(60, 0, 60, 9), "Hazards", "WidthLines")
        Add(Pline(70, 0, 70, 9), "Kerb", "WidthLines", "Trees")
        Assert.Contains("Width text added.", Run("AddWidthText"))
        Dim text = Assert.Single(Entities(Of DBText)())
        Assert.Equal("11.00", text.TextString)
        Assert.Equal(New Point3d(1.5, 5, 0), text.AlignmentPoint)
        Assert.Equal(Math.Atan2(10, 3), text.Rotation, 9)
        Assert.Equal("WidthText", text.Layer)
        ' The text's tag keeps only the kind and the category.
        Assert.Equal({"WidthText", "Trees"}, Tag(text, "Hazards"))
        ' A text style named Simplex exists after the command.
        Assert.Equal("Simplex", CType(text.TextStyleId.GetObject(OpenMode.ForRead), TextStyleTableRecord).Name)
    End Sub

    ' A drawing every hazard, fence and sign step would work on.
    Private Sub HazardDrawing()
        Obstruction("300 Fencing")
        Marker(10, 5, "300 Fencing", 1)
        Add(Pline(10, 5, 10, 0), "Hazards", "OffsetLines", "300 Fencing", "Ditch", "1")
        Add(Pline(10, 7.5, 10, 5), "Hazards", "WidthLines", "300 Fencing", "Ditch", "1")
        Const fence = "Wooden fence e.g. post and rail", sign = "1200 Traffic Signs Or Signals"
        ' Fences and signs sit under the Hazard key, with kinds HazardObject, OffsetLines,
        ' PointsAlignment and ChainagePoints, while the obstruction data uses Hazards.
        Add(Pline(40, 5, 60, 5), "Hazard", "HazardObject", "300 Fencing", fence, "No")
        Add(Pline(40, 5, 40, 0), "Hazard", "OffsetLines", "300 Fencing", fence, "1")
        Add(New DBPoint(New Point3d(40, 0, 0)), "Hazard", "PointsAlignment", "300 Fencing", fence, "1")
        Add(New DBPoint(New Point3d(40, 0, 0)), "Hazard", "ChainagePoints", "300 Fencing", fence, "1")
        Add(New DBPoint(New Point3d(70, 4, 0)), "Hazard", "HazardObject", sign, "Give way", "No")
        Add(Pline(70, 4, 70, 0), "Hazard", "OffsetLines", sign, "Give way", "1")
        Add(New DBPoint(New Point3d(70, 0, 0)), "Hazard", "PointsAlignment", sign, "Give way", "1")
    End Sub

    ''' <summary>
    ''' All 21 gated hazard, fence and sign commands are refused on the same full drawing.
    ''' </summary>
    <Theory>
    <InlineData("AddFencing_AddData")>
    <InlineData("AddFencing_OffsetLines")>
    <InlineData("AddFencing_OffsetText")>
    <InlineData("AddOffsetLines")>
    <InlineData("AddOffsetText")>
    <InlineData("AddTrafficSign_OffsetLine")>
    <InlineData("AddTrafficSign_OffsetText")>
    <InlineData("AddTrafficSigns_Data")>
    <InlineData("ChainageObstructions")>
    <InlineData("ChainagePoints")>
    <InlineData("ChainagePoints_Fencing")>
    <InlineData("ChainagePoints_Signs")>
    <InlineData("ChainageText")>
    <InlineData("ChainageText_Fencing")>
    <InlineData("ChainageText_Signs")>
    <InlineData("Chainage_Fencing")>
    <InlineData("Chainage_Signs")>
    <InlineData("DeleteAllData")>
    <InlineData("DeleteHazards")>
    <InlineData("HazardLines")>
    <InlineData("TagHazardsFences")>
    Public Sub GatedHazardStep_IsRefused(command As String)
        NewDrawing()
        HazardDrawing()
        AssertRefused(command)
    End Sub

    <Fact>
    Public Sub HazardsFencesDialog_OffersTheFenceTypesFirstOneChosen()
        NewDrawing()
        Using dlg As New HazardsFences_Dialog()
            dlg.Show()
            Dim types = CType(dlg.Controls.Find("Cb_HazType", True)(0), ComboBox)
            ' The dialog offers eight fence types, with the wooden fence preselected.
            Assert.Equal(8, types.Items.Count)
            Assert.Equal("Wooden fence e.g. post and rail", types.Text)
            Assert.Contains("Dry stone wall", types.Items.Cast(Of String)())
            Assert.Equal(DialogResult.OK, CType(dlg.AcceptButton, Button).DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub AddxRecords_WriteTextValuesInOrderAndReplaceTheRecord()
        NewDrawing()
        Dim p = Pline(0, 0, 1, 1)
        Add(p, Nothing)
        Using tr = Db.TransactionManager.StartTransaction()
            Dim ent As Entity = tr.GetObject(p.ObjectId, OpenMode.ForWrite)
            ' Two keys written on one entity in one transaction stay apart.
            AddX_4No_RecordToObject(ent, "Hazard", "a", "b", "c", "d", tr)
            AddX_2No_RecordToObject(ent, "Other", "x", "y", tr)
            tr.Commit()
        End Using
        Assert.Equal({"a", "b", "c", "d"}, Tag(p, "Hazard"))
        Using tr = Db.TransactionManager.StartTransaction()
            ' Writing Hazard again with two values replaces the four-value record instead of
            ' adding to it, and Other is untouched.
            AddX_2No_RecordToObject(tr.GetObject(p.ObjectId, OpenMode.ForWrite), "Hazard", "e", "f", tr)
            tr.Commit()
        End Using
        Assert.Equal({"e", "f"}, Tag(p, "Hazard"))
        Assert.Equal({"x", "y"}, Tag(p, "Other"))
    End Sub

    <Fact>
    Public Sub SortObstructionsByChainage_PairsEachWithItsNearestAlignment()
        NewDrawing()
        ' a runs along y 0 from x 0, and b runs along y 50 from x 10.
        Dim a = Pline(0, 0, 100, 0), b = Pline(10, 50, 110, 50)
        Dim near50 = Pline(50, 2, 60, 2), onB10 = Pline(20, 48, 30, 48), near15 = Pline(40, 3, 15, 3)
        Dim sorted = SortObstructionsByChainage_f(New List(Of Polyline) From {near50, onB10, near15}, New List(Of Polyline) From {a, b})
        ' Trace: onB10 is 2 from b and 48 from a, so it pairs with b at chainage 20 - 10 = 10.
        ' near15 runs from x 40 back to x 15 yet sorts at 15, not at its first vertex's 40. near50
        ' gives 50, so the ascending order is 10, 15, 50.
        Assert.Equal({onB10, near15, near50}, sorted.Select(Function(t) t.Item1))
        Assert.Equal({10.0, 15, 50}, sorted.Select(Function(t) Math.Round(t.Item2, 6)))
        ' With no alignments there is nothing to pair with, and the result is empty.
        Assert.Empty(SortObstructionsByChainage_f(New List(Of Polyline) From {near50}, New List(Of Polyline)))
    End Sub

    <Fact>
    Public Sub GetTaggedPolylines_KeepsOnlyPolylinesHoldingTheTag()
        NewDrawing()
        Dim tagged = Pline(0, 0, 1, 0)
        Add(tagged, "Alignment", "SlopeTop")
        Add(Pline(0, 1, 1, 1), "Obstruction", "Trees")
        Add(Pline(0, 2, 1, 2), Nothing)
        Add(New DBPoint(New Point3d(0, 3, 0)), "Alignment", "AlignmentMain")
        Using tr = Db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Db), OpenMode.ForRead)
            ' Of the four entities, only the polyline under Alignment is returned; the other key,
            ' the untagged polyline and the tagged DBPoint are left out.
            Dim found = GetTaggedPolylines_f(tr, ms, "Alignment")
            Assert.Equal(tagged.ObjectId, Assert.Single(found).ObjectId)
        End Using
    End Sub

    <Fact>
    Public Sub IntersectsSelf_CountsOnlyCrossingsAwayFromBothEnds()
        NewDrawing()
        ' An open tent (0,5)-(5,10)-(10,5): its base is an edge only when closed.
        Dim tent = Pline(0, 5, 5, 10, 10, 5)
        ' When the tent is open, its only meeting with the ray is at the apex, which is the ray's
        ' start, so it does not count.
        Assert.False(IntersectsSelf_f(tent, New Point3d(5, 10, 0), New Point3d(5, 0, 0)))
        tent.Closed = True
        ' Once closed, the base (10,5)-(0,5) is crossed at (5,5), away from both ends.
        Assert.True(IntersectsSelf_f(tent, New Point3d(5, 10, 0), New Point3d(5, 0, 0)))
        ' A ray ending at (5,5) meets the base only at its own end, so the result is False again.
        Assert.False(IntersectsSelf_f(tent, New Point3d(5, 10, 0), New Point3d(5, 5, 0)))
    End Sub

End Class
