' Builds the "Fences" panel on a given ribbon tab. A titled source is wrapped in a panel and added
' to the tab, then five large buttons are defined and placed in the source. Each button routes its
' CommandParameter string, trailing space kept, to its own AdskCommandHandler instance. The Tag
' and Add buttons sit before a single separator, and the three data buttons sit after it.
Imports Autodesk.Windows

Module Mod_D_HazardsFences

    ''' <summary>
    ''' The panel is appended after any panels already on ribTab, so the caller's call order decides
    ''' where Fences appears. Each call adds one more panel.
    ''' </summary>
    Public Sub Pnl_D_HazardsFences(ribTab As RibbonTab)

        'Titles
        Dim ribPnlSrc1 As RibbonPanelSource = New RibbonPanelSource With {.Title = "Fences"}
        Dim ribPnl1 As RibbonPanel = New RibbonPanel With {.Source = ribPnlSrc1}
        ' Adding the panel before the source has items is fine, because the panel refers to the
        ' same source object that is filled at the end of this method.
        ribTab.Panels.Add(ribPnl1)

        '=========================================================================================================
        '=====  Tag ==============================================================================================

        Dim ribBtn_TagFences As RibbonButton = New RibbonButton With {
            .Text = "Tag (Select)" & vbCrLf & "Fences",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "TagHazardsFences ",
            .Image = getBitmap(My.Resources._02_D_TagFences_32),
            .LargeImage = getBitmap(My.Resources._02_D_TagFences_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' Uses the same layout as the Tag button: a two-line label via vbCrLf, one resource for
        ' both Image and LargeImage, and vertical orientation with Large size so the icon sits
        ' above the text.
        Dim ribBtn_AddFences As RibbonButton = New RibbonButton With {
            .Text = "Add (Draw)" & vbCrLf & "Fences",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "AddHazardsFences ",
            .Image = getBitmap(My.Resources._02_D_AddFences_32),
            .LargeImage = getBitmap(My.Resources._02_D_AddFences_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Add Fencing Data =================================================================================

        Dim ribBtn_AddData As RibbonButton = New RibbonButton With {
            .Text = "Add" & vbCrLf & "Data",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "AddFencing_AddData ",
            .Image = getBitmap(My.Resources._02_D_FencesAddData_32),
            .LargeImage = getBitmap(My.Resources._02_D_FencesAddData_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Delete Fencing Data ==============================================================================

        Dim ribBtn_Delete As RibbonButton = New RibbonButton With {
            .Text = "Delete" & vbCrLf & "Data",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "Delete_Fencing ",
            .Image = getBitmap(My.Resources._02_D_FencesDelete_32),
            .LargeImage = getBitmap(My.Resources._02_D_FencesDelete_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Fencing To Csv ===================================================================================

        Dim ribBtn_ToCsv As RibbonButton = New RibbonButton With {
            .Text = "Fences" & vbCrLf & "To Csv",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "FencingToCsv ",
            .Image = getBitmap(My.Resources._02_D_FencesToCsv_32),
            .LargeImage = getBitmap(My.Resources._02_D_FencesToCsv_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' Items appear in the order they are added here, and the Tag (Select) and Add (Draw)
        ' buttons form the first group.
        ribPnlSrc1.Items.Add(ribBtn_TagFences)
        ribPnlSrc1.Items.Add(ribBtn_AddFences)

        ' This is the only separator in the panel. Unlike the Hazards panel, no separator comes
        ' before the Csv button.
        ribPnlSrc1.Items.Add(New RibbonSeparator)

        ' Add Data, Delete Data and To Csv follow in that order. A new button must be added here
        ' as well as declared above, or it never shows.
        ribPnlSrc1.Items.Add(ribBtn_AddData)
        ribPnlSrc1.Items.Add(ribBtn_Delete)
        ribPnlSrc1.Items.Add(ribBtn_ToCsv)


    End Sub
End Module
