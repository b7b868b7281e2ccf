' Adds the "Traffic Signs" panel to a supplied ribbon tab. A titled panel source is wrapped in a
' RibbonPanel and attached to the tab, and five large vertical buttons are declared, each with a
' command string and its own AdskCommandHandler. The buttons are then placed in the source: two
' for tagging or drawing signs, then a separator, then three for data handling and export.
Imports Autodesk.Windows

Module Mod_D_HazardsTrafficSigns

    ''' <summary>
    ''' There is no return value and no check for an existing Traffic Signs panel, so each call adds
    ''' one more panel to ribTab.
    ''' </summary>
    Public Sub Pnl_D_HazardsTrafficSigns(ribTab As RibbonTab)

        'Titles
        Dim ribPnlSrc1 As RibbonPanelSource = New RibbonPanelSource With {.Title = "Traffic Signs"}
        Dim ribPnl1 As RibbonPanel = New RibbonPanel With {.Source = ribPnlSrc1}
        ' The tab holds the panel from this point on, while its contents come from ribPnlSrc1,
        ' which is filled at the end of the method.
        ribTab.Panels.Add(ribPnl1)

        '=========================================================================================================
        '=====  Tag ==============================================================================================

        Dim ribBtn_TagTrafficSigns As RibbonButton = New RibbonButton With {
            .Text = "Tag (Select)" & vbCrLf & "Traffic Signs",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "TagHazardsTrafficSigns ",
            .Image = getBitmap(My.Resources._03_D_TagTrafficSigns_32),
            .LargeImage = getBitmap(My.Resources._03_D_TagTrafficSigns_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' Like the Tag button, this one uses a vbCrLf in Text to give a two-line label under the
        ' icon, and one resource feeds both Image and LargeImage.
        Dim ribBtn_AddTrafficSigns As RibbonButton = New RibbonButton With {
            .Text = "Add (Draw)" & vbCrLf & "Traffic Signs",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "AddHazardsTrafficSigns ",
            .Image = getBitmap(My.Resources._03_D_AddTrafficSigns_32),
            .LargeImage = getBitmap(My.Resources._03_D_AddTrafficSigns_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Add Traffic Sign Data ============================================================================

        Dim ribBtn_AddData As RibbonButton = New RibbonButton With {
            .Text = "Add" & vbCrLf & "Data",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "AddTrafficSigns_Data ",
            .Image = getBitmap(My.Resources._03_D_TrafficSignsAddData_32),
            .LargeImage = getBitmap(My.Resources._03_D_TrafficSignsAddData_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Delete Traffic Sign Data =========================================================================

        Dim ribBtn_DeleteData As RibbonButton = New RibbonButton With {
            .Text = "Delete" & vbCrLf & "Data",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "DeleteTrafficSigns ",
            .Image = getBitmap(My.Resources._03_D_TrafficSignsDelete_32),
            .LargeImage = getBitmap(My.Resources._03_D_TrafficSignsDelete_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Traffic Signs To Csv =============================================================================

        Dim ribBtn_ToCsv As RibbonButton = New RibbonButton With {
            .Text = "Signs" & vbCrLf & "To Csv",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "TrafficSignsToCsv ",
            .Image = getBitmap(My.Resources._03_D_TrafficSignsToCsv_32),
            .LargeImage = getBitmap(My.Resources._03_D_TrafficSignsToCsv_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' Display order follows the order of these Add calls, starting with the selection and
        ' drawing buttons.
        ribPnlSrc1.Items.Add(ribBtn_TagTrafficSigns)
        ribPnlSrc1.Items.Add(ribBtn_AddTrafficSigns)

        ' This separator splits the sign-placement buttons from the data buttons.
        ribPnlSrc1.Items.Add(New RibbonSeparator)

        ' The data buttons sit side by side with no separator between them. Each passes its
        ' CommandParameter, trailing space included, to its own handler instance.
        ribPnlSrc1.Items.Add(ribBtn_AddData)
        ribPnlSrc1.Items.Add(ribBtn_DeleteData)
        ' Signs To Csv is the last item, so anything added after this line would appear to its
        ' right.
        ribPnlSrc1.Items.Add(ribBtn_ToCsv)

    End Sub
End Module
