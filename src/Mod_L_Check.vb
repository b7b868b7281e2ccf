' Builds the Check ribbon panel on a given tab, matching the panel in Mod_D_Check button for
' button and differing only in the _L_ image resources. Three large buttons send command strings
' through AdskCommandHandler, with icons converted to BitmapImage by getBitmap.
Imports System.Runtime.Caching
Module Mod_L_Check

    ''' <summary>
    ''' Each call creates a fresh panel, so a second call on the same tab adds a second Check panel.
    ''' </summary>
    Sub Pnl_L_Check(ByVal ribTab As Autodesk.Windows.RibbonTab)
        Dim rPanSrc_One As New Autodesk.Windows.RibbonPanelSource With {.Title = "Check"}
        Dim rPan_One As New Autodesk.Windows.RibbonPanel With {.Source = rPanSrc_One}
        ribTab.Panels.Add(rPan_One)

        ' The CommandParameter strings, trailing space included, are identical to those in
        ' Mod_D_Check, so both panels hand the handler the same commands.
        Dim rBut_Hb As New Autodesk.Windows.RibbonButton With
            {.Text = "Highlight" & vbCrLf & "Objects",
            .ShowText = True, .ShowImage = True, .CommandParameter = "HighlightObjects ",
            .Image = getBitmap(My.Resources._07_L_HighlightObject_32),
            .LargeImage = getBitmap(My.Resources._07_L_HighlightObject_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_Cse As New Autodesk.Windows.RibbonButton With
            {.Text = "Check" & vbCrLf & "Start End",
            .ShowText = True, .ShowImage = True, .CommandParameter = "CheckStartAndEnd ",
            .Image = getBitmap(My.Resources._05_L_CheckStartEnd_32),
            .LargeImage = getBitmap(My.Resources._05_L_CheckStartEnd_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_P2de As New Autodesk.Windows.RibbonButton With
            {.Text = "Poly 2D" & vbCrLf & "Elevation",
            .ShowText = True, .ShowImage = True, .CommandParameter = "Poly2D_Zval ",
            .Image = getBitmap(My.Resources._03_L_Poly2DElevation_32),
            .LargeImage = getBitmap(My.Resources._03_L_Poly2DElevation_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' The order of these adds fixes the left-to-right order of the buttons on the panel.
        rPanSrc_One.Items.Add(rBut_Hb)
        rPanSrc_One.Items.Add(rBut_Cse)
        rPanSrc_One.Items.Add(rBut_P2de)

    End Sub

End Module
