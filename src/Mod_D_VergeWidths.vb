Imports Autodesk.Windows


''' <summary>
''' Holds one routine that builds the Hard Strip verge-widths ribbon panel from four command
''' buttons.
''' </summary>
Module Mod_D_VergeWidths
    ''' <summary>
    ''' Builds the verge-widths panel and appends it to ribTab. A second call adds a second panel.
    ''' </summary>
    Public Sub Pnl_D_VergeWidths(ByVal ribTab As RibbonTab)

        ' The title set on this source is the panel's caption. Items are added to the source, and
        ' the RibbonPanel shows them through Source.
        Dim objRibPanel1FR As RibbonPanelSource
        objRibPanel1FR = New RibbonPanelSource
        objRibPanel1FR.Title = "Hard Strip - Verge Widths"
        Dim RibPanel1FR As RibbonPanel = New RibbonPanel
        RibPanel1FR.Source = objRibPanel1FR

        ' Appended after the panels ribTab already holds, so call order decides where this panel
        ' sits on the tab.
        ribTab.Panels.Add(RibPanel1FR)

        Dim objRibItem2FR1 As RibbonButton
        objRibItem2FR1 = New RibbonButton
        ' vbCrLf splits the label onto two lines under the large, vertical image. All three main
        ' buttons use this two-line form.
        objRibItem2FR1.Text = "Verge" & vbCrLf & "Widths"
        objRibItem2FR1.ShowText = True
        objRibItem2FR1.ShowImage = True
        ' The trailing space acts as Enter after the command name, the same as on the Earthworks
        ' buttons.
        objRibItem2FR1.CommandParameter = "VergeWidths "
        objRibItem2FR1.Image = Module_RibbonGetImage.getBitmap(My.Resources._07_D_VergeWidths_32)
        objRibItem2FR1.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._07_D_VergeWidths_32)
        objRibItem2FR1.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem2FR1.Size = RibbonItemSize.Large
        ' Each button gets its own AdskCommandHandler. The buttons differ only in label, image and
        ' CommandParameter.
        objRibItem2FR1.CommandHandler = New AdskCommandHandler

        Dim objRibItem2FR2 As RibbonButton
        objRibItem2FR2 = New RibbonButton
        objRibItem2FR2.Text = "Delete" & vbCrLf & "Data"
        objRibItem2FR2.ShowText = True
        objRibItem2FR2.ShowImage = True
        ' Delete Data runs DeleteVergeWidths, a command separate from VergeWidths.
        objRibItem2FR2.CommandParameter = "DeleteVergeWidths "
        objRibItem2FR2.Image = Module_RibbonGetImage.getBitmap(My.Resources._07_D_DeleteVergeWidths_32)
        objRibItem2FR2.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._07_D_DeleteVergeWidths_32)
        objRibItem2FR2.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem2FR2.Size = RibbonItemSize.Large
        objRibItem2FR2.CommandHandler = New AdskCommandHandler

        Dim objRibItem2FR3 As RibbonButton
        objRibItem2FR3 = New RibbonButton
        objRibItem2FR3.Text = "Verge Widths" & vbCrLf & "to .csv"
        objRibItem2FR3.ShowText = True
        objRibItem2FR3.ShowImage = True
        objRibItem2FR3.CommandParameter = "VergeWidthsToCsv "
        objRibItem2FR3.Image = Module_RibbonGetImage.getBitmap(My.Resources._07_D_ReportToCsv_32)
        objRibItem2FR3.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._07_D_ReportToCsv_32)
        objRibItem2FR3.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem2FR3.Size = RibbonItemSize.Large
        objRibItem2FR3.CommandHandler = New AdskCommandHandler


        Dim objRibItem2FR6 As RibbonButton
        objRibItem2FR6 = New RibbonButton
        objRibItem2FR6.Text = "  Verge Widths check"
        objRibItem2FR6.ShowText = True
        objRibItem2FR6.ShowImage = True
        objRibItem2FR6.CommandParameter = "VergeWidthsCheck "
        objRibItem2FR6.Image = Module_RibbonGetImage.getBitmap(My.Resources._06_D_VergeWidths_Check_32)
        objRibItem2FR6.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._06_D_VergeWidths_Check_32)
        ' Horizontal with a leading space in the label, matching the check button in the
        ' Earthworks panel.
        objRibItem2FR6.Orientation = System.Windows.Controls.Orientation.Horizontal
        ' All four buttons are Large; the check button differs from the others only by being
        ' horizontal.
        objRibItem2FR6.Size = RibbonItemSize.Large
        objRibItem2FR6.CommandHandler = New AdskCommandHandler


        ' These three sit left to right on the always-visible part of the panel in this order:
        ' Verge Widths, Delete Data, then to .csv.
        objRibPanel1FR.Items.Add(objRibItem2FR1)
        objRibPanel1FR.Items.Add(objRibItem2FR2)
        objRibPanel1FR.Items.Add(objRibItem2FR3)
        ' Only the check button goes to the slide-out part, which shows when the panel is
        ' expanded.
        objRibPanel1FR.Items.Add(New RibbonPanelBreak)
        objRibPanel1FR.Items.Add(objRibItem2FR6)

    End Sub
End Module
