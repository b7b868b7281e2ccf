Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Xml
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' The fields hold state shared between the commands and the drawing helpers. Each command reloads
''' the XML settings and overwrites them before drawing, so the initial values serve only as
''' fallbacks.
''' </summary>
Public Class Module_DrarovioOutputModule
    Public DrarovioAdvance As Double = 10
    Public ChainageSt As Double = 15
    Public ChainageEd As Double = 20
    Public SetBack As Double = 2

    'TextBox
    Public WorkWid_OldFromDialog_Textbox As Double = 1 'used to create the WorkingWidthOffsetPoly [Oldest version]
    Public Offset_Width_VehicleInt As Double = 1.0 'used to create the N/A offset

    Public WorkWid_Text_Type As String = "N1"
    Public WorkWid_Text_Widt As String = "W1"
    Public WorkWid_Text_VehI As String = "N/A"

    'From XML
    Public XmlName As String = "WorkingWidth_Defaults_4_Dialog.xml"
    Public LayerAll_Output As String = "All_Output"
    Public LayerAll_WorkingWid As String = "All_WorkingWid"
    Public LayerAll_VehicleInt As String = "All_VehicleInt"
    Public Col_Output As Double = 2
    Public Col_WrkWid As Double = 3
    Public Col_WrkInt As Double = 4
    Public Col_Trans As Double = 30
    Public TxtHeight As Double = 1
    Public TxtOffset As Double = 0.5
    Public PntSize As Double = 2

    Public Layer_Main As String = "Main"
    Public Layer_Output As String = "Output"
    Public Layer_WorkingWid As String = "WorkingWid"
    Public Layer_VehicleInt As String = "VehicleInt"


    <CommandMethod("DrarovioOutput_Manual")>
    Public Sub DrarovioOutput_Manual()
        Dim doc = Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor
        Dim UnlockStatusC = Module_LicenceCheckBool.LicenceSpring_CheckSecurity()
        If UnlockStatusC = False Then ed.WriteMessage(vbLf & "Licence Spring Security Failed!") : Exit Sub

        ' Settings are reread from the XML on every run. A missing or unparsable entry falls back
        ' to the second argument. The colour values are later truncated with CInt, so they should
        ' be whole ACI numbers.
        Col_Output = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_Output")), 2)
        Col_WrkWid = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_WrkWid")), 3)
        Col_WrkInt = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_VehicI")), 4)
        Col_Trans = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_Trans")), 30)
        TxtHeight = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_TextHeight")), 1)
        TxtOffset = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_TextOffset")), 0.5)
        PntSize = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_PointSize")), 2)

        'From XML - Layers
        Layer_Main = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_Main")), "Main")
        Layer_Output = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_Output")), "Output")
        Layer_WorkingWid = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_WorkingWid")), "WorkingWid")
        Layer_VehicleInt = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_VehicleInt")), "VehicleInt")

        'Layer names needed below
        LayerAll_Output = Layer_Main & Layer_Output
        LayerAll_WorkingWid = Layer_Main & Layer_WorkingWid
        LayerAll_VehicleInt = Layer_Main & Layer_VehicleInt


        'Make a single PL selection
        Dim PLselect As PromptEntityOptions = New PromptEntityOptions(vbLf & "Select a polyline: ")
        PLselect.SetRejectMessage(vbLf & "Selected object is not a polyline.")
        ' True requires an exact type match, so only lightweight polylines are accepted, not 2D or
        ' 3D polylines.
        PLselect.AddAllowedClass(GetType(Polyline), True)
        Dim per As PromptEntityResult = ed.GetEntity(PLselect)
        If per.Status <> PromptStatus.OK Then Return

        'Get NewObjectId to be used to link the objects
        Dim NewObjectId = Guid.NewGuid.ToString("N").Substring(0, 8)


        'GetDialog
        Dim Dlg As New OutputManualSingle_Dialog()
        Dim result As DialogResult = Dlg.ShowDialog()

        If result = DialogResult.OK Then
            'Input values to VB
            DrarovioAdvance = Module_SafeParse.SafeParse(Dlg.Tb_DrarovioInAdv.Text, 3)
            ChainageSt = Module_SafeParse.SafeParse(Dlg.Tb_StChain.Text, 5)
            ChainageEd = Module_SafeParse.SafeParse(Dlg.Tb_EdChain.Text, 7)
            SetBack = Module_SafeParse.SafeParse(Dlg.Tb_SetBack.Text, 2)

            ' Each combo box needs a selection. With none, SelectedItem is Nothing and ToString
            ' throws.
            WorkWid_Text_Type = Dlg.Cb_Containment.SelectedItem.ToString
            WorkWid_Text_Widt = Dlg.Cb_WorkignWid.SelectedItem.ToString
            WorkWid_Text_VehI = Dlg.Cb_VehicleInt.SelectedItem.ToString

            'Store the 2 offset numbers
            WorkWid_OldFromDialog_Textbox = GetWidthOutput_W(WorkWid_Text_Widt)
            Offset_Width_VehicleInt = GetWidthOutput_V(WorkWid_Text_VehI)

            'Sanity check
            If WorkWid_OldFromDialog_Textbox < 0.6 Then WorkWid_OldFromDialog_Textbox = 0.6


            'Get the polyline length
            Dim pLineLength As Double = 0
            Using trl = doc.Database.TransactionManager.StartTransaction()
                Dim pline = CType(trl.GetObject(per.ObjectId, OpenMode.ForRead), Polyline)

                ' Get the total length of the polyline
                pLineLength = pline.Length
                trl.Commit()
                pline.Dispose()
            End Using

            ' Get the setback point
            Dim setbackDistance As Double = ChainageSt - DrarovioAdvance
            'Sanity check
            If setbackDistance < 0 Then
                ed.WriteMessage(vbLf & "Warning: DRAROVIO Advance distance ({0}) is negative. Clamping to 0.", setbackDistance)
                setbackDistance = 0
            End If
            ' setbackDistance never exceeds ChainageSt, so this check also covers it.
            If ChainageSt > pLineLength Then
                ed.WriteMessage(vbLf & "Error: Start chainage ({0}) exceeds polyline length ({1}).", ChainageSt, pLineLength)
                Exit Sub
            End If
            If ChainageEd > pLineLength Then
                ed.WriteMessage(vbLf & "Error: End chainage ({0}) exceeds polyline length ({1}).", ChainageEd, pLineLength)
                Exit Sub
            End If
            ' An equal or reversed range would leave no segment between the split points.
            If ChainageEd <= ChainageSt Then
                ed.WriteMessage(vbLf & "Error: End chainage ({0}) must be greater than start chainage ({1}).", ChainageEd, ChainageSt)
                Exit Sub
            End If

            'Do the Start points I need
            PointToLength_Function(per, setbackDistance, "Point - Chainage Distance", "Text - Chainage Distance", NewObjectId) '<- start point or set back point
            PointToLength_Function(per, ChainageSt, "Point - Chainage Start", "Text - Chainage Start", NewObjectId)
            PointToLength_Function(per, ChainageEd, "Point - Chainage End", "Text - Chainage End", NewObjectId)

            'Do the start offset and trim code
            CreateOffsetPolyline(per, setbackDistance, NewObjectId)

            doc.Editor.Regen()
        Else
            Return

        End If


    End Sub

    <CommandMethod("DrarovioOutput_FromCsv")>
    Public Sub DrarovioOutput_FromCsv()
        Dim doc = Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor
        Dim UnlockStatusC = Module_LicenceCheckBool.LicenceSpring_CheckSecurity()
        If UnlockStatusC = False Then ed.WriteMessage(vbLf & "Licence Spring Security Failed!") : Exit Sub

        Col_Output = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_Output")), 2)
        Col_WrkWid = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_WrkWid")), 3)
        Col_WrkInt = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_VehicI")), 4)
        Col_Trans = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Col_Trans")), 30)
        TxtHeight = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_TextHeight")), 1)
        TxtOffset = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_TextOffset")), 0.5)
        PntSize = Module_SafeParse.SafeParse((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_PointSize")), 2)

        'From XML - Layers
        Layer_Main = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_Main")), "Main")
        Layer_Output = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_Output")), "Output")
        Layer_WorkingWid = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_WorkingWid")), "WorkingWid")
        Layer_VehicleInt = Module_SafeParse.SafeParse_St((Module_GetXmlValue.GetXmlValue(Module_Locations.Fold_DialogSaves_Loc & "\" & XmlName, "TextBoxValue_Tb_Layer_VehicleInt")), "VehicleInt")

        'Layer names needed below
        LayerAll_Output = Layer_Main & Layer_Output
        LayerAll_WorkingWid = Layer_Main & Layer_WorkingWid
        LayerAll_VehicleInt = Layer_Main & Layer_VehicleInt


        ' Show the dialog
        Dim Dlg As New GetFromCsv_Dialog_New()
        ' Unlike the manual command, the dialog comes before the polyline pick, so cancelling it
        ' asks for nothing.
        Dim result As DialogResult = Dlg.ShowDialog()

        If result <> DialogResult.OK Then
            Exit Sub
        End If

        ' Make a single polyline selection
        Dim PLselect As PromptEntityOptions = New PromptEntityOptions(vbLf & "Select a polyline: ")
        PLselect.SetRejectMessage(vbLf & "Selected object is not a polyline.")
        PLselect.AddAllowedClass(GetType(Polyline), True)
        Dim per As PromptEntityResult = ed.GetEntity(PLselect)
        If per.Status <> PromptStatus.OK Then Return

        ' Get the CSV file path from the dialog
        Dim csvFilePath As String = Dlg.GetPathFromFile
        If String.IsNullOrEmpty(csvFilePath) Then
            ed.WriteMessage(vbLf & "No CSV file selected.")
            Exit Sub
        End If

        ' Collect checked rows and extract Row Number values
        Dim rowNumbers As New List(Of Double)
        ' Column 0 is the tick box and column 1 the row number. Rows whose number does not parse
        ' are dropped without a message.
        For Each row As DataGridViewRow In Dlg.DataGridView1.Rows
            If row.Cells(0).Value IsNot Nothing AndAlso CBool(row.Cells(0).Value) Then
                Dim rowNum As Double
                If Double.TryParse(row.Cells(1).Value?.ToString(), rowNum) Then
                    rowNumbers.Add(rowNum)
                End If
            End If
        Next

        If rowNumbers.Count = 0 Then
            ed.WriteMessage(vbLf & "No rows checked in grid.")
            Exit Sub
        End If

        ' Read CSV file into memory
        Dim csvLines As New List(Of String)
        ' FileShare.ReadWrite lets the file be read while another process has it open for writing.
        Using fs As New FileStream(csvFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using sr As New StreamReader(fs)
                While Not sr.EndOfStream
                    csvLines.Add(sr.ReadLine())
                End While
            End Using
        End Using

        ' Get polyline length once before looping
        Dim pLineLength As Double = 0
        Using trl = doc.Database.TransactionManager.StartTransaction()
            Dim pline = CType(trl.GetObject(per.ObjectId, OpenMode.ForRead), Polyline)
            pLineLength = pline.Length
            trl.Commit()
            pline.Dispose()
        End Using

        ' Loop through each checked Row Number
        For Each rowNum As Double In rowNumbers
            ' Find the matching row in csvLines
            Dim dataRowIndex As Integer = -1

            ' Skip header rows (start at line 5, index 4)
            For i As Integer = 4 To csvLines.Count - 1
                ' A plain comma split, so a field containing a comma shifts every later column
                ' index.
                Dim lineParts() As String = csvLines(i).Split(","c)
                ' Assuming Row Number is the first column (index 0)
                If lineParts.Length > 0 Then
                    Dim csvRowNum As Double
                    If Double.TryParse(lineParts(0).Trim(), csvRowNum) Then
                        ' Exact equality holds for whole row numbers parsed from text.
                        If csvRowNum = rowNum Then
                            dataRowIndex = i
                            Exit For
                        End If
                    End If
                End If
            Next

            If dataRowIndex = -1 Then
                ed.WriteMessage(vbLf & "No match found for: " & CStr(rowNum) & " - skipping.")
                Continue For
            End If

            Dim parts() As String = csvLines(dataRowIndex).Split(","c)

            ' Use SafeParse_St for string values and SafeParse for double values
            Dim StartChainage As Double = Module_SafeParse.SafeParse(If(parts.Length > 2, parts(2), ""), 15)
            Dim EndChainage As Double = Module_SafeParse.SafeParse(If(parts.Length > 3, parts(3), ""), 20)
            Dim AdvMarg As Double = Module_SafeParse.SafeParse(If(parts.Length > 4, parts(4), ""), 1)
            Dim DrarovioAdv As Double = Module_SafeParse.SafeParse(If(parts.Length > 5, parts(5), ""), 10)
            Dim Containment As String = Module_SafeParse.SafeParse_St(If(parts.Length > 7, parts(7).Trim(), ""), "N1")
            Dim WorkingWidth As String = Module_SafeParse.SafeParse_St(If(parts.Length > 8, parts(8).Trim(), ""), "W1")
            Dim Lateral As Double = Module_SafeParse.SafeParse(If(parts.Length > 10, parts(10), ""), 1)
            Dim SetBackValue As Double = Module_SafeParse.SafeParse(If(parts.Length > 11, parts(11), ""), 2)

            ' Set the global variables
            WorkWid_OldFromDialog_Textbox = GetWidthOutput_W(WorkingWidth)
            Offset_Width_VehicleInt = Lateral
            DrarovioAdvance = DrarovioAdv
            ChainageSt = StartChainage
            ChainageEd = EndChainage
            SetBack = SetBackValue
            WorkWid_Text_Type = Containment
            WorkWid_Text_Widt = WorkingWidth


            ' Generate a unique ObjectId for this line
            Dim NewObjectId As String = Guid.NewGuid.ToString("N").Substring(0, 8)

            ' Get the setback point
            Dim setbackDistance As Double = ChainageSt - DrarovioAdvance
            ' Sanity check
            If setbackDistance < 0 Then
                ed.WriteMessage(vbLf & "Warning: DRAROVIO Advance distance ({0}) is negative for row {1}. Clamping to 0.", setbackDistance, rowNum)
                setbackDistance = 0
            End If
            If ChainageSt > pLineLength Then
                ed.WriteMessage(vbLf & "Error: Start chainage ({0}) exceeds polyline length ({1}) for row {2}. Skipping.", ChainageSt, pLineLength, rowNum)
                Continue For
            End If
            If ChainageEd > pLineLength Then
                ed.WriteMessage(vbLf & "Error: End chainage ({0}) exceeds polyline length ({1}) for row {2}. Skipping.", ChainageEd, pLineLength, rowNum)
                Continue For
            End If
            If ChainageEd <= ChainageSt Then
                ed.WriteMessage(vbLf & "Error: End chainage ({0}) must be greater than start chainage ({1}) for row {2}. Skipping.", ChainageEd, ChainageSt, rowNum)
                Continue For
            End If

            ' Create points
            PointToLength_Function(per, setbackDistance, "Point - Chainage Distance", "Text - Chainage Distance", NewObjectId)
            PointToLength_Function(per, ChainageSt, "Point - Chainage Start", "Text - Chainage Start", NewObjectId)
            PointToLength_Function(per, ChainageEd, "Point - Chainage End", "Text - Chainage End", NewObjectId)
            ' Create offset polyline
            CreateOffsetPolyline(per, setbackDistance, NewObjectId)

            ed.WriteMessage(vbLf & "Processed row: " & CStr(rowNum))
        Next

        ' One regen after all rows rather than one per row.
        doc.Editor.Regen()

    End Sub

    ''' <summary>
    ''' Draws the barrier line, the working-width line, the optional vehicle-intrusion line and the
    ''' two hatched bands between startDistance and ChainageEd. SetBack, ChainageEd, the WorkWid_*
    ''' fields and the layer names are read from fields, so the caller must set them first. All
    ''' objects except fallback lines are tagged with NewObjectId.
    ''' </summary>
    Private Sub CreateOffsetPolyline(per As PromptEntityResult, startDistance As Double, NewObjectId As String)
        Dim doc = Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor

        ' This writes back to the shared field. Both commands call PointToLength_Function before
        ' this method, so the tick lines are already drawn with the value as it was before this
        ' change.
        If SetBack = 0 Then : SetBack = 1 : End If

        'Add a linetype if missing
        Module_ddLinetype.Sub_AddLinetype_Dashed()

        'Add the Layers If missing from XML
        Module_Functions_Layers.AddLay(LayerAll_Output.Trim, CInt(Col_Output))
        Module_Functions_Layers.AddLay(LayerAll_WorkingWid.Trim, CInt(Col_WrkWid))
        Module_Functions_Layers.AddLay(LayerAll_VehicleInt.Trim, CInt(Col_WrkInt))

        Using trl = db.TransactionManager.StartTransaction()
            Try
                ' Open the selected polyline
                Dim pline = CType(trl.GetObject(per.ObjectId, OpenMode.ForRead), Polyline)

                ' --- Step 1: Produce a single offset polyline (to identify the target segment) ---
                Dim offsetCurves = pline.GetOffsetCurves(-SetBack)
                If offsetCurves Is Nothing OrElse offsetCurves.Count = 0 Then
                    ed.WriteMessage(vbLf & "Offset failed - no curves returned.")
                    ' Nothing has been added yet, so committing here leaves the drawing unchanged.
                    trl.Commit()
                    Exit Sub
                End If

                ' Only the first offset curve is used. Any others are disposed further down.
                Dim offsetPoly = TryCast(offsetCurves(0), Polyline)
                If offsetPoly Is Nothing Then
                    ed.WriteMessage(vbLf & "Offset failed - result is not a polyline.")
                    For Each obj As DBObject In offsetCurves
                        obj.Dispose()
                    Next
                    trl.Commit()
                    Exit Sub
                End If

                'Map chainage to points on the original polyline
                Dim startPoint = pline.GetPointAtDist(startDistance)
                Dim endPoint = pline.GetPointAtDist(ChainageEd)

                'Find closest points on offset polyline (based on POINT1 geometry)
                Dim startPointOnOffset = offsetPoly.GetClosestPointTo(startPoint, False)
                Dim endPointOnOffset = offsetPoly.GetClosestPointTo(endPoint, False)

                'Split only the offset polyline to isolate the target segment
                Dim splitPoints2 As New Point3dCollection()
                splitPoints2.Add(startPointOnOffset)
                splitPoints2.Add(endPointOnOffset)
                ' Two split points give up to three pieces. A split point at an end of the curve
                ' gives fewer, and below two pieces the whole offset is used instead.
                Dim splitCurves2 = offsetPoly.GetSplitCurves(splitPoints2)

                Dim segmentCurve2 As Polyline = Nothing
                Dim segmentCurve3 As Polyline = Nothing
                Dim offsetPoly3 As Polyline = Nothing
                If splitCurves2.Count < 2 Then
                    'Keep segmentCurve2 nothing
                Else
                    'Determine valid parameter range for the target segment
                    Dim param1 = offsetPoly.GetParameterAtPoint(startPointOnOffset)
                    Dim param2 = offsetPoly.GetParameterAtPoint(endPointOnOffset)
                    Dim startParam As Double = Math.Min(param1, param2)
                    Dim endParam As Double = Math.Max(param1, param2)

                    'Find the split segment between the points
                    For Each splitObj As DBObject In splitCurves2
                        Dim split = TryCast(splitObj, Polyline)
                        ' Pieces of 0.001 or less are too short to carry a midpoint test and are
                        ' ignored.
                        If split IsNot Nothing AndAlso split.Length > 0.001 Then
                            Try
                                'Check if a point near the middle of the curve maps within the parameter range
                                Dim midPoint = split.GetPointAtDist(split.Length / 2)
                                Dim closestMid = offsetPoly.GetClosestPointTo(midPoint, False)
                                Dim paramMid = offsetPoly.GetParameterAtPoint(closestMid)

                                'Check using parameter range
                                If paramMid > startParam AndAlso paramMid < endParam Then
                                    segmentCurve2 = split
                                End If
                            Catch
                                'Skip if point cannot be evaluated
                            End Try
                        End If
                    Next
                End If
                'Process TARGET SEGMENT (Segment 2) from the offsetPoly
                If segmentCurve2 IsNot Nothing Then
                    ' The barrier line goes on the Output layer and is tagged "Barrier".
                    segmentCurve2.Layer = LayerAll_Output
                    ' ColorIndex 256 is ByLayer, so the XML layer colours apply.
                    segmentCurve2.ColorIndex = 256
                    segmentCurve2.ConstantWidth = 0.1
                    segmentCurve2.Linetype = "Dashed"
                    segmentCurve2.LinetypeScale = 1
                    ' Plinegen keeps the dash pattern running through vertices instead of
                    ' restarting at each one.
                    segmentCurve2.Plinegen = True
                    Dim btr2 = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    btr2.AppendEntity(segmentCurve2)
                    trl.AddNewlyCreatedDBObject(segmentCurve2, True)
                    'Add x_2no Record to object
                    Module_AddxRecords.AddX_2No_RecordToObject(segmentCurve2, "OutPut", "Barrier", NewObjectId, trl)
                    ' The chosen piece now belongs to the database. Only the other pieces are
                    ' disposed.
                    For Each splitObj As DBObject In splitCurves2
                        If splitObj IsNot segmentCurve2 Then splitObj.Dispose()
                    Next
                Else
                    '--- FALLBACK: Add the full offset curve if no segment was found ---
                    offsetPoly.Layer = LayerAll_Output
                    offsetPoly.ColorIndex = 256
                    offsetPoly.ConstantWidth = 0.1
                    offsetPoly.Linetype = "Dashed"
                    offsetPoly.LinetypeScale = 1
                    Dim btr2 As BlockTableRecord = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    btr2.AppendEntity(offsetPoly)
                    trl.AddNewlyCreatedDBObject(offsetPoly, True)
                    For Each splitObj As DBObject In splitCurves2
                        splitObj.Dispose()
                    Next
                End If
                'Dispose of the rest of the curves.
                For j As Integer = 1 To offsetCurves.Count - 1
                    offsetCurves(j).Dispose()
                Next


                '--- Step 2: Use this for both new objects---------------------------
                ' Offset polyline and trim/extend for both objects
                Dim offsetCurves3 = offsetPoly.GetOffsetCurves(-WorkWid_OldFromDialog_Textbox)
                If offsetCurves3 IsNot Nothing AndAlso offsetCurves3.Count > 0 Then
                    offsetPoly3 = TryCast(offsetCurves3(0), Polyline)
                    If offsetPoly3 IsNot Nothing Then
                        ' Find closest points on offset polyline (based on POINT1 geometry)
                        Dim startPointOnOffset3 = offsetPoly3.GetClosestPointTo(startPoint, False)
                        Dim endPointOnOffset3 = offsetPoly3.GetClosestPointTo(endPoint, False)
                        'Split only the offset polyline to isolate the target segment
                        Dim splitPoints3 As New Point3dCollection()
                        splitPoints3.Add(startPointOnOffset3)
                        splitPoints3.Add(endPointOnOffset3)
                        Dim splitCurves3 = offsetPoly3.GetSplitCurves(splitPoints3)
                        segmentCurve3 = Nothing
                        If splitCurves3.Count < 2 Then
                            'Keep segmentCurve3 nothing
                        Else
                            'Determine valid parameter range for the target segment
                            Dim param3A = offsetPoly3.GetParameterAtPoint(startPointOnOffset3)
                            Dim param3B = offsetPoly3.GetParameterAtPoint(endPointOnOffset3)
                            Dim startParam3 As Double = Math.Min(param3A, param3B)
                            Dim endParam3 As Double = Math.Max(param3A, param3B)
                            'Find the split segment between the points
                            For Each splitObj As DBObject In splitCurves3
                                Dim split = TryCast(splitObj, Polyline)
                                If split IsNot Nothing AndAlso split.Length > 0.001 Then
                                    Try
                                        'Check if a point near the middle of the curve maps within the parameter range
                                        Dim midPoint = split.GetPointAtDist(split.Length / 2)
                                        Dim closestMid = offsetPoly3.GetClosestPointTo(midPoint, False)
                                        Dim paramMid = offsetPoly3.GetParameterAtPoint(closestMid)
                                        'Check using parameter range
                                        If paramMid > startParam3 AndAlso paramMid < endParam3 Then
                                            segmentCurve3 = split
                                        End If
                                    Catch
                                        'Skip if point cannot be evaluated
                                    End Try
                                End If
                            Next
                        End If
                        'Process TARGET SEGMENT (Segment 3) from the offsetPoly3
                        Dim btr3 As BlockTableRecord = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                        ' If the trimmed curve exists, finalize only it; else, fallback to using the offset curve
                        If segmentCurve3 IsNot Nothing Then
                            segmentCurve3.Layer = LayerAll_WorkingWid
                            segmentCurve3.ColorIndex = 256
                            segmentCurve3.ConstantWidth = 0
                            segmentCurve3.Linetype = "Dashed"
                            segmentCurve3.LinetypeScale = 1
                            segmentCurve3.Plinegen = True
                            btr3.AppendEntity(segmentCurve3)
                            trl.AddNewlyCreatedDBObject(segmentCurve3, True)
                            Module_AddxRecords.AddX_2No_RecordToObject(segmentCurve3, "OutPut", "Working width", NewObjectId, trl)
                            For Each splitObj As DBObject In splitCurves3
                                If splitObj IsNot segmentCurve3 Then splitObj.Dispose()
                            Next
                            offsetPoly3.Dispose()
                        Else
                            offsetPoly3.Layer = LayerAll_WorkingWid
                            offsetPoly3.ColorIndex = 256
                            offsetPoly3.ConstantWidth = 0
                            offsetPoly3.Linetype = "Dashed"
                            offsetPoly3.LinetypeScale = 1
                            btr3.AppendEntity(offsetPoly3)
                            trl.AddNewlyCreatedDBObject(offsetPoly3, True)
                            For Each splitObj As DBObject In splitCurves3
                                splitObj.Dispose()
                            Next
                        End If

                        ' --- Add Label for segmentCurve3 (or fallback) ---
                        Dim labelCurve As Polyline = If(segmentCurve3 IsNot Nothing, segmentCurve3, offsetPoly3)
                        If labelCurve IsNot Nothing Then
                            Try
                                Dim middleDistance As Double = labelCurve.Length / 2
                                Dim middlePoint As Point3d = labelCurve.GetPointAtDist(middleDistance)
                                Dim tangentVector = labelCurve.GetFirstDerivative(labelCurve.GetParameterAtDistance(middleDistance))
                                tangentVector = tangentVector.GetNormal
                                ' Compute offset vector for text placement
                                Dim offsetVector As New Vector3d(-tangentVector.Y, tangentVector.X, 0) ' Perpendicular for outside offset
                                Dim textPosition As Point3d = middlePoint + (offsetVector * 0.5) ' Offset text outward
                                ' Compute rotation angle for text
                                Dim angle As Double = Math.Atan2(tangentVector.Y, tangentVector.X)
                                ' Create DBText
                                Dim labelText As New DBText()
                                Dim VehItText As String = ""
                                ' "N/A" drops the bracketed part. Otherwise the label reads like
                                ' "N1/W1 (VI2)".
                                If WorkWid_Text_VehI <> "N/A" Then
                                    VehItText = " (" & WorkWid_Text_VehI & ")"
                                End If
                                labelText.SetDatabaseDefaults()
                                labelText.TextString = WorkWid_Text_Type & "/" & WorkWid_Text_Widt & VehItText
                                labelText.Height = 1.0 ' Text height
                                labelText.Position = textPosition
                                labelText.Rotation = angle
                                labelText.HorizontalMode = TextHorizontalMode.TextCenter
                                labelText.VerticalMode = TextVerticalMode.TextBottom
                                ' With non-left alignment the AlignmentPoint sets the placement,
                                ' so it must match Position.
                                labelText.AlignmentPoint = textPosition
                                labelText.Layer = LayerAll_WorkingWid
                                labelText.ColorIndex = 256 ' Set to "bylayer" (ByLayer)
                                ' Use the "simplex" text style if it exists
                                Dim textStyleTbl = CType(trl.GetObject(db.TextStyleTableId, OpenMode.ForRead), TextStyleTable)
                                ' The simplex style is created by PointToLength_Function, which
                                ' both commands call before this method, so it is normally present
                                ' by now.
                                If textStyleTbl.Has("simplex") Then
                                    labelText.TextStyleId = textStyleTbl("simplex")
                                End If
                                ' Add text to database
                                Dim btr3Text = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                                btr3Text.AppendEntity(labelText)
                                trl.AddNewlyCreatedDBObject(labelText, True)
                                'Add x_2no Record to object
                                Module_AddxRecords.AddX_2No_RecordToObject(labelText, "OutPut", "Text - Label", NewObjectId, trl)
                            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                                ed.WriteMessage(vbLf & "Text Label Error: " & ex.Message)
                            End Try
                        End If
                        'Dispose of the rest of the curves.
                        For j As Integer = 1 To offsetCurves3.Count - 1
                            offsetCurves3(j).Dispose()
                        Next
                    Else
                        ed.WriteMessage(vbLf & "WorkingWidthOffsetPoly offset failed - result is not a polyline.")
                        For Each obj As DBObject In offsetCurves3
                            obj.Dispose()
                        Next
                    End If
                Else
                    ed.WriteMessage(vbLf & "WorkingWidthOffsetPoly offset failed - no curves returned.")
                End If
                '--- Step 2: Use this for both new objects---------------------------


                '--- Step 2: Second offset (VEHICLE INTRUSION) ----------------------
                If WorkWid_Text_VehI <> "N/A" Then
                    ' Also offsets from the barrier line, so the intrusion line sits SetBack plus
                    ' Offset_Width_VehicleInt from the centreline.
                    Dim offsetCurves2 = offsetPoly.GetOffsetCurves(-Offset_Width_VehicleInt)
                    Dim segmentCurveVI As Polyline = Nothing
                    Dim offsetPolyVI As Polyline = Nothing
                    If offsetCurves2 IsNot Nothing AndAlso offsetCurves2.Count > 0 Then
                        offsetPolyVI = TryCast(offsetCurves2(0), Polyline)
                        If offsetPolyVI IsNot Nothing Then
                            ' Find closest points on offset polyline (based on POINT1 geometry)
                            Dim startPointOnOffsetVI = offsetPolyVI.GetClosestPointTo(startPoint, False)
                            Dim endPointOnOffsetVI = offsetPolyVI.GetClosestPointTo(endPoint, False)
                            'Split only the offset polyline to isolate the target segment
                            Dim splitPointsVI As New Point3dCollection()
                            splitPointsVI.Add(startPointOnOffsetVI)
                            splitPointsVI.Add(endPointOnOffsetVI)
                            Dim splitCurvesVI = offsetPolyVI.GetSplitCurves(splitPointsVI)


                            If splitCurvesVI.Count < 2 Then
                                'Keep segmentCurveVI nothing
                            Else
                                'Determine valid parameter range for the target segment
                                Dim paramVIA = offsetPolyVI.GetParameterAtPoint(startPointOnOffsetVI)
                                Dim paramVIB = offsetPolyVI.GetParameterAtPoint(endPointOnOffsetVI)
                                Dim startParamVI As Double = Math.Min(paramVIA, paramVIB)
                                Dim endParamVI As Double = Math.Max(paramVIA, paramVIB)
                                'Find the split segment between the points
                                For Each splitObj As DBObject In splitCurvesVI
                                    Dim split = TryCast(splitObj, Polyline)
                                    If split IsNot Nothing AndAlso split.Length > 0.001 Then
                                        Try
                                            'Check if a point near the middle of the curve maps within the parameter range
                                            Dim midPoint = split.GetPointAtDist(split.Length / 2)
                                            Dim closestMid = offsetPolyVI.GetClosestPointTo(midPoint, False)
                                            Dim paramMid = offsetPolyVI.GetParameterAtPoint(closestMid)
                                            'Check using parameter range
                                            If paramMid > startParamVI AndAlso paramMid < endParamVI Then
                                                segmentCurveVI = split
                                            End If
                                        Catch
                                            'Skip if point cannot be evaluated
                                        End Try
                                    End If
                                Next
                            End If
                            'Process TARGET SEGMENT from the offsetPolyVI
                            Dim btrVI = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                            ' If the trimmed curve exists, finalize only it; else, fallback to using the offset curve
                            If segmentCurveVI IsNot Nothing Then
                                segmentCurveVI.Layer = LayerAll_VehicleInt
                                segmentCurveVI.ColorIndex = 256
                                segmentCurveVI.ConstantWidth = 0
                                segmentCurveVI.Linetype = "Dashed"
                                segmentCurveVI.LinetypeScale = 1
                                segmentCurveVI.Plinegen = True
                                btrVI.AppendEntity(segmentCurveVI)
                                trl.AddNewlyCreatedDBObject(segmentCurveVI, True)
                                'Add x_2no Record to object
                                Module_AddxRecords.AddX_2No_RecordToObject(segmentCurveVI, "OutPut", "PLACEHOLDER_LINE", NewObjectId, trl)
                                For Each splitObj As DBObject In splitCurvesVI
                                    If splitObj IsNot segmentCurveVI Then splitObj.Dispose()
                                Next
                                offsetPolyVI.Dispose()
                            Else
                                offsetPolyVI.Layer = LayerAll_VehicleInt
                                offsetPolyVI.ColorIndex = 256
                                offsetPolyVI.ConstantWidth = 0
                                offsetPolyVI.Linetype = "Dashed"
                                offsetPolyVI.LinetypeScale = 1
                                btrVI.AppendEntity(offsetPolyVI)
                                trl.AddNewlyCreatedDBObject(offsetPolyVI, True)
                                For Each splitObj As DBObject In splitCurvesVI
                                    splitObj.Dispose()
                                Next
                            End If
                            'Dispose of the rest of the curves.
                            For j As Integer = 1 To offsetCurves2.Count - 1
                                offsetCurves2(j).Dispose()
                            Next
                        Else
                            ed.WriteMessage(vbLf & "New 0.5 offset failed - result is not a polyline.")
                            For Each obj As DBObject In offsetCurves2
                                obj.Dispose()
                            Next
                        End If
                    Else
                        ed.WriteMessage(vbLf & "New 0.5 offset failed - no curves returned.")
                    End If


                    'Build up the Hatch using the vehicle intrusion line + the barrier line
                    Dim xCurve As Polyline = If(segmentCurveVI IsNot Nothing, segmentCurveVI, offsetPolyVI)
                    Dim yCurve As Polyline = If(segmentCurve2 IsNot Nothing, segmentCurve2, offsetPoly)

                    If xCurve IsNot Nothing AndAlso yCurve IsNot Nothing Then
                        Try
                            ' Create a new polyline to combine y and x
                            Dim combinedPoly As New Polyline()
                            Dim vertexIndex As Integer = 0
                            ' --- Step 1: Add all vertices from y ---
                            For i As Integer = 0 To yCurve.NumberOfVertices - 1
                                Dim vertexPoint = yCurve.GetPoint3dAt(i)
                                ' The last vertex gets no bulge because the segment after it leads
                                ' to the other line, which should be straight.
                                Dim bulge = If(i = yCurve.NumberOfVertices - 1, 0, yCurve.GetBulgeAt(i))
                                combinedPoly.AddVertexAt(vertexIndex, New Point2d(vertexPoint.X, vertexPoint.Y), bulge, 0, 0)
                                vertexIndex += 1
                            Next
                            ' --- Step 2: Add all vertices from x, but check if closest to x.EndPoint or x.StartPoint ---
                            Dim distToEndPoint = yCurve.EndPoint.DistanceTo(xCurve.EndPoint)
                            Dim distToStartPoint = yCurve.EndPoint.DistanceTo(xCurve.StartPoint)
                            If distToEndPoint <= distToStartPoint Then
                                ' Closest to x.EndPoint, so draw x in reverse
                                For i As Integer = xCurve.NumberOfVertices - 1 To 0 Step -1
                                    Dim vertexPoint = xCurve.GetPoint3dAt(i)
                                    ' Reverse the bulge factor: use negative of previous segment's bulge
                                    Dim bulge = If(i = 0, 0, -xCurve.GetBulgeAt(i - 1))
                                    combinedPoly.AddVertexAt(vertexIndex, New Point2d(vertexPoint.X, vertexPoint.Y), bulge, 0, 0)
                                    vertexIndex += 1
                                Next
                            Else
                                ' Closest to x.StartPoint, so draw x normally
                                For i As Integer = 0 To xCurve.NumberOfVertices - 1
                                    Dim vertexPoint = xCurve.GetPoint3dAt(i)
                                    Dim bulge = If(i = xCurve.NumberOfVertices - 1, 0, xCurve.GetBulgeAt(i))
                                    combinedPoly.AddVertexAt(vertexIndex, New Point2d(vertexPoint.X, vertexPoint.Y), bulge, 0, 0)
                                    vertexIndex += 1
                                Next
                            End If
                            ' Close the polyline
                            combinedPoly.Closed = True

                            combinedPoly.Layer = LayerAll_VehicleInt
                            combinedPoly.ColorIndex = 256
                            Dim btrNewHatch = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                            btrNewHatch.AppendEntity(combinedPoly)
                            trl.AddNewlyCreatedDBObject(combinedPoly, True)

                            ' --- Step 2: Create the hatch ---
                            Dim vehicleHatch As New Hatch()
                            vehicleHatch.SetDatabaseDefaults()
                            vehicleHatch.Layer = LayerAll_VehicleInt
                            vehicleHatch.ColorIndex = 256
                            vehicleHatch.SetHatchPattern(HatchPatternType.PreDefined, "SOLID")
                            vehicleHatch.PatternScale = 1
                            vehicleHatch.HatchStyle = HatchStyle.Normal
                            vehicleHatch.Associative = False ' Not associated with polyline
                            ' Add the hatch to the database
                            ' Set transparency from the Col_Trans percentage
                            Dim transparencyValue As Byte = CByte(Math.Floor((255 * (100 - Col_Trans)) / 100))
                            vehicleHatch.Transparency = New Transparency(transparencyValue)
                            btrNewHatch.AppendEntity(vehicleHatch)
                            trl.AddNewlyCreatedDBObject(vehicleHatch, True)
                            'Add x_2no Record to object
                            Module_AddxRecords.AddX_2No_RecordToObject(vehicleHatch, "OutPut", "PLACEHOLDER_HATCH", NewObjectId, trl)
                            ' --- Step 2.5: Move the hatch to the bottom of the draw order ---
                            Dim drawOrderTbl = CType(trl.GetObject(btrNewHatch.DrawOrderTableId, OpenMode.ForWrite), DrawOrderTable)
                            Dim idsToMove = New ObjectIdCollection()
                            idsToMove.Add(vehicleHatch.ObjectId)
                            drawOrderTbl.MoveToBottom(idsToMove)  ' Move it to the bottom
                            ' --- Step 3: Assign Hatch Boundary to existing polyline ---
                            vehicleHatch.AppendLoop(HatchLoopTypes.Outermost, New ObjectIdCollection(New ObjectId() {combinedPoly.ObjectId}))
                            vehicleHatch.EvaluateHatch(True)

                            'Delete the intermediate polyline after the hatch is created
                            combinedPoly.UpgradeOpen() ' Ensure polyline is open for erasing
                            combinedPoly.Erase() ' Erase the intermediate polyline

                        Catch ex As Autodesk.AutoCAD.Runtime.Exception
                            ed.WriteMessage(vbLf & "New Hatch Error: " & ex.Message)
                            ed.WriteMessage(vbLf & ex.StackTrace) ' Print the full stack trace to understand where the error occurred
                        End Try
                    End If
                End If


                ' --- Step 2.7: Create a combined offset polyline and hatch ---
                Dim workingWidthCurve As Polyline = If(segmentCurve3 IsNot Nothing, segmentCurve3, offsetPoly3)
                Dim barrierCurve As Polyline = If(segmentCurve2 IsNot Nothing, segmentCurve2, offsetPoly)

                If workingWidthCurve IsNot Nothing AndAlso barrierCurve IsNot Nothing Then
                    Try
                        ' Create a new polyline to combine the barrier line and the working width line
                        Dim combinedPoly2 As New Polyline()
                        Dim vertexIndex2 As Integer = 0

                        ' --- Step 1: Add all vertices from the barrier line ---
                        For i As Integer = 0 To barrierCurve.NumberOfVertices - 1
                            Dim vertexPoint = barrierCurve.GetPoint3dAt(i)
                            Dim bulge = If(i = barrierCurve.NumberOfVertices - 1, 0, barrierCurve.GetBulgeAt(i))
                            combinedPoly2.AddVertexAt(vertexIndex2, New Point2d(vertexPoint.X, vertexPoint.Y), bulge, 0, 0)
                            vertexIndex2 += 1
                        Next

                        ' --- Step 2: Add all vertices from the working width line, checking which end is closest ---
                        Dim distToEndPoint2 = barrierCurve.EndPoint.DistanceTo(workingWidthCurve.EndPoint)
                        Dim distToStartPoint2 = barrierCurve.EndPoint.DistanceTo(workingWidthCurve.StartPoint)

                        If distToEndPoint2 <= distToStartPoint2 Then
                            ' Closest to the EndPoint, so draw in reverse
                            For i As Integer = workingWidthCurve.NumberOfVertices - 1 To 0 Step -1
                                Dim vertexPoint = workingWidthCurve.GetPoint3dAt(i)
                                ' Reverse the bulge factor: use negative of previous segment's bulge
                                Dim bulge = If(i = 0, 0, -workingWidthCurve.GetBulgeAt(i - 1))
                                combinedPoly2.AddVertexAt(vertexIndex2, New Point2d(vertexPoint.X, vertexPoint.Y), bulge, 0, 0)
                                vertexIndex2 += 1
                            Next
                        Else
                            ' Closest to the StartPoint, so draw normally
                            For i As Integer = 0 To workingWidthCurve.NumberOfVertices - 1
                                Dim vertexPoint = workingWidthCurve.GetPoint3dAt(i)
                                Dim bulge = If(i = workingWidthCurve.NumberOfVertices - 1, 0, workingWidthCurve.GetBulgeAt(i))
                                combinedPoly2.AddVertexAt(vertexIndex2, New Point2d(vertexPoint.X, vertexPoint.Y), bulge, 0, 0)
                                vertexIndex2 += 1
                            Next
                        End If

                        ' Close the polyline
                        combinedPoly2.Closed = True


                        combinedPoly2.Layer = LayerAll_Output
                        combinedPoly2.ColorIndex = 256
                        Dim btrWorkingHatch = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                        btrWorkingHatch.AppendEntity(combinedPoly2)
                        trl.AddNewlyCreatedDBObject(combinedPoly2, True)

                        ' --- Step 2: Create the hatch ---
                        Dim workingHatch As New Hatch()
                        workingHatch.SetDatabaseDefaults()
                        workingHatch.Layer = LayerAll_WorkingWid
                        workingHatch.ColorIndex = 256
                        workingHatch.SetHatchPattern(HatchPatternType.PreDefined, "SOLID")
                        workingHatch.PatternScale = 1
                        workingHatch.HatchStyle = HatchStyle.Normal
                        workingHatch.Associative = False ' Not associated with polyline

                        ' Add the hatch to the database
                        ' Set transparency from the Col_Trans percentage
                        Dim transparencyValue2 As Byte = CByte(Math.Floor((255 * (100 - Col_Trans)) / 100))
                        workingHatch.Transparency = New Transparency(transparencyValue2)
                        btrWorkingHatch.AppendEntity(workingHatch)
                        trl.AddNewlyCreatedDBObject(workingHatch, True)

                        'Add x_2no Record to object
                        Module_AddxRecords.AddX_2No_RecordToObject(workingHatch, "OutPut", "Working width hatch", NewObjectId, trl)

                        ' --- Step 2.5: Move the hatch to the bottom of the draw order ---
                        Dim drawOrderTbl = CType(trl.GetObject(btrWorkingHatch.DrawOrderTableId, OpenMode.ForWrite), DrawOrderTable)
                        Dim idsToMove = New ObjectIdCollection()
                        idsToMove.Add(workingHatch.ObjectId)
                        drawOrderTbl.MoveToBottom(idsToMove)  ' Move it to the bottom

                        ' --- Step 3: Assign Hatch Boundary to existing polyline ---
                        workingHatch.AppendLoop(HatchLoopTypes.Outermost, New ObjectIdCollection(New ObjectId() {combinedPoly2.ObjectId}))
                        workingHatch.EvaluateHatch(True)

                        'Delete the intermediate polyline after the hatch is created
                        combinedPoly2.UpgradeOpen() ' Ensure polyline is open for erasing
                        combinedPoly2.Erase() ' Erase the intermediate polyline

                    Catch ex As Autodesk.AutoCAD.Runtime.Exception
                        ed.WriteMessage(vbLf & "Hatch Error: " & ex.Message)
                        ed.WriteMessage(vbLf & ex.StackTrace) ' Print the full stack trace to understand where the error occurred
                    End Try
                End If


                ' --- Step 3: Commit all changes ---
                trl.Commit()
                pline.Dispose()
                offsetPoly.Dispose()

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ed.WriteMessage(vbLf & "CreateOffsetPolyline Error: " & ex.Message)
                ed.WriteMessage(vbLf & ex.StackTrace) ' Print the full stack trace to understand where the error occurred
            End Try
        End Using

    End Sub


    ''' <summary>
    ''' Draws a point, a tick line and a chainage label at a distance along the picked polyline,
    ''' each tagged with NewObjectId. SetBack, TxtHeight, TxtOffset and PntSize are read from the
    ''' shared fields.
    ''' </summary>
    Private Sub PointToLength_Function(per As PromptEntityResult, distance As Double, TagName_Point As String, TagName_Text As String, NewObjectId As String)

        Dim doc = Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor
        ' Pdmode and Pdsize are drawing-wide settings, so this restyles every point in the
        ' drawing. Mode 34 is a circle with a cross, and the size is taken from the XML PointSize.
        db.Pdmode = 34
        db.Pdsize = PntSize


        'Add the Text Style
        Module_ddTextStyle.Sub_AddTextStyle_Simplex()
        'Add the Layers---If Missing
        Module_Functions_Layers.AddLay(LayerAll_Output.Trim, CInt(Col_Output))
        Module_Functions_Layers.AddLay(LayerAll_WorkingWid.Trim, CInt(Col_WrkWid))
        Module_Functions_Layers.AddLay(LayerAll_VehicleInt.Trim, CInt(Col_WrkInt))

        Using trl = db.TransactionManager.StartTransaction()
            Try
                ' Open the selected polyline for reading
                Dim pline = CType(trl.GetObject(per.ObjectId, OpenMode.ForRead), Polyline)

                ' Validate distance against polyline length to prevent null returns
                Dim polyLength As Double = pline.Length
                ' Out-of-range distances are reported and skipped, because GetPointAtDist cannot
                ' evaluate them.
                If distance < 0 OrElse distance > polyLength Then
                    ed.WriteMessage(vbLf & "Skipping point - distance {0} is out of range (0 to {1}).", distance, polyLength)
                    trl.Commit()
                    Return
                End If
                ' Get the target point at the specified distance
                Dim targetPoint As Point3d = pline.GetPointAtDist(distance)
                ' Compute the normal vector at the specified distance
                Dim tangentVector = pline.GetFirstDerivative(targetPoint).GetNormal
                ' Get the perpendicular offset vector (assuming outside offset = 90-degree CCW rotation)
                Dim offsetVector As New Vector3d(-tangentVector.Y, tangentVector.X, 0)
                'Label Angle
                Dim textAngle As Double
                ' The tangent angle minus 90 degrees makes the text read along the right-hand
                ' normal, away from the tick line.
                textAngle = Math.Atan2(tangentVector.Y, tangentVector.X) - Math.PI / 2
                ' Calculate the endpoint of the offset line (setback in m)
                Dim offsetEndPoint = targetPoint + (offsetVector * SetBack)
                ' The text sits on the side opposite the tick line, at TxtHeight times TxtOffset.
                ' For example, 1 x 0.5 = 0.5 units.
                Dim textEndPoint = targetPoint + (offsetVector * (TxtHeight * -TxtOffset))


                ' Add creation code within the existing transaction scope
                Dim btr = CType(trl.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                'AddNewDbPoint code at targetPoint
                Dim newPoint = New DBPoint(targetPoint)
                newPoint.Layer = LayerAll_Output
                newPoint.ColorIndex = 256 ' Set to "bylayer" (ByLayer)
                btr.AppendEntity(newPoint)
                trl.AddNewlyCreatedDBObject(newPoint, True)
                'Add x_2no Record to object
                Module_AddxRecords.AddX_2No_RecordToObject(newPoint, "OutPut", TagName_Point, NewObjectId, trl)

                'Line from AddNewDbPoint to setback distance
                Dim offsetLine = New Polyline()
                offsetLine.AddVertexAt(0, New Point2d(targetPoint.X, targetPoint.Y), 0, 0, 0)
                offsetLine.AddVertexAt(1, New Point2d(offsetEndPoint.X, offsetEndPoint.Y), 0, 0, 0)
                offsetLine.Layer = LayerAll_Output
                offsetLine.ColorIndex = 256 ' Set to "bylayer" (ByLayer)
                btr.AppendEntity(offsetLine)
                trl.AddNewlyCreatedDBObject(offsetLine, True)
                'Add x_2no Record to object
                Module_AddxRecords.AddX_2No_RecordToObject(offsetLine, "OutPut", "Polyline", NewObjectId, trl)

                ' Create text at the offset line endpoint with CHAINAGE DISTANCE
                Dim chainageText As New DBText()
                chainageText.Position = textEndPoint
                chainageText.Height = TxtHeight
                ' Shows the chainage to two decimals, so 12.3456 becomes "12.35", using the
                ' current culture's decimal separator.
                chainageText.TextString = distance.ToString("F2")
                chainageText.Rotation = textAngle
                chainageText.HorizontalMode = TextHorizontalMode.TextLeft
                chainageText.VerticalMode = TextVerticalMode.TextVerticalMid
                chainageText.AlignmentPoint = textEndPoint
                chainageText.Layer = LayerAll_Output
                chainageText.ColorIndex = 256 ' Set to "bylayer" (ByLayer)
                ' Use the "simplex" text style if it exists
                Dim textStyleTbl = CType(trl.GetObject(db.TextStyleTableId, OpenMode.ForRead), TextStyleTable)
                If textStyleTbl.Has("simplex") Then
                    chainageText.TextStyleId = textStyleTbl("simplex")
                End If
                btr.AppendEntity(chainageText)
                trl.AddNewlyCreatedDBObject(chainageText, True)
                'Add x_2no Record to object
                Module_AddxRecords.AddX_2No_RecordToObject(chainageText, "OutPut", TagName_Text, NewObjectId, trl)

                ' Commit the transaction
                trl.Commit()
                pline.Dispose()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ed.WriteMessage(vbLf & "PointToLength Error at distance {0}: {1}", distance, ex.Message)
                ed.WriteMessage(vbLf & ex.StackTrace)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Maps the working-width classes W1 to W8 to offset widths by exact, case-sensitive match.
    ''' Anything else gives 0.6. The value is also echoed to the command line.
    ''' </summary>
    Private Function GetWidthOutput_W(Type_W As String) As Double
        Dim Value As Double = 0.6

        If Type_W = "W1" Then
            Value = 0.6
        ElseIf Type_W = "W2" Then
            Value = 0.8
        ElseIf Type_W = "W3" Then
            Value = 1
        ElseIf Type_W = "W4" Then
            Value = 1.3
        ElseIf Type_W = "W5" Then
            Value = 1.7
        ElseIf Type_W = "W6" Then
            Value = 2.1
        ElseIf Type_W = "W7" Then
            Value = 2.5
        ElseIf Type_W = "W8" Then
            Value = 3.5
        End If

        ' Get the current editor from the document manager
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor

        ' Include the value in a properly formatted message
        ed.WriteMessage(vbLf & "Max W/N Value:  {0}", Value.ToString())
        Return Value

    End Function

    ''' <summary>
    ''' Maps VI1 to VI8 to offset widths. VI9, "N/A" and any other text give 3.5.
    ''' </summary>
    Private Function GetWidthOutput_V(Type_V As String) As Double
        Dim Value As Double = 0.6

        If Type_V = "VI1" Then
            Value = 0.6
        ElseIf Type_V = "VI2" Then
            Value = 0.8
        ElseIf Type_V = "VI3" Then
            Value = 1
        ElseIf Type_V = "VI4" Then
            Value = 1.3
        ElseIf Type_V = "VI5" Then
            Value = 1.7
        ElseIf Type_V = "VI6" Then
            Value = 2.1
        ElseIf Type_V = "VI7" Then
            Value = 2.5
        ElseIf Type_V = "VI8" Then
            Value = 3.5
        ElseIf Type_V = "VI9" Then
            Value = 3.5
        Else
            Value = 3.5
        End If

        ' Get the current editor from the document manager
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor

        ' Include the value in a properly formatted message
        ed.WriteMessage(vbLf & "Max W/N Value:  {0}", Value.ToString())
        Return Value

    End Function

End Class
