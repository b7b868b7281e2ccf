' Kerbs and verge widths: every command is gated, so they are refused; the check dialogs and KerbsChainage are the work behind.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class KerbsAndVergeTests

    ''' <summary>
    ''' Find searches nested controls too and takes the first match; an unknown name leaves an empty
    ''' array, so (0) throws instead of returning Nothing.
    ''' </summary>
    Private Function Lbl(form As Form, name As String) As Label
        Return CType(form.Controls.Find(name, True)(0), Label)
    End Function

    ' What the action wrote to the command line.
    Private Function Printed(action As Action) As String
        Dim out = Console.Out, text As New IO.StringWriter()
        ' The Finally puts the previous writer back even when the action throws, so later tests
        ' still reach the real output.
        Console.SetOut(text)
        Try
            action()
        Finally
            Console.SetOut(out)
        End Try
        Return text.ToString()
    End Function

    <Theory>
    <InlineData("KerbsCheck")>
    <InlineData("KerbsData")>
    <InlineData("TagKerb_ChannelLined")>
    <InlineData("TagKerb_ChannelUnlined")>
    <InlineData("TagKerb_Kerb100m")>
    <InlineData("TagKerb_NoKerb")>
    <InlineData("VergeWidthsCheck")>
    <InlineData("VergeWidthsToCsv")>
    <InlineData("ChainageVergeWidths")>
    <InlineData("DeleteVergeWidths")>
    Public Sub GatedKerbOrVergeStep_IsRefused(command As String)
        ' The drawing holds every input these commands read: a main alignment, a tagged and an
        ' untagged kerb, and a verge point, width line and chainage text sharing id "1", so a
        ' refusal is not caused by missing data.
        NewDrawing()
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        Add(Pline(10, 5, 30, 5), "Kerb", "Channel lined")
        Add(Pline(40, 5, 60, 5), Nothing)
        Add(New DBPoint(New Point3d(20, 0, 0)), "VergeWidths", "AlignmentMainPoint", "1")
        Add(Pline(20, 0, 20, 3), "VergeWidths", "VergeWidthLines", "WidthLines", "1")
        Add(New DBText With {.TextString = "20.00", .Position = New Point3d(20, 0, 0)}, "VergeWidths", "ChainageText", "1")
        ' Every command listed in the InlineData runs against this same drawing.
        AssertRefused(command)
    End Sub

    <Fact>
    Public Sub KerbsCheckDialog_CountsTheAlignmentLines()
        NewDrawing()
        ' Expected readings: AlignmentMain has one polyline, so it shows True in green; SlopeTop
        ' exists only as a Line and reads False; SlopeBack has a 2D and a 3D polyline, so it reads
        ' False with one extra, in red.
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        Add(Pline(0, 10, 100, 10), "Alignment", "SlopeBack")
        Add(New Polyline3d(Poly3dType.SimplePoly, New Point3dCollection From {New Point3d(0, 11, 1), New Point3d(100, 11, 2)}, False), "Alignment", "SlopeBack")
        Add(New Line(New Point3d(0, 5, 0), New Point3d(100, 5, 0)), "Alignment", "SlopeTop")
        Using dlg As New KerbsCheck_Dialog()
            ' Show is non-modal and returns at once, so the labels can be read while the form is
            ' open; Using disposes it afterwards.
            dlg.Show()
            Assert.Equal("True", Lbl(dlg, "Lbl_Algn_Chain").Text)
            Assert.Equal(System.Drawing.Color.Green, Lbl(dlg, "Lbl_Algn_Chain").ForeColor)
            Assert.Equal("False", Lbl(dlg, "Lbl_Algn_Top").Text)
            Assert.Equal("False (+1 Extra!)", Lbl(dlg, "Lbl_Algn_Back").Text)
            Assert.Equal(System.Drawing.Color.Red, Lbl(dlg, "Lbl_Algn_Back").ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub KerbsChainage_LabelsBothEndsOfEachKerb()
        NewDrawing()
        ' The main-alignment value comes after another tag value here, and the command still finds
        ' the alignment.
        Add(Pline(0, 0, 100, 0), "Alignment", "Other", "AlignmentMain")
        Add(Pline(10, 5, 30, 5), "Kerb", "Channel lined")
        ' An untagged polyline gets no labels, so the two labels both come from the one kerb's two
        ' ends.
        Add(Pline(40, 5, 60, 5), Nothing)
        Assert.Contains("Added 2 kerb chainage labels.", Printed(AddressOf KerbsChainage))
        Dim texts = Entities(Of DBText)().OrderBy(Function(t) t.Position.X).ToList()
        ' The alignment runs along the x axis from 0, so the kerb from x=10 to x=30 gives
        ' chainages 10.00 and 30.00, formatted to two decimals.
        Assert.Equal({"10.00", "30.00"}, texts.Select(Function(t) t.TextString))
        ' Each label is aligned at the kerb end it describes, here (30,5,0).
        Assert.Equal(New Point3d(30, 5, 0), texts(1).AlignmentPoint)
        Assert.Equal("Kerbs - Chainage", texts(0).Layer)
        ' The text is turned a quarter turn clockwise (-π/2), compared to 9 decimal places.
        Assert.Equal(-Math.PI / 2, texts(0).Rotation, 9)
        ' Each label carries the ChainageText role followed by the role of the kerb it came from.
        Assert.Equal({"ChainageText", "Channel lined"}, Tag(texts(0), "KerbsChainage"))
        Assert.Equal(4, Layer("Kerbs - Chainage").Color.ColorIndex)
    End Sub

    <Fact>
    Public Sub KerbsChainage_NeedsTheMainAlignment()
        NewDrawing()
        ' Only a SlopeTop polyline exists, so there is no main alignment and the command draws
        ' nothing.
        Add(Pline(0, 0, 100, 0), "Alignment", "SlopeTop")
        Add(Pline(10, 5, 30, 5), "Kerb", "Channel lined")
        Assert.Contains("Alignment polyline not found.", Printed(AddressOf KerbsChainage))
        Assert.Empty(Entities(Of DBText)())
    End Sub

    <Fact>
    Public Sub VergeWidthsDialog_ShowsWhichLineSetsArePolylines()
        NewDrawing()
        Add(Pline(0, 0, 100, 0), "Alignment", "AlignmentMain")
        ' A second AlignmentMain polyline makes that label read "+1 Extra!".
        Add(Pline(0, 1, 100, 1), "Alignment", "AlignmentMain")
        ' The verge and Type2 sets are polylines and read True; the Earthworks set is a Line and
        ' reads False; no back set exists, so it reads False.
        Add(Pline(20, 0, 20, 3), "VergeWidths", "VergeWidthLines", "WidthLines", "1")
        Add(Pline(30, 0, 30, 3), "VergeWidths", "Type2Lines", "WidthLines", "1")
        Add(New Line(New Point3d(40, 0, 0), New Point3d(40, 3, 0)), "VergeWidths", "EarthworksLines", "OffsetLines", "1")
        Using dlg As New VergeWidths_Dialog_New()
            dlg.Show()
            Assert.Equal("False (+1 Extra!)", Lbl(dlg, "Lbl_Algn_Chain").Text)
            Assert.Equal("True", Lbl(dlg, "Lbl_Verge").Text)
            Assert.Equal("True", Lbl(dlg, "Lbl_Type2").Text)
            Assert.Equal("False", Lbl(dlg, "Lbl_Earthworks").Text)
            Assert.Equal("False", Lbl(dlg, "Lbl_Back").Text)
            ' Whichever button is the form's AcceptButton closes it with OK.
            Assert.Equal(DialogResult.OK, CType(dlg.AcceptButton, Button).DialogResult)
        End Using
    End Sub

End Class
