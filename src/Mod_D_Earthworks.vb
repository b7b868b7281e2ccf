' Builds the Earthworks ribbon panel and appends it to the tab passed in. Each button gets a
' command string in CommandParameter, its own new AdskCommandHandler, and one bitmap resource used
' for both Image and LargeImage. The two delete commands are grouped under a split button. The
' critical-slope and check commands sit after a panel break, one per row. The sub only appends, so
' calling it twice on the same tab adds a second Earthworks panel.
Imports Autodesk.Windows


Module Mod_D_Earthworks
    ''' <summary>
    ''' ribTab must already exist and be non-null. Nothing is returned; the panel reaches the user
    ''' only through ribTab.Panels.
    ''' </summary>
    Public Sub Pnl_D_Earthworks(ByVal ribTab As RibbonTab)

        Dim objRibPanel1DR As RibbonPanelSource
        objRibPanel1DR = New RibbonPanelSource
        objRibPanel1DR.Title = "Earthworks"
        Dim RibPanel1DR As RibbonPanel = New RibbonPanel
        ' The panel and this source object are linked here, so items added to objRibPanel1DR at
        ' the end of the sub still show in this panel, even though the panel joins the tab first.
        RibPanel1DR.Source = objRibPanel1DR

        ribTab.Panels.Add(RibPanel1DR)

        ' Each vertical button follows the same pattern: a two-line label split with vbCrLf, a
        ' command string ending in a space, one resource for both image sizes, a large size and a
        ' fresh handler. Keep the trailing space when adding commands, to match the others here.
        Dim objRibItem1DR1 As RibbonButton
        objRibItem1DR1 = New RibbonButton
        objRibItem1DR1.Text = "Get Back" & vbCrLf & "Points"
        objRibItem1DR1.ShowText = True
        objRibItem1DR1.ShowImage = True
        objRibItem1DR1.CommandParameter = "GetBackPoints "
        objRibItem1DR1.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_GetBackPoints_32)
        objRibItem1DR1.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_GetBackPoints_32)
        objRibItem1DR1.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem1DR1.Size = RibbonItemSize.Large
        objRibItem1DR1.CommandHandler = New AdskCommandHandler

        Dim objRibItem1DR2 As RibbonButton
        objRibItem1DR2 = New RibbonButton
        objRibItem1DR2.Text = "Add" & vbCrLf & "Data"
        objRibItem1DR2.ShowText = True
        objRibItem1DR2.ShowImage = True
        objRibItem1DR2.CommandParameter = "Earthworks "
        objRibItem1DR2.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_Earthworks_32)
        objRibItem1DR2.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_Earthworks_32)
        objRibItem1DR2.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem1DR2.Size = RibbonItemSize.Large
        objRibItem1DR2.CommandHandler = New AdskCommandHandler

        ' This button and objRibItem1DR11 are never added to the panel directly; they appear only
        ' as entries in the split button's drop-down list.
        Dim objRibItem1DR3 As RibbonButton
        objRibItem1DR3 = New RibbonButton
        objRibItem1DR3.Text = " Earthworks"
        objRibItem1DR3.ShowText = True
        objRibItem1DR3.ShowImage = True
        objRibItem1DR3.CommandParameter = "DeleteEarthworks "
        objRibItem1DR3.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_DeleteEarthworks_32)
        objRibItem1DR3.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_DeleteEarthworks_32)
        objRibItem1DR3.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem1DR3.Size = RibbonItemSize.Large
        objRibItem1DR3.CommandHandler = New AdskCommandHandler

        Dim objRibItem1DR11 As RibbonButton
        objRibItem1DR11 = New RibbonButton
        objRibItem1DR11.Text = " Earthworks Construction"
        objRibItem1DR11.ShowText = True
        objRibItem1DR11.ShowImage = True
        objRibItem1DR11.CommandParameter = "DeleteEarthworksConstruction "
        objRibItem1DR11.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_DeleteEarthworksConst_32)
        objRibItem1DR11.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_DeleteEarthworksConst_32)
        objRibItem1DR11.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem1DR11.Size = RibbonItemSize.Large
        objRibItem1DR11.CommandHandler = New AdskCommandHandler

        ' Clicking the main part of the split button runs DeleteEarthworks, the same command as
        ' its first entry. The arrow opens both delete entries, so the construction delete is
        ' reached only from the list.
        Dim objRibItemSplitButton As RibbonSplitButton
        objRibItemSplitButton = New RibbonSplitButton
        objRibItemSplitButton.Text = "Delete" & vbCrLf & "Data"
        objRibItemSplitButton.ShowText = True
        objRibItemSplitButton.ShowImage = True
        objRibItemSplitButton.CommandParameter = "DeleteEarthworks "
        objRibItemSplitButton.Orientation = System.Windows.Controls.Orientation.Vertical  'For DropDown List
        objRibItemSplitButton.Size = RibbonItemSize.Large  'For DropDown List
        ' False keeps the split button showing its own Delete Data text and image, instead of
        ' taking on whichever entry was last picked from the list.
        objRibItemSplitButton.IsSynchronizedWithCurrentItem = False
        objRibItemSplitButton.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_DeleteEarthworks_32)
        objRibItemSplitButton.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_DeleteEarthworks_32)

        objRibItemSplitButton.Items.Add(objRibItem1DR3)
        objRibItemSplitButton.Items.Add(objRibItem1DR11)

        ' The split button gets its own handler, separate from those of its two entries, so its
        ' main click is handled even though its entries carry their own handlers.
        objRibItemSplitButton.CommandHandler = New AdskCommandHandler

        Dim objRibItem1DR4 As RibbonButton
        objRibItem1DR4 = New RibbonButton
        objRibItem1DR4.Text = "Earthworks" & vbCrLf & "to .csv"
        objRibItem1DR4.ShowText = True
        objRibItem1DR4.ShowImage = True
        objRibItem1DR4.CommandParameter = "EarthworksToCsv "
        objRibItem1DR4.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_EarthworksToCsv_32)
        objRibItem1DR4.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_EarthworksToCsv_32)
        objRibItem1DR4.Orientation = System.Windows.Controls.Orientation.Vertical
        objRibItem1DR4.Size = RibbonItemSize.Large
        objRibItem1DR4.CommandHandler = New AdskCommandHandler

        ' This button and the two after it use Horizontal orientation, so the icon sits beside a
        ' single-line label. That lets each one fill a single row after the panel break.
        Dim objRibItem1DR5 As RibbonButton
        objRibItem1DR5 = New RibbonButton
        objRibItem1DR5.Text = "  Add Critical Slope"  'Space as a work around cust is activated on the same panel as add data
        objRibItem1DR5.ShowText = True
        objRibItem1DR5.ShowImage = True
        objRibItem1DR5.CommandParameter = "CriticalSlopes "
        objRibItem1DR5.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_CriticalSlope_32)
        objRibItem1DR5.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_CriticalSlope_32)
        objRibItem1DR5.Orientation = System.Windows.Controls.Orientation.Horizontal
        objRibItem1DR5.Size = RibbonItemSize.Large
        objRibItem1DR5.CommandHandler = New AdskCommandHandler

        Dim objRibItem1DR10 As RibbonButton
        objRibItem1DR10 = New RibbonButton
        objRibItem1DR10.Text = "  Delete Critical Slope (And vertex.)"  'Space as a work around cust is activated on the same panel as add data
        objRibItem1DR10.ShowText = True
        objRibItem1DR10.ShowImage = True
        objRibItem1DR10.CommandParameter = "CriticalSlopeDelete "
        objRibItem1DR10.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_L_CriticalSlopeDelete_32)
        objRibItem1DR10.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_L_CriticalSlopeDelete_32)
        objRibItem1DR10.Orientation = System.Windows.Controls.Orientation.Horizontal
        objRibItem1DR10.Size = RibbonItemSize.Large
        objRibItem1DR10.CommandHandler = New AdskCommandHandler

        Dim objRibItem1DR6 As RibbonButton
        objRibItem1DR6 = New RibbonButton
        objRibItem1DR6.Text = "  Earthworks - Check for required alignments"  'Space as a work around cust is activated on the same panel as add data
        objRibItem1DR6.ShowText = True
        objRibItem1DR6.ShowImage = True
        objRibItem1DR6.CommandParameter = "EarthworksCheck "
        objRibItem1DR6.Image = Module_RibbonGetImage.getBitmap(My.Resources._05_D_Earthworks_Check_32)
        objRibItem1DR6.LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._05_D_Earthworks_Check_32)
        objRibItem1DR6.Orientation = System.Windows.Controls.Orientation.Horizontal
        objRibItem1DR6.Size = RibbonItemSize.Large
        objRibItem1DR6.CommandHandler = New AdskCommandHandler

        ' The order of these adds is the order on screen: Get Back Points, a separator, Add Data,
        ' the Delete split button, a separator, then the CSV export button.
        objRibPanel1DR.Items.Add(objRibItem1DR1)
        objRibPanel1DR.Items.Add(New RibbonSeparator)
        objRibPanel1DR.Items.Add(objRibItem1DR2)
        objRibPanel1DR.Items.Add(objRibItemSplitButton)
        objRibPanel1DR.Items.Add(New RibbonSeparator)
        objRibPanel1DR.Items.Add(objRibItem1DR4)
        ' Items after RibbonPanelBreak go to the panel's slide-out area rather than the row that
        ' is always visible.
        objRibPanel1DR.Items.Add(New RibbonPanelBreak)
        objRibPanel1DR.Items.Add(objRibItem1DR5)
        ' Each RibbonRowBreak starts a new row, so the three slide-out buttons stack one above
        ' another instead of sitting side by side.
        objRibPanel1DR.Items.Add(New RibbonRowBreak)
        objRibPanel1DR.Items.Add(objRibItem1DR10)
        objRibPanel1DR.Items.Add(New RibbonRowBreak)
        objRibPanel1DR.Items.Add(objRibItem1DR6)
    End Sub
End Module
