' Draws a linear dimension along a picked polyline: a line offset parallel to it, two side lines
' from its ends, arrow blocks and its length as text. The command runs the licence checks,
' prepares the style, layer and arrow block, and reads saved defaults into module fields. It then
' has the user pick a polyline into Newper and starts the jig. The jig reads Newper and those
' fields, and while dragging it sets the side, offset distance and end points. After the drag the
' command reads those values back and builds the same geometry for real in one transaction. Object
' snaps are off for the whole drag.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' Module-level fields are the only channel between the command and the jig, so the command must
''' set them before starting the jig.
''' </summary>
Public Module Module_PolyDimFull_Drag

    ' --- Public variables to pass data to the command ---
    Public Newper As PromptEntityResult
    ''' <summary>
    ''' Layer that receives every preview and committed entity.
    ''' </summary>
    Public Lay1 As String = "Dims"
    ''' <summary>
    ''' Distances from the polyline to the dimension line (OffIn) and to the ends of the side lines
    ''' (OffOut), set after the drag ends.
    ''' </summary>
    Public OffIn As Double, OffOut As Double
    Public BlkSc As Double = 1.0
    Public TextOffset As Double = 1.0
    Public TextHeight As Double = 1.0
    Public SideOffset As Double = 1.0
    ''' <summary>
    ''' Held as text because it is appended to "F" to build the numeric format for the length label.
    ''' </summary>
    Public GetDecimals As String = "1"

    <CommandMethod("PolyDimFull_Drag")>
    Public Sub PolyDimFull_Drag()
        ' The command and the jig both work on the active document.
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        ' Work goes ahead only when both checks pass; a failed first check prints a message, while
        ' a failed second check ends the command silently.
        If Not Module_LicenceCheckBool.LicenceSpring_CheckSecurity() Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
        ElseIf Module_SecurityCheck.SecurityCheckResult() Then
            ' Running object snaps are turned off so the dragged point is the raw cursor position,
            ' and set back once the point is picked or the command stops for want of a polyline.
            Dim osmode As Object = Application.GetSystemVariable("OSMODE")
            Application.SetSystemVariable("OSMODE", 0)
            ' These three calls set up the "Simplex" style, the layer and the "ArrowHead" block.
            ' Later steps look up the style and block by name, so without them the text keeps its
            ' default style and no arrows are drawn.
            Module_ddTextStyle.Sub_AddTextStyle_Simplex()
            Module_Functions_Layers.AddLay(Lay1, 4)
            Module_ArrowHead.Blk_ArrowHead(Lay1)

            ' Unique id shared by all entities of this dimension
            Dim PolyDimID As String = Guid.NewGuid().ToString("N").Substring(0, 8)

            ' Read the saved defaults
            TextHeight = Module_SafeParse.SafeParse(Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\PolyDimDefaults.xml", "TextBoxValue_TextHeight"), 1.0)
            ' Each default falls back to 1 when its saved entry cannot be parsed.
            TextOffset = Module_SafeParse.SafeParse(Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\PolyDimDefaults.xml", "TextBoxValue_TextOffset"), 1.0)
            ' Block scale is parsed as a string with fallback "1" and then converted, unlike the
            ' other values, which are parsed straight to numbers.
            BlkSc = CDbl(Module_SafeParse.SafeParse_St(Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\PolyDimDefaults.xml", "TextBoxValue_BlockScale"), "1"))
            SideOffset = Module_SafeParse.SafeParse(Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\PolyDimDefaults.xml", "TextBoxValue_SidesOffset"), 1.0)
            ' A saved value of 2 becomes "2" here, so a length of 12.346 is later shown as
            ' "12.35m". The fallback 1.0 becomes "1".
            GetDecimals = CStr(Module_SafeParse.SafeParse(Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\PolyDimDefaults.xml", "TextBoxValue_GetDecimals"), 1.0))

            ' Select the polyline
            Dim peo As New PromptEntityOptions("Select a polyline: ")
            peo.SetRejectMessage("Selected entity is not a polyline.")
            ' The second argument False excludes classes derived from Polyline, so only
            ' lightweight polylines can be picked.
            peo.AddAllowedClass(GetType(Polyline), False)
            Newper = ed.GetEntity(peo)
            ' OSMODE must be restored on this early exit as well, since it was cleared above.
            If Newper.Status <> PromptStatus.OK Then
                ed.WriteMessage(vbCrLf & "No polyline selected.")
                Application.SetSystemVariable("OSMODE", osmode)
                Return
            End If

            ' Drag the side and distance
            Dim myJig As New Jig_PolyDimFull_Drag()
            ' The jig reads Newper and the defaults just loaded, so both must be set before this
            ' call.
            Dim ppr As PromptPointResult = myJig.StartJig()
            ' Snaps are restored before the status is checked, so a cancelled drag restores them
            ' too.
            Application.SetSystemVariable("OSMODE", osmode)
            If ppr.Status <> PromptStatus.OK Then
                ed.WriteMessage(vbCrLf & "Jig canceled or failed.")
                Return
            End If

            ' The side factor is +1 or -1 from the last preview frame. It sets which side of the
            ' polyline the offset curves fall on.
            Dim offsetFactor As Double = myJig.offsetFactor_In
            OffIn = myJig.JiggedLineLength
            ' For example, a dragged distance of 5 with SideOffset 1 gives OffIn 5 and OffOut 6,
            ' so the side lines reach 1 unit past the dimension line.
            OffOut = SideOffset + myJig.JiggedLineLength
            Dim Poly_Out_End As Point3d = myJig.Poly_Out_End
            Dim Poly_Out_St As Point3d = myJig.Poly_Out_St
            Dim Poly_Sel_End As Point3d = myJig.Poly_Sel_End
            Dim Poly_Sel_St As Point3d = myJig.Poly_Sel_St

            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                ' Entities go into whatever space is current, model or a layout.
                Dim btr As BlockTableRecord = DirectCast(tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                Dim db As Database = doc.Database
                Dim SelPoly As Polyline = DirectCast(tr.GetObject(Newper.ObjectId, OpenMode.ForRead), Polyline)

                ' --- Offset line between the arrows ---
                Dim PolyIN As Polyline = Nothing
                ' The signed distance picks the side. A distance of 5 with factor -1 asks for an
                ' offset of -5. Only the first resulting curve is used.
                Dim offIN_Curves As DBObjectCollection = SelPoly.GetOffsetCurves(OffIn * offsetFactor)
                If offIN_Curves.Count > 0 Then
                    PolyIN = DirectCast(offIN_Curves(0), Polyline)
                    PolyIN.ColorIndex = 256
                    PolyIN.Layer = Lay1
                    PolyIN.ConstantWidth = 0
                    PolyIN.Linetype = "Continuous"
                    btr.AppendEntity(PolyIN)
                    tr.AddNewlyCreatedDBObject(PolyIN, True)
                    ' Each entity created is given a record holding "PolyDim", its role name and
                    ' PolyDimID, an 8-character slice of a new GUID. All parts of one dimension
                    ' therefore share the same id.
                    Module_AddxRecords.AddX_2No_RecordToObject(PolyIN, "PolyDim", "MainOffsetLine", PolyDimID, tr)
                End If

                ' --- Get the end points of the outer offset polyline ---
                Dim offOUT_Curves As DBObjectCollection = SelPoly.GetOffsetCurves(OffOut * offsetFactor)
                ' The outer curve is never added to the drawing. Its start and end points become
                ' the far ends of the side lines. If no curve is produced, the points copied from
                ' the jig stay in use.
                If offOUT_Curves.Count > 0 Then
                    Dim PolyOUT As Polyline = DirectCast(offOUT_Curves(0), Polyline)
                    PolyOUT.ColorIndex = 2
                    PolyOUT.Layer = Lay1
                    Poly_Out_End = PolyOUT.EndPoint
                    Poly_Out_St = PolyOUT.StartPoint
                    PolyOUT.Dispose()
                End If

                ' --- Side lines ---
                Using SideLineStart As New Polyline()
                    ' Each side line runs from an end of the picked polyline out to the matching
                    ' end of the outer curve.
                    SideLineStart.AddVertexAt(0, New Point2d(Poly_Sel_St.X, Poly_Sel_St.Y), 0, 0, 0)
                    SideLineStart.AddVertexAt(1, New Point2d(Poly_Out_St.X, Poly_Out_St.Y), 0, 0, 0)
                    SideLineStart.ColorIndex = 256
                    SideLineStart.Layer = Lay1
                    btr.AppendEntity(SideLineStart)
                    tr.AddNewlyCreatedDBObject(SideLineStart, True)
                    Module_AddxRecords.AddX_2No_RecordToObject(SideLineStart, "PolyDim", "SideLineStart", PolyDimID, tr)
                End Using

                Using SideLineEnd As New Polyline()
                    SideLineEnd.AddVertexAt(0, New Point2d(Poly_Sel_End.X, Poly_Sel_End.Y), 0, 0, 0)
                    SideLineEnd.AddVertexAt(1, New Point2d(Poly_Out_End.X, Poly_Out_End.Y), 0, 0, 0)
                    SideLineEnd.ColorIndex = 256
                    SideLineEnd.Layer = Lay1
                    btr.AppendEntity(SideLineEnd)
                    tr.AddNewlyCreatedDBObject(SideLineEnd, True)
                    Module_AddxRecords.AddX_2No_RecordToObject(SideLineEnd, "PolyDim", "SideLineEnd", PolyDimID, tr)
                End Using

                ' --- Dimension Text ---
                Dim PolyMid As Polyline = Nothing
                ' PolyMid is the same object as PolyIN, the first inner offset curve, which has
                ' already been appended. The text is therefore centred on the committed dimension
                ' line.
                If offIN_Curves.Count > 0 Then PolyMid = DirectCast(offIN_Curves(0), Polyline)

                ' No offset curve means no line to carry the text, so the text is skipped too.
                If PolyMid IsNot Nothing Then
                    ' The midpoint is taken by arc length, so on a bent polyline the text sits
                    ' halfway along the path rather than at the middle of its vertices.
                    Dim halfLength As Double = PolyMid.Length / 2
                    Dim midPoint As Point3d = PolyMid.GetPointAtDist(halfLength)
                    Dim param As Double = PolyMid.GetParameterAtDistance(halfLength)
                    Dim dir As Vector3d = PolyMid.GetFirstDerivative(param).GetNormal()
                    ' The text is rotated to the tangent at that midpoint. A tangent of (0,1)
                    ' gives π/2.
                    Dim lineRotation As Double = Math.Atan2(dir.Y, dir.X)

                    Dim myText As New DBText()
                    ' A zero or negative saved height is replaced by 1.
                    myText.Height = If(TextHeight > 0, TextHeight, 1.0) ' Ensure a valid height
                    Dim ts As TextStyleTable = DirectCast(tr.GetObject(db.TextStyleTableId, OpenMode.ForRead), TextStyleTable)
                    If ts.Has("Simplex") Then
                        myText.TextStyleId = ts("Simplex")
                        ts.Dispose()
                    End If
                    ' The label shows the picked polyline's own length, not the length of the
                    ' offset line.
                    myText.TextString = SelPoly.Length.ToString("F" & GetDecimals) & "m"
                    myText.Layer = Lay1
                    myText.Rotation = lineRotation
                    myText.HorizontalMode = TextHorizontalMode.TextCenter
                    myText.VerticalMode = TextVerticalMode.TextBase
                    ' With centre/base alignment the alignment point fixes the placement. PlrPt is
                    ' given the midpoint, the rotation passed through ToDeg plus 90, and
                    ' TextOffset, so the point moves off the line at a right angle to it.
                    myText.AlignmentPoint = PlrPt(midPoint, ToDeg(lineRotation) + 90, TextOffset)
                    btr.AppendEntity(myText)
                    tr.AddNewlyCreatedDBObject(myText, True)
                    Module_AddxRecords.AddX_2No_RecordToObject(myText, "PolyDim", "Text", PolyDimID, tr)
                    myText.Dispose()
                    ts.Dispose()
                End If

                ' --- Arrows ---
                If PolyIN IsNot Nothing Then
                    Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                    If bt.Has("ArrowHead") Then
                        Dim arrowId As ObjectId = bt("ArrowHead")
                        'Start arrow
                        Dim v_St As New Vector3d(Poly_Out_St.X - Poly_Sel_St.X, Poly_Out_St.Y - Poly_Sel_St.Y, 0)
                        ' The angle comes from the start side line's direction plus π. For a side
                        ' line from (0,0) to (0,6), atan2 gives π/2, so the rotation is 3π/2.
                        Dim ang_O_St As Double = Math.Atan2(v_St.Y, v_St.X) + Math.PI
                        ' On the other side (factor -1) a further π is added, giving 5π/2 in the
                        ' example above.
                        If offsetFactor < 0 Then
                            ang_O_St = ang_O_St + Math.PI
                        End If
                        Dim Arr_St As New BlockReference(PolyIN.StartPoint, arrowId)
                        Arr_St.Rotation = ang_O_St
                        Arr_St.Layer = Lay1
                        Arr_St.ScaleFactors = New Scale3d(BlkSc, BlkSc, BlkSc)
                        btr.AppendEntity(Arr_St)
                        tr.AddNewlyCreatedDBObject(Arr_St, True)
                        Module_AddxRecords.AddX_2No_RecordToObject(Arr_St, "PolyDim", "ArrowStart", PolyDimID, tr)
                        Arr_St.Dispose()

                        'End arrow
                        Dim v_End As New Vector3d(Poly_Out_End.X - Poly_Sel_End.X, Poly_Out_End.Y - Poly_Sel_End.Y, 0)
                        ' Adding 2π leaves the end arrow along its side line's own direction. It
                        ' therefore faces the opposite way to the start arrow when both side lines
                        ' are parallel.
                        Dim ang_O_End As Double = Math.Atan2(v_End.Y, v_End.X) + Math.PI + Math.PI
                        If offsetFactor < 0 Then
                            ang_O_End = ang_O_End + Math.PI
                        End If
                        Dim Arr_End As New BlockReference(PolyIN.EndPoint, arrowId)
                        Arr_End.Rotation = ang_O_End
                        Arr_End.Layer = Lay1
                        Arr_End.ScaleFactors = New Scale3d(BlkSc, BlkSc, BlkSc)
                        btr.AppendEntity(Arr_End)
                        tr.AddNewlyCreatedDBObject(Arr_End, True)
                        Module_AddxRecords.AddX_2No_RecordToObject(Arr_End, "PolyDim", "ArrowEnd", PolyDimID, tr)
                        Arr_End.Dispose()
                    End If
                End If

                ' Committing before the Dispose calls below keeps the new entities in the drawing.
                tr.Commit()
                ' PolyMid and PolyIN refer to the same object when the inner offset exists.
                PolyMid?.Dispose()
                PolyIN?.Dispose()
            End Using
        End If
    End Sub

    ' --- The Jig class ---
    Public Class Jig_PolyDimFull_Drag ' Inherits from DrawJig
        Inherits DrawJig

        ' Jig state
        Public InsPt As New Point3d()
        ''' <summary>
        ''' Set by Sampler on each cursor move and read by WorldDraw and StartJig.
        ''' </summary>
        Private myPR As PromptPointResult
        ''' <summary>
        ''' WorldDraw sets these two on every frame; the command reads their last values after the
        ''' drag.
        ''' </summary>
        Public offsetFactor_In As Double, JiggedLineLength As Double
        ''' <summary>
        ''' Ends of the picked polyline and of its outer offset. The command reads all four after
        ''' the drag, though it recomputes the outer two itself.
        ''' </summary>
        Public Poly_Sel_End As Point3d
        Public Poly_Out_End As Point3d
        Public Poly_Sel_St As Point3d
        Public Poly_Out_St As Point3d

        ' A public method to start the drag
        Public Function StartJig() As PromptPointResult
            ' The picked polyline is opened and the drag runs inside one open transaction, so
            ' WorldDraw can keep reading TestPoly while the user moves the cursor.
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Dim ed As Editor = doc.Editor

            ' Check if the entity is a polyline before we start dragging
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                ' TestPoly must be set before ed.Drag, because WorldDraw uses it on the first
                ' frame.
                TestPoly = TryCast(tr.GetObject(Newper.ObjectId, OpenMode.ForRead), Polyline)
                If TestPoly Is Nothing Then
                    ed.WriteMessage(vbCrLf & "Selected entity is not a polyline.")
                    ' Returns Nothing without dragging when the picked object cannot be read as a
                    ' polyline.
                    Return Nothing
                End If
                ' Drag repeatedly calls Sampler and then WorldDraw until the user picks a point or
                ' cancels.
                myPR = ed.Drag(Me)
                tr.Commit()
            End Using

            ' On OK the loop returns at once; any other status leaves the loop, and the same
            ' result is returned below. The caller checks the status either way.
            Do
                Select Case myPR.Status
                    Case PromptStatus.OK
                        Return myPR
                End Select
            Loop While myPR.Status = PromptStatus.OK

            Return myPR
        End Function

        ' The acquired point is stored in the myPR variable.
        Protected Overrides Function Sampler(prompts As JigPrompts) As SamplerStatus
            ' The point is read before any comparison, so myPR always holds the latest cursor
            ' sample, even when NoChange is returned.
            myPR = prompts.AcquirePoint(vbCrLf & "Select insert point:")
            ' An unmoved cursor returns NoChange, which skips a redraw of the preview.
            If myPR.Value.IsEqualTo(InsPt) Then
                Return SamplerStatus.NoChange
            Else
                InsPt = myPR.Value
                Return SamplerStatus.OK
            End If
        End Function

        ' Draws the preview through the Draw object's Geometry property.
        Protected Overrides Function WorldDraw(draw As Autodesk.AutoCAD.GraphicsInterface.WorldDraw) As Boolean
            ' Every value the command later reads from the jig is computed here, so the last frame
            ' drawn before the pick decides the result.
            Dim currentPoint As Point3d = myPR.Value
            ' False means the polyline is not extended. A cursor beyond an end projects onto that
            ' end point.
            Dim closestPoint As Point3d = TestPoly.GetClosestPointTo(currentPoint, False)

            ' --- Start of Side Offset Determination ---
            ' This section calculates which side of the polyline the cursor is on.

            ' Create a vector from the polyline's closest point to the cursor's location.
            Dim vecToCursor As Vector3d = currentPoint - closestPoint

            ' Get the polyline's direction vector (the tangent) at the closest point.
            Dim polyTangent As Vector3d = TestPoly.GetFirstDerivative(TestPoly.GetParameterAtPoint(closestPoint)).GetNormal()

            ' Use the 2D cross product to determine the side (left or right).
            ' A positive result means the cursor is to the left of the polyline.
            ' A negative result means the cursor is to the right of the polyline.
            Dim crossProduct As Double = (polyTangent.X * vecToCursor.Y) - (polyTangent.Y * vecToCursor.X)

            ' Assign the offset factor based on the cross product result.
            offsetFactor_In = If(crossProduct > 0, -1, 1)
            ' --- End of Side Offset Determination ---

            JiggedLineLength = closestPoint.DistanceTo(currentPoint)

            ' The outer end points are reset every frame. If no outer curve is produced, the side
            ' lines run to the origin for that frame.
            Poly_Sel_End = TestPoly.EndPoint
            Poly_Out_End = New Point3d(0, 0, 0)
            Poly_Sel_St = TestPoly.StartPoint
            Poly_Out_St = New Point3d(0, 0, 0)

            ' Draw the jigged line.
            Using tempPoly As New Polyline()
                ' Magenta guide line from the cursor to its closest point on the polyline. It
                ' shows the distance being dragged.
                tempPoly.AddVertexAt(0, New Point2d(currentPoint.X, currentPoint.Y), 0, 0, 0)
                tempPoly.AddVertexAt(1, New Point2d(closestPoint.X, closestPoint.Y), 0, 0, 0)
                tempPoly.ColorIndex = 6  ' Magenta color for the temporary line
                draw.Geometry.Draw(tempPoly)
                tempPoly.Dispose()
            End Using

            ' --- Draw the offset polyline ---
            Dim offIN_Curves As DBObjectCollection = TestPoly.GetOffsetCurves(JiggedLineLength * offsetFactor_In)
            ' Inner preview line at the dragged distance, built with the same sign rule the
            ' command uses later.
            Dim PolyIN As Polyline = Nothing
            If offIN_Curves.Count > 0 Then
                PolyIN = DirectCast(offIN_Curves(0), Polyline)
                PolyIN.Layer = Lay1
                PolyIN.ColorIndex = 256
                PolyIN.ConstantWidth = 0
                PolyIN.Linetype = "Continuous"
                draw.Geometry.Draw(PolyIN)
            End If
            ' --- Get the end points of the outer offset polyline ---
            Dim offset_Curves As DBObjectCollection = TestPoly.GetOffsetCurves((SideOffset + JiggedLineLength) * offsetFactor_In)

            ' The outer curve is used only for its end points and is disposed when the Using block
            ' ends.
            If offset_Curves.Count > 0 Then
                Using PolyOUT As Polyline = DirectCast(offset_Curves(0), Polyline)
                    PolyOUT.ColorIndex = 2
                    PolyOUT.Layer = Lay1
                    Poly_Out_End = PolyOUT.EndPoint
                    Poly_Out_St = PolyOUT.StartPoint
                    PolyOUT.Dispose()
                End Using
            End If

            ' --- Draw the side lines ---

            ' Assuming TestPoly is a Polyline; its start and end points are used
            Using SideLineStart As New Polyline()
                ' Side lines are drawn as in the command, from the polyline's ends to the outer
                ' curve's ends.
                SideLineStart.AddVertexAt(0, New Point2d(Poly_Sel_St.X, Poly_Sel_St.Y), 0, 0, 0)
                SideLineStart.AddVertexAt(1, New Point2d(Poly_Out_St.X, Poly_Out_St.Y), 0, 0, 0)
                SideLineStart.ColorIndex = 256
                SideLineStart.Layer = Lay1
                draw.Geometry.Draw(SideLineStart)
                SideLineStart.Dispose()
            End Using

            Using SideLineEnd As New Polyline()
                SideLineEnd.AddVertexAt(0, New Point2d(Poly_Sel_End.X, Poly_Sel_End.Y), 0, 0, 0)
                SideLineEnd.AddVertexAt(1, New Point2d(Poly_Out_End.X, Poly_Out_End.Y), 0, 0, 0)
                SideLineEnd.ColorIndex = 256
                SideLineEnd.Layer = Lay1
                draw.Geometry.Draw(SideLineEnd)
                SideLineEnd.Dispose()
            End Using

            ' --- Draw the arrows and the Dimension Text ---
            If PolyIN IsNot Nothing Then

                ' Each frame opens a short transaction of its own to look up the arrow block and
                ' text style by name.
                Dim doc As Document = Application.DocumentManager.MdiActiveDocument
                Dim db As Database = doc.Database

                ' We must start a transaction to safely access the symbol tables
                Using tr As Transaction = db.TransactionManager.StartTransaction()
                    Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

                    ' When the block is missing, the preview has no arrows but still shows the
                    ' text.
                    If bt.Has("ArrowHead") Then
                        ' Get the ObjectId of the arrow head block
                        Dim arrowId As ObjectId = bt("ArrowHead")
                        'Start arrow
                        Dim v_St As New Vector3d(Poly_Out_St.X - Poly_Sel_St.X, Poly_Out_St.Y - Poly_Sel_St.Y, 0)
                        ' Same angle rule as the command. A start side line along +X gives atan2 0
                        ' plus π, so the arrow points along -X; on the other side π more turns it
                        ' back to +X.
                        Dim ang_O_St As Double = Math.Atan2(v_St.Y, v_St.X) + Math.PI
                        If offsetFactor_In < 0 Then
                            ang_O_St = ang_O_St + Math.PI
                        End If
                        Dim Arr_St As New BlockReference(PolyIN.StartPoint, arrowId)
                        Arr_St.Rotation = ang_O_St
                        Arr_St.Layer = Lay1
                        Arr_St.ColorIndex = 256
                        Arr_St.ScaleFactors = New Scale3d(BlkSc, BlkSc, BlkSc)
                        draw.Geometry.Draw(Arr_St)
                        Arr_St.Dispose()

                        'End arrow
                        Dim v_End As New Vector3d(Poly_Out_End.X - Poly_Sel_End.X, Poly_Out_End.Y - Poly_Sel_End.Y, 0)
                        ' The end arrow adds 2π, keeping the direction of its own side line, as
                        ' the command does.
                        Dim ang_O_End As Double = Math.Atan2(v_End.Y, v_End.X) + Math.PI + Math.PI
                        If offsetFactor_In < 0 Then
                            ang_O_End = ang_O_End + Math.PI
                        End If
                        Dim Arr_End As New BlockReference(PolyIN.EndPoint, arrowId)
                        Arr_End.Rotation = ang_O_End
                        Arr_End.Layer = Lay1
                        Arr_End.ColorIndex = 256
                        Arr_End.ScaleFactors = New Scale3d(BlkSc, BlkSc, BlkSc)
                        draw.Geometry.Draw(Arr_End)
                        Arr_End.Dispose()
                    End If
                    ' Calculate half the length of the line for the text
                    Dim halfLength As Double = PolyIN.Length / 2

                    ' Get the point at the midpoint of the line
                    Dim midPoint As Point3d = PolyIN.GetPointAtDist(halfLength)

                    ' Get the parameter at that midpoint to find the rotation angle
                    Dim param As Double = PolyIN.GetParameterAtDistance(halfLength)

                    ' Calculate the line's rotation angle
                    Dim dir As Vector3d = PolyIN.GetFirstDerivative(param).GetNormal()
                    ' Rotation of the inner line's tangent at its middle, matching the committed
                    ' text.
                    Dim lineRotation As Double = Math.Atan2(dir.Y, dir.X)
                    ' Create the DBText object
                    Dim myText As New DBText()
                    ' The preview label uses TestPoly, the same polyline the command labels, so
                    ' the preview text matches the final one.
                    myText.Rotation = lineRotation
                    myText.Height = If(TextHeight > 0, TextHeight, 1.0) ' Ensure a valid height
                    ' Get the text style and set it
                    Dim ts As TextStyleTable = DirectCast(tr.GetObject(db.TextStyleTableId, OpenMode.ForRead), TextStyleTable)
                    If ts.Has("Simplex") Then
                        myText.TextStyleId = ts("Simplex")
                    End If

                    ' Set the text string and layer
                    myText.TextString = TestPoly.Length.ToString("F" & GetDecimals) & "m"
                    ' Layer is set so the preview shows the layer's colour and properties.
                    myText.Layer = Lay1
                    ' Set the horizontal and vertical alignment modes
                    myText.HorizontalMode = TextHorizontalMode.TextCenter
                    myText.VerticalMode = TextVerticalMode.TextBase
                    ' Set the text's location and apply the alignment point
                    myText.Position = PlrPt(midPoint, ToDeg(lineRotation) + 90, TextOffset)
                    ' Both Position and AlignmentPoint are set here, unlike the command, which
                    ' sets only AlignmentPoint.
                    myText.AlignmentPoint = PlrPt(midPoint, ToDeg(lineRotation) + 90, TextOffset)
                    ' AdjustAlignment works out the text geometry from the alignment point for a
                    ' text that is not in the database, so the preview appears where the committed
                    ' text will sit.
                    myText.AdjustAlignment(db)
                    draw.Geometry.Draw(myText)
                    myText.Dispose()
                    ts.Dispose()

                    ' Only reads happen in this transaction; committing ends it cleanly on each
                    ' frame.
                    tr.Commit()
                End Using
                ' The preview objects are disposed every frame because WorldDraw runs again on
                ' each cursor move.
                offIN_Curves.Dispose()
                PolyIN.Dispose()
            End If
            ' Returning True reports that this frame was drawn.
            Return True
        End Function

    End Class

    ''' <summary>
    ''' Shared between StartJig, which sets it, and WorldDraw, which reads it on every frame.
    ''' </summary>
    Public TestPoly As Polyline

End Module
