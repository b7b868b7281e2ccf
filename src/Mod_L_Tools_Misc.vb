''' <summary>
''' Adds a Tools ribbon panel with three large buttons to a given tab. Its text and command strings
''' match Mod_D_Tools_Misc exactly, and only the _L_ image resources differ. Each button carries its
''' own AdskCommandHandler and an icon converted by getBitmap.
''' </summary>
Module Mod_L_Tools_Misc
    ''' <summary>
    ''' Adds a Ribbon Panel for Ribbon Tab
    ''' </summary>
    ''' <param name="ribTab">tab to add panel to</param>
    Sub Pnl_L_Tools_Misc(ByVal ribTab As Autodesk.Windows.RibbonTab)
        ' Calling this twice on one tab creates two Tools panels, because nothing checks for an
        ' existing panel.
        Dim rPanSrc_One As New Autodesk.Windows.RibbonPanelSource With {.Title = "Tools"}
        Dim rPan_One As New Autodesk.Windows.RibbonPanel With {.Source = rPanSrc_One}
        ribTab.Panels.Add(rPan_One)

        ' getBitmap PNG-encodes the resource into a memory stream for a new BitmapImage. It runs
        ' twice per button because Image and LargeImage are set separately from the same 32-pixel
        ' bitmap.
        Dim rBut_DataAll As New Autodesk.Windows.RibbonButton With
            {.Text = "Delete" & vbCrLf & "All Data",
            .ShowText = True, .ShowImage = True, .CommandParameter = "DeleteAllData ",
            .Image = getBitmap(My.Resources._09_L_DeleteAllData_32),
            .LargeImage = getBitmap(My.Resources._09_L_DeleteAllData_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_TextToLevel As New Autodesk.Windows.RibbonButton With
            {.Text = "Text To" & vbCrLf & "Level",
            .ShowText = True, .ShowImage = True, .CommandParameter = "TextToLevel ",
            .Image = getBitmap(My.Resources._09_L_TextToLevel_32),
            .LargeImage = getBitmap(My.Resources._09_L_TextToLevel_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_PurgeAll As New Autodesk.Windows.RibbonButton With
            {.Text = "Purge" & vbCrLf & "all",
            .ShowText = True, .ShowImage = True, .CommandParameter = "PurgeAll ",
            .Image = getBitmap(My.Resources._09_L_PurgeAll_32),
            .LargeImage = getBitmap(My.Resources._09_L_PurgeAll_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' The add order sets the display order: Delete All Data, Text To Level, Purge all.
        rPanSrc_One.Items.Add(rBut_DataAll)
        rPanSrc_One.Items.Add(rBut_TextToLevel)
        rPanSrc_One.Items.Add(rBut_PurgeAll)

    End Sub
End Module
