''' <summary>
''' Adds a Tools panel to a given ribbon tab, holding three large buttons whose command strings go
''' to AdskCommandHandler instances. It follows the same steps as the Check panels: attach the
''' panel, build each button with an icon converted by getBitmap, then fill the panel source in
''' display order.
''' </summary>
Module Mod_D_Tools_Misc
    ''' <summary>
    ''' Adds a Ribbon Panel for Ribbon Tab
    ''' </summary>
    ''' <param name="ribTab">tab to add panel to</param>
    Sub Pnl_D_Tools_Misc(ByVal ribTab As Autodesk.Windows.RibbonTab)
        ' The panel is attached while it is still empty and only gets its buttons from the
        ' Items.Add calls below.
        Dim rPanSrc_One As New Autodesk.Windows.RibbonPanelSource With {.Title = "Tools"}
        Dim rPan_One As New Autodesk.Windows.RibbonPanel With {.Source = rPanSrc_One}
        ribTab.Panels.Add(rPan_One)

        ' The vbCrLf in the label gives a two-line caption, each button gets a separate handler
        ' object, and CommandParameter keeps its trailing space as written.
        Dim rBut_DataAll As New Autodesk.Windows.RibbonButton With
            {.Text = "Delete" & vbCrLf & "All Data",
            .ShowText = True, .ShowImage = True, .CommandParameter = "DeleteAllData ",
            .Image = getBitmap(My.Resources._09_D_DeleteAllData_32),
            .LargeImage = getBitmap(My.Resources._09_D_DeleteAllData_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_TextToLevel As New Autodesk.Windows.RibbonButton With
            {.Text = "Text To" & vbCrLf & "Level",
            .ShowText = True, .ShowImage = True, .CommandParameter = "TextToLevel ",
            .Image = getBitmap(My.Resources._09_D_TextToLevel_32),
            .LargeImage = getBitmap(My.Resources._09_D_TextToLevel_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_PurgeAll As New Autodesk.Windows.RibbonButton With
            {.Text = "Purge" & vbCrLf & "all",
            .ShowText = True, .ShowImage = True, .CommandParameter = "PurgeAll ",
            .Image = getBitmap(My.Resources._09_D_PurgeAll_32),
            .LargeImage = getBitmap(My.Resources._09_D_PurgeAll_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        rPanSrc_One.Items.Add(rBut_DataAll)
        rPanSrc_One.Items.Add(rBut_TextToLevel)
        rPanSrc_One.Items.Add(rBut_PurgeAll)

    End Sub
End Module
