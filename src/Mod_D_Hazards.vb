' Builds the "Hazards" panel on a ribbon tab passed in by the caller. It creates a panel source
' and attaches it to the tab, defines four large buttons that each carry a command string for an
' AdskCommandHandler, and then fills the source in display order. The only state it changes is the
' tab's Panels collection and the new source's Items.
Imports Autodesk.Windows

Module Mod_D_Hazards

    ''' <summary>
    ''' Nothing here checks for an existing Hazards panel, so each call on the same tab adds another
    ''' one.
    ''' </summary>
    Public Sub Pnl_D_Hazards(ribTab As RibbonTab)

        'Titles
        Dim ribPnlSrc1 As RibbonPanelSource = New RibbonPanelSource With {.Title = "Hazards"}
        Dim ribPnl1 As RibbonPanel = New RibbonPanel With {.Source = ribPnlSrc1}
        ' The panel is attached before any buttons exist. This works because the panel shows
        ' whatever its source holds, so items added to ribPnlSrc1 further down still appear.
        ribTab.Panels.Add(ribPnl1)

        '=========================================================================================================
        '=====  Tag ==============================================================================================

        Dim ribBtn_TagHazards As RibbonButton = New RibbonButton With {
            .Text = "Tag" & vbCrLf & "Hazards",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "TagHazards ",
            .Image = getBitmap(My.Resources._04_D_Tag_Hazards_32),
            .LargeImage = getBitmap(My.Resources._04_D_Tag_Hazards_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Data =============================================================================================

        Dim ribBtn_HazardSurveys As RibbonButton = New RibbonButton With {
            .Text = "Add" & vbCrLf & "Data",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "HazardLines ",
            .Image = getBitmap(My.Resources._04_D_WidthOffsetLines_32),
            .LargeImage = getBitmap(My.Resources._04_D_WidthOffsetLines_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' Every button follows the same pattern. vbCrLf splits the label over two lines, and one
        ' resource serves as both Image and LargeImage. The CommandParameter, trailing space
        ' included, is passed to a new AdskCommandHandler.
        Dim ribBtn_DeleteHazards As RibbonButton = New RibbonButton With {
            .Text = "Delete" & vbCrLf & "Data",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "DeleteHazards ",
            .Image = getBitmap(My.Resources._04_D_DeleteHazards_32),
            .LargeImage = getBitmap(My.Resources._04_D_DeleteHazards_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        '=========================================================================================================
        '=====  Hazards To Csv ===================================================================================

        Dim ribBtn_HazardsToCsv As RibbonButton = New RibbonButton With {
            .Text = "Hazards" & vbCrLf & "to .csv",
            .ShowText = True, .ShowImage = True,
            .CommandParameter = "HazardsToCsv ",
            .Image = getBitmap(My.Resources._04_D_ReportToCsv_32),
            .LargeImage = getBitmap(My.Resources._04_D_ReportToCsv_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical, .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        'Tag
        ribPnlSrc1.Items.Add(ribBtn_TagHazards)
        ' Separators split the row into the Tag, Data and Csv groups, and the order of these Add
        ' calls is the left-to-right order on the panel.
        ribPnlSrc1.Items.Add(New RibbonSeparator)

        'Data
        ribPnlSrc1.Items.Add(ribBtn_HazardSurveys)
        ribPnlSrc1.Items.Add(ribBtn_DeleteHazards)
        ribPnlSrc1.Items.Add(New RibbonSeparator)

        'Csv
        ribPnlSrc1.Items.Add(ribBtn_HazardsToCsv)


    End Sub

End Module
