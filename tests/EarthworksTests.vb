' Earthworks: the gated steps refused, the check dialog and the Dialog_Bools rules it rests on, and the ungated checks
' (CheckStartAndEnd, CriticalSlopeDelete, Poly2D_Zval, PaperOrModel) through the host.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
''' <summary>
''' Each test starts with NewDrawing, then either types commands at the host prompt through Run and
''' checks the printed text, or calls the program's Public helpers directly. Tag and Entities read
''' the results back in transactions of their own.
''' </summary>
Public Class EarthworksTests

    ' The three earthworks lines as their readers expect them: Alignment = (role).
    Private Sub Slopes()
        ' Each line carries a single value, its role. SlopeTop alone has a middle vertex, at
        ' (50,5).
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        Add(Pline(0, 5, 50, 5, 100, 5), "Alignment", "SlopeTop")
        Add(Pline(0, 10, 100, 10), "Alignment", "SlopeBack")
    End Sub

    ' Tags the entity as PerpendicularDrawJig does, CriticalSlope = (type, group), with the program's own writer.
    Private Function Slope(ent As Entity, type As String, group As String) As String
        ' The entity is appended with no key, so whatever it carries afterwards comes from the
        ' program's writer alone.
        Add(ent, Nothing)
        Using tr = Db.TransactionManager.StartTransaction()
            ' A new transaction is needed because Add has already committed its own. The entity is
            ' reopened for write through its ObjectId, and the Commit that follows keeps the
            ' record.
            AddX_2No_RecordToObject(tr.GetObject(ent.ObjectId, OpenMode.ForWrite), "CriticalSlope", type, group, tr)
            tr.Commit()
        End Using
        ' The handle string is what a test types at a select-object prompt, as with pick below.
        Return ent.Handle.ToString()
    End Function

    Private Function Lbl(form As Form, name As String) As Label
        ' Find searches nested controls too. With no match, the (0) index throws
        ' IndexOutOfRangeException, so a renamed label fails the test loudly.
        Return CType(form.Controls.Find(name, True)(0), Label)
    End Function

    ''' <summary>
    ''' The theory runs once per command, each time on a fresh drawing holding data of every kind
    ''' the earthworks steps read. An unchanged drawing therefore cannot come from a command that
    ''' simply found nothing to work on.
    ''' </summary>
    <Theory>
    <InlineData("Earthworks")>
    <InlineData("ChainageEarthworks")>
    <InlineData("GetBackPoints")>
    <InlineData("DeleteEarthworksConstruction")>
    <InlineData("EarthworksCheck")>
    Public Sub GatedEarthworksStep_IsRefused(command As String)
        NewDrawing()
        Slopes()
        Add(New DBPoint(New Point3d(50, 0, 0)), "Earthworks", "AlignmentMain", "Point", "1", "0.000")
        Add(New Line(New Point3d(50, 10, 0), New Point3d(50, 0, 0)), "BackPoints", "PolyLines")
        Add(New Line(New Point3d(20, 5, 0), New Point3d(20, 0, 0)), "CriticalSlope", "Line2D2", "")
        ' AssertRefused compares the LIST output and the current layer before and after, so any
        ' added, erased or changed entity, or a switched layer, fails the test.
        AssertRefused(command)
    End Sub

    <Fact>
    Public Sub EarthworksCheckDialog_ShowsTheTaggedLines()
        NewDrawing()
        ' The setup has one AlignmentMain, two SlopeTop lines with the second raised to elevation
        ' 2, no SlopeBack, and one Polyline3d tagged AlignmentMain_3D.
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        Add(Pline(0, 5, 100, 5), "Alignment", "SlopeTop")
        Dim high = Pline(0, 6, 100, 6)
        high.Elevation = 2
        Add(high, "Alignment", "SlopeTop")
        Add(New Polyline3d(Poly3dType.SimplePoly, New Point3dCollection From {New Point3d(0, 0, 10), New Point3d(100, 0, 12)}, False), "Alignment", "AlignmentMain_3D")
        Using dlg As New EarthworksCheck_Dialog()
            dlg.Show()
            Assert.Equal("True", Lbl(dlg, "Lbl_Algn_Chain").Text)
            ' Two SlopeTop lines where one is expected show as False with the surplus count, in
            ' red.
            Assert.Equal("False (+1 Extra!)", Lbl(dlg, "Lbl_Algn_Top").Text)
            Assert.Equal(System.Drawing.Color.Red, Lbl(dlg, "Lbl_Algn_Top").ForeColor)
            ' A role with no line at all reads plain False, without a count.
            Assert.Equal("False", Lbl(dlg, "Lbl_Algn_Back").Text)
            ' The Z row reads Fail while one of the tagged 2D lines has elevation 2.
            Assert.Equal("Fail", Lbl(dlg, "Lbl_Algn_Z").Text)
            ' The Polyline3d counts for the 3D Chain row, shown green. No line is tagged
            ' SlopeTop_3D, so the 3D Top row is False.
            Assert.Equal("True", Lbl(dlg, "Lbl_Algn3D_Chain").Text)
            Assert.Equal(System.Drawing.Color.Green, Lbl(dlg, "Lbl_Algn3D_Chain").ForeColor)
            Assert.Equal("False", Lbl(dlg, "Lbl_Algn3D_Top").Text)
            ' The accept button carries DialogResult.OK, so pressing it in a modal showing closes
            ' the form with OK.
            Assert.Equal(DialogResult.OK, CType(dlg.AcceptButton, Button).DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub DialogBools_CommandIsEmpty_HelpersCountTaggedPolylinesOnce()
        NewDrawing()
        ' Typing Dialog_Bools prints neither the host's unknown-command message nor an exception,
        ' even on an empty drawing.
        Dim printed = Run("Dialog_Bools")
        Assert.DoesNotContain("Unknown command", printed)
        Assert.DoesNotContain("Exception", printed)
        Add(Pline(0, 0, 10, 0), "Alignment", "AlignmentMain", "AlignmentMain")
        Add(Pline(0, 1, 10, 1), "Alignment", "Other", "AlignmentMain")
        Add(New Line(New Point3d(0, 2, 0), New Point3d(10, 2, 0)), "Alignment", "AlignmentMain")
        Add(Pline(0, 3, 10, 3), "Kerb", "AlignmentMain")
        ' Trace: the first polyline matches in both values yet counts once, and the second matches
        ' in its second value. The Line is not a polyline and the last sits under Kerb, giving 2.
        Assert.Equal(2, CountTaggedPoly_Count("Alignment", "AlignmentMain"))
        Dim high = Pline(0, 4, 10, 4)
        high.Elevation = 1
        Add(high, "Alignment", "SlopeBack")
        Add(New Polyline3d(Poly3dType.SimplePoly, New Point3dCollection From {New Point3d(0, 5, 3), New Point3d(10, 5, 4)}, False), "Alignment", "SlopeTop")
        ' Both AlignmentMain polylines lie at elevation 0.
        Assert.False(DoesPolyHaveZValue("Alignment", "AlignmentMain"))
        Assert.True(DoesPolyHaveZValue("Alignment", "SlopeBack"))
        ' SlopeTop is held only by a Polyline3d with Z from 3 to 4, and the expected False shows
        ' that a Polyline3d's Z does not count here.
        Assert.False(DoesPolyHaveZValue("Alignment", "SlopeTop"))
        ' The name search does find that Polyline3d, while SlopeTop_3D is tagged on nothing.
        Assert.True(FindTaggedPolylineByName("Alignment", "SlopeTop"))
        Assert.False(FindTaggedPolylineByName("Alignment", "SlopeTop_3D"))
    End Sub

    <Fact>
    Public Sub CheckStartAndEnd_PassesSquareOrNearEndsAndFailsASkewedOne()
        NewDrawing()
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        ' SlopeTop starts at (-0.03,0.02), just off AlignmentMain's start, and passes as near; it
        ' ends at (90,5), square over (90,0). SlopeBack starts square above (10,0) but ends at
        ' (110,10), beyond AlignmentMain's end at (100,0), so its end fails.
        Add(Pline(-0.03, 0.02, 50, 5, 90, 5), "Alignment", "SlopeTop")
        Add(Pline(10, 10, 110, 10), "Alignment", "SlopeBack")
        Dim before = Run("LIST")
        Dim printed = Run("CheckStartAndEnd")
        Assert.Contains("=== CheckStartAndEnd Results ===", printed)
        ' The two spaces after SlopeTop pad it to SlopeBack's width, and the asserts match the
        ' printed columns exactly.
        Assert.Contains("SlopeTop  START: PASS", printed)
        Assert.Contains("SlopeTop  END:   PASS", printed)
        Assert.Contains("SlopeBack START: PASS", printed)
        Assert.Contains("SlopeBack END:   FAIL", printed)
        ' The check only reports, so the LIST output is unchanged.
        Assert.Equal(before, Run("LIST"))
    End Sub

    ' SlopeTop starts square to the long first segment, at (95,0), beside the short second segment's midpoint.
    <Fact>
    Public Sub CheckStartAndEnd_TakesTheTangentOfTheSegmentUnderTheFoot()
        NewDrawing()
        ' The first segment runs 100 along X. The second, (100,0)-(102,10), is about 10.2 long and
        ' steep.
        Add(Pline(0, 0, 100, 0, 102, 10), "Alignment", "AlignmentMain")
        Add(Pline(95, 5, 20, 5), "Alignment", "SlopeTop")
        Add(Pline(10, 10, 50, 10), "Alignment", "SlopeBack")
        ' Trace: the offset from the foot (95,0) to (95,5) is (0,5). Against the first segment's
        ' direction (1,0) it is square, but against the second's (2,10) it is nearly parallel, so
        ' PASS needs the first segment's tangent.
        Assert.Contains("SlopeTop  START: PASS", Run("CheckStartAndEnd"))
    End Sub

    <Fact>
    Public Sub CheckStartAndEnd_ReportsAMissingLine()
        NewDrawing()
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        Add(Pline(0, 5, 100, 5), "Alignment", "SlopeTop")
        ' SlopeBack appears only as the second value, after Other, and the test expects it to
        ' count as missing.
        Add(Pline(0, 10, 100, 10), "Alignment", "Other", "SlopeBack")
        Dim printed = Run("CheckStartAndEnd")
        Assert.Contains("[CheckStartAndEnd] ERROR: One or more polylines not found.", printed)
        ' No Results header means nothing was checked after the error.
        Assert.DoesNotContain("Results", printed)
    End Sub

    <Fact>
    Public Sub CriticalSlopeDelete_ErasesTheGroupAndItsSlopeTopVertex()
        NewDrawing()
        Add(Pline(0, 0, 20, 0), "Alignment", "AlignmentMain")
        Add(Pline(0, 5, 10, 5, 20, 5), "Alignment", "SlopeTop")
        ' The group the jig leaves when its ray misses slope back: no Line2D1, so the group id stays "".
        Slope(New Line(New Point3d(10, 5, 0), New Point3d(10, 0, 0)), "Line2D2", "")
        ' The 3D point shares the 2D point's X and Y at Z 3. Both join the Line2D2 in the empty
        ' group.
        Slope(New DBPoint(New Point3d(10, 5, 3)), "Points 3D", "")
        ' pick sits on SlopeTop's middle vertex (10,5).
        Dim pick = Slope(New DBPoint(New Point3d(10, 5, 0)), "Points 2D", "")
        Dim other = Slope(New Line(New Point3d(0, 5, 0), New Point3d(0, 10, 0)), "Line2D1", "1A")
        Dim printed = Run("CriticalSlopeDelete", pick)
        ' The empty group id prints as nothing between "group" and the full stop, and all three
        ' objects of that group are erased.
        Assert.Contains("Deleted 3 objects with group .", printed)
        ' The SlopeTop vertex at the picked point goes, leaving (0,5) and (20,5).
        Assert.Contains("Deleted 1 vertices from SlopeTop polylines.", printed)
        Dim top = Entities(Of Polyline)("Alignment").Single(Function(p) Tag(p, "Alignment")(0) = "SlopeTop")
        Assert.Equal({New Point2d(0, 5), New Point2d(20, 5)}, Enumerable.Range(0, top.NumberOfVertices).Select(Function(i) top.GetPoint2dAt(i)))
        ' Only the Line2D1 of group 1A still carries a CriticalSlope record.
        Assert.Equal({other}, Entities(Of Entity)("CriticalSlope").Select(Function(e) e.Handle.ToString()))
    End Sub

    <Fact>
    Public Sub CriticalSlopeDelete_RefusesUntaggedPicksAndKeepsTwoVertices()
        NewDrawing()
        Add(Pline(0, 5, 10, 5), "Alignment", "SlopeTop")
        ' These three picks fail at successive checks: no dictionary, a dictionary without
        ' CriticalSlope, and a CriticalSlope record with one value where the writer stores two.
        ' pick is a full record in group 9.
        Dim plain = Add(New Line(New Point3d(0, 0, 0), New Point3d(1, 1, 0)), Nothing)
        Dim aligned = Add(Pline(0, 0, 10, 0), "Alignment", "AlignmentMain")
        Dim brief = Add(New DBPoint(New Point3d(3, 3, 0)), "CriticalSlope", "Points 2D")
        Dim pick = Slope(New DBPoint(New Point3d(10, 5, 0)), "Points 2D", "9")
        Assert.Contains("No ExtensionDictionary.", Run("CriticalSlopeDelete", plain))
        Assert.Contains("No CriticalSlope XRecord.", Run("CriticalSlopeDelete", aligned))
        Assert.Contains("CriticalSlope XRecord not in expected format.", Run("CriticalSlopeDelete", brief))
        ' Cancelling the prompt erases nothing, as the count of two CriticalSlope points, brief
        ' and pick, shows.
        Run("CriticalSlopeDelete", "*Cancel*")
        Assert.Equal(2, Entities(Of DBPoint)("CriticalSlope").Count)
        Dim printed = Run("CriticalSlopeDelete", pick)
        ' SlopeTop here has only (0,5) and (10,5), so removing the vertex at the pick would leave
        ' one. The vertex stays, while the group's point is still erased.
        Assert.Contains("Cannot remove vertex - polyline would have fewer than 2 vertices.", printed)
        Assert.Contains("Deleted 1 objects with group 9.", printed)
        Assert.Contains("Deleted 0 vertices from SlopeTop polylines.", printed)
        Assert.Equal(2, Entities(Of Polyline)("Alignment").Single(Function(p) Tag(p, "Alignment")(0) = "SlopeTop").NumberOfVertices)
        ' Only brief remains.
        Assert.Equal(1, Entities(Of DBPoint)("CriticalSlope").Count)
    End Sub

    <Fact>
    Public Sub Poly2DZval_TellsAFlatPolylineFromAnElevatedOne()
        NewDrawing()
        ' flat has elevation 0, while high has 3.
        Dim flat = Add(Pline(0, 0, 10, 0), Nothing)
        Dim high = Pline(0, 5, 10, 5)
        high.Elevation = 3
        Dim highHandle = Add(high, Nothing)
        Dim line = Add(New Line(New Point3d(0, 0, 0), New Point3d(0, 9, 0)), Nothing)
        Dim printed = Run("Poly2D_Zval", flat)
        Assert.Contains("Polyline is flat!", printed)
        Assert.DoesNotContain("elevation", printed)
        ' The Line is rejected with a message, and the command then takes the next handle.
        printed = Run("Poly2D_Zval", line, highHandle)
        Assert.Contains("Must be a polyline.", printed)
        Assert.Contains("Polyline has elevation (3D).", printed)
        Assert.DoesNotContain("flat", printed)
    End Sub

    <Fact>
    Public Sub PaperOrModel_TellsModelSpaceFromAPaperSpaceViewport()
        NewDrawing()
        ' A fresh drawing is in model space, with TILEMODE 1.
        Assert.Contains("You are in model space.", Run("PaperOrModel"))
        Try
            ' On a layout, a viewport's model space (CVPORT 2) is model space; CVPORT 1 is paper space itself.
            Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("TILEMODE", 0)
            Assert.Contains("You are in model space.", Run("PaperOrModel"))
            Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("CVPORT", 1)
            Dim printed = Run("PaperOrModel")
            Assert.Contains("You are in a paper space viewport.", printed)
            Assert.DoesNotContain("model space", printed)
        Finally
            ' Finally puts the drawing back in model space even when an assert above fails.
            Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("TILEMODE", 1)
            Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("CVPORT", 2)
        End Try
        ' Checking and switching spaces created no entities.
        Assert.Empty(Entities(Of Entity)())
    End Sub

End Class
