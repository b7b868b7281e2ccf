''' <summary>
''' Builds a ribbon panel titled Check on the given tab and fills it with three large buttons, each
''' handing a command string to its own AdskCommandHandler. The panel is attached to the tab first
''' and filled afterwards through its RibbonPanelSource.
''' </summary>
Module Mod_D_Check

    Sub Pnl_D_Check(ByVal ribTab As Autodesk.Windows.RibbonTab)
        ' Items go into this source, not into the panel; the panel only wraps the source, so it
        ' shows whatever the source holds.
        Dim rPanSrc_One As New Autodesk.Windows.RibbonPanelSource With {.Title = "Check"}
        Dim rPan_One As New Autodesk.Windows.RibbonPanel With {.Source = rPanSrc_One}
        ribTab.Panels.Add(rPan_One)

        ' One 32-pixel resource, converted by getBitmap, serves as both the small and the large
        ' image, and the trailing space in CommandParameter stays part of the string the handler
        ' receives.
        Dim rBut_Hb As New Autodesk.Windows.RibbonButton With
            {.Text = "Highlight" & vbCrLf & "Objects",
            .ShowText = True, .ShowImage = True, .CommandParameter = "HighlightObjects ",
            .Image = getBitmap(My.Resources._07_D_HighlightObject_32),
            .LargeImage = getBitmap(My.Resources._07_D_HighlightObject_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_Cse As New Autodesk.Windows.RibbonButton With
            {.Text = "Check" & vbCrLf & "Start End",
            .ShowText = True, .ShowImage = True, .CommandParameter = "CheckStartAndEnd ",
            .Image = getBitmap(My.Resources._05_D_CheckStartEnd_32),
            .LargeImage = getBitmap(My.Resources._05_D_CheckStartEnd_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        Dim rBut_P2de As New Autodesk.Windows.RibbonButton With
            {.Text = "Poly 2D" & vbCrLf & "Elevation",
            .ShowText = True, .ShowImage = True, .CommandParameter = "Poly2D_Zval ",
            .Image = getBitmap(My.Resources._03_D_Poly2DElevation_32),
            .LargeImage = getBitmap(My.Resources._03_D_Poly2DElevation_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = Autodesk.Windows.RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler}

        ' Buttons appear on the panel in the order they are added here.
        rPanSrc_One.Items.Add(rBut_Hb)
        rPanSrc_One.Items.Add(rBut_Cse)
        rPanSrc_One.Items.Add(rBut_P2de)

    End Sub

End Module
