Imports Autodesk.Windows


''' <summary>
''' Holds a single routine that builds the Tools ribbon panel. Nothing here runs a command itself:
''' each item only carries a command string in CommandParameter and an AdskCommandHandler.
''' </summary>
Module Mod_D_Tools

        ''' <summary>
        ''' Builds the Tools panel with the licence, help, theme and about buttons and appends it to
        ''' ribTab. Each call adds another panel.
        ''' </summary>
        Public Sub Pnl_D_Tools(ByVal ribTab As RibbonTab)

            ' Items are put into this source rather than into the panel. The RibbonPanel below
            ' shows them through its Source property, so the title and items set here are what
            ' appear on the ribbon.
            Dim objRibPanelMain8FT As RibbonPanelSource
            objRibPanelMain8FT = New RibbonPanelSource
            objRibPanelMain8FT.Title = "Tools"
            Dim RibPanelMain8FT As RibbonPanel = New RibbonPanel
            RibPanelMain8FT.Source = objRibPanelMain8FT

            ' The panel is appended after whatever panels ribTab already holds, so the order in
            ' which the panel-building routines are called sets where this panel sits on the tab.
            ribTab.Panels.Add(RibPanelMain8FT)


            Dim objRibItem8FT2 As RibbonButton
            objRibItem8FT2 = New RibbonButton
            ' The leading spaces match the other dropdown and row labels in these panels.
            objRibItem8FT2.Text = "  Activate Licence"
            objRibItem8FT2.ShowText = True
            objRibItem8FT2.ShowImage = True
            ' Every CommandParameter in this panel ends with a space, the same convention the
            ' verge-widths buttons use to end the command name.
            objRibItem8FT2.CommandParameter = "ActivateLicence "
            ' Image and LargeImage come from the same resource, so the picture is the same
            ' whichever one the ribbon uses for the item's size.
            objRibItem8FT2.Image = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Login_32)
            objRibItem8FT2.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Login_32)
            ' Horizontal places the text beside the image, so each dropdown entry reads as a
            ' single row.
            objRibItem8FT2.Orientation = System.Windows.Controls.Orientation.Horizontal
            objRibItem8FT2.Size = RibbonItemSize.Large
            ' Each item gets its own new handler instance. Only CommandParameter tells the
            ' buttons' commands apart.
            objRibItem8FT2.CommandHandler = New AdskCommandHandler

            Dim objRibItem8FT3 As RibbonButton
            objRibItem8FT3 = New RibbonButton
            objRibItem8FT3.Text = "  Deactivate Licence"
            objRibItem8FT3.ShowText = True
            objRibItem8FT3.ShowImage = True
            ' Deactivate Licence has the same layout as Activate Licence; only the label, command
            ' and image differ.
            objRibItem8FT3.CommandParameter = "DeactivateLicence "
            objRibItem8FT3.Image = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Release_32)
            objRibItem8FT3.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Release_32)
            objRibItem8FT3.Orientation = System.Windows.Controls.Orientation.Horizontal
            objRibItem8FT3.Size = RibbonItemSize.Large
            objRibItem8FT3.CommandHandler = New AdskCommandHandler

            Dim objRibItem8FT4 As RibbonButton
            objRibItem8FT4 = New RibbonButton
            objRibItem8FT4.Text = "  Check Licence"
            objRibItem8FT4.ShowText = True
            objRibItem8FT4.ShowImage = True
            ' The label says Check Licence, but the command run is LicenceCheckBool.
            objRibItem8FT4.CommandParameter = "LicenceCheckBool "
            objRibItem8FT4.Image = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Check_32)
            objRibItem8FT4.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Check_32)
            objRibItem8FT4.Orientation = System.Windows.Controls.Orientation.Horizontal
            objRibItem8FT4.Size = RibbonItemSize.Large
            objRibItem8FT4.CommandHandler = New AdskCommandHandler

            Dim objRibItemSplitButtonMain8FT1 As RibbonSplitButton
            objRibItemSplitButtonMain8FT1 = New RibbonSplitButton
            ' vbCrLf splits the label into two lines under the large image, while the dropdown
            ' items keep single-line labels.
            objRibItemSplitButtonMain8FT1.Text = "Activate" & vbCrLf & "Licence"
            objRibItemSplitButtonMain8FT1.ShowText = True
            objRibItemSplitButtonMain8FT1.ShowImage = True
            ' Clicking the main part runs ActivateLicence, the same as the first dropdown item.
            objRibItemSplitButtonMain8FT1.CommandParameter = "ActivateLicence "
            objRibItemSplitButtonMain8FT1.Orientation = System.Windows.Controls.Orientation.Vertical  'For DropDown List
            objRibItemSplitButtonMain8FT1.Size = RibbonItemSize.Large  'For DropDown List
            ' False keeps "Activate Licence" on the button after Deactivate or Check is picked
            ' from the list.
            objRibItemSplitButtonMain8FT1.IsSynchronizedWithCurrentItem = False
            ' The split button's own image is the Activate image, matching its main-part command
            ' and its fixed label.
            objRibItemSplitButtonMain8FT1.Image = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Login_32)
            objRibItemSplitButtonMain8FT1.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._08_D_LicenceSpring_Login_32)

            ' This order is the dropdown order. These three buttons are reached only through the
            ' split button.
            objRibItemSplitButtonMain8FT1.Items.Add(objRibItem8FT2)
            objRibItemSplitButtonMain8FT1.Items.Add(objRibItem8FT3)
            objRibItemSplitButtonMain8FT1.Items.Add(objRibItem8FT4)

            ' This handler serves the main part of the split button; the dropdown items use the
            ' handlers set on them above.
            objRibItemSplitButtonMain8FT1.CommandHandler = New AdskCommandHandler

            Dim objRibItem8FT5 As RibbonButton
            objRibItem8FT5 = New RibbonButton
            ' The label is split over two lines in the same style as the split button's label.
            objRibItem8FT5.Text = "RRRAP" & vbCrLf & "Help"
            objRibItem8FT5.ShowText = True
            objRibItem8FT5.ShowImage = True
            objRibItem8FT5.CommandParameter = "RRRAP_Help "
            objRibItem8FT5.Image = Module_RibbonGetImage.getBitmap(My.Resources._09_D_Help_32)
            objRibItem8FT5.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._09_D_Help_32)
            ' Vertical and large, so Help stands as a full-height button next to the split button
            ' rather than as a row.
            objRibItem8FT5.Orientation = System.Windows.Controls.Orientation.Vertical
            objRibItem8FT5.Size = RibbonItemSize.Large
            objRibItem8FT5.CommandHandler = New AdskCommandHandler

            Dim objRibItem8FT7 As RibbonButton
            objRibItem8FT7 = New RibbonButton
            objRibItem8FT7.Text = "  Set Theme Dark Light"
            objRibItem8FT7.ShowText = True
            objRibItem8FT7.ShowImage = True
            ' The theme button carries SetDarkAndLight_Main and is horizontal, so it fits one row
            ' in the slide-out part.
            objRibItem8FT7.CommandParameter = "SetDarkAndLight_Main "
            objRibItem8FT7.Image = Module_RibbonGetImage.getBitmap(My.Resources._09_D_ThemeSwap_32)
            objRibItem8FT7.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._09_D_ThemeSwap_32)
            objRibItem8FT7.Orientation = System.Windows.Controls.Orientation.Horizontal
            objRibItem8FT7.Size = RibbonItemSize.Large
            objRibItem8FT7.CommandHandler = New AdskCommandHandler


            Dim objRibItem8FT8 As RibbonButton
            objRibItem8FT8 = New RibbonButton
            objRibItem8FT8.Text = "  About RRRAP"
            objRibItem8FT8.ShowText = True
            objRibItem8FT8.ShowImage = True
            objRibItem8FT8.CommandParameter = "AboutRRRAP "
            objRibItem8FT8.Image = Module_RibbonGetImage.getBitmap(My.Resources._09_D_About_32)
            objRibItem8FT8.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._09_D_About_32)
            objRibItem8FT8.Orientation = System.Windows.Controls.Orientation.Horizontal
            objRibItem8FT8.Size = RibbonItemSize.Large
            objRibItem8FT8.CommandHandler = New AdskCommandHandler

            ' The main part of the panel holds just these two items, in this left-to-right order:
            ' the split button, then Help.
            objRibPanelMain8FT.Items.Add(objRibItemSplitButtonMain8FT1)
            objRibPanelMain8FT.Items.Add(objRibItem8FT5)

            ' Theme and About go in the slide-out part, one per row because of the row break.
            objRibPanelMain8FT.Items.Add(New RibbonPanelBreak)
            objRibPanelMain8FT.Items.Add(objRibItem8FT7)

            objRibPanelMain8FT.Items.Add(New RibbonRowBreak)
            ' About is the last item, so it sits on the second row of the slide-out part, under
            ' Theme.
            objRibPanelMain8FT.Items.Add(objRibItem8FT8)

        End Sub

End Module
