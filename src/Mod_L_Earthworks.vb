' Builds the Earthworks panel on the ribbon tab passed in, with one button per earthworks command.
' Each button carries a command string in CommandParameter and its own AdskCommandHandler, which
' receives that string when the button is clicked. The panel is attached to the tab first and
' filled at the end. The order of the final Items.Add calls sets the layout: large vertical
' buttons on the main face, then three horizontal rows after the panel break.
Imports Autodesk.Windows

Module Mod_L_Earthworks
    Sub Pnl_L_Earthworks(ribTab As RibbonTab)
        ' Only the title is set here. The buttons are appended to this source at the end of the
        ' method.
        Dim rPnlSrc As RibbonPanelSource = New RibbonPanelSource() With {
        .Title = "Earthworks"
        }
        ' The panel is added to the tab while still empty. Because rPnl keeps a reference to
        ' rPnlSrc, items appended to the source later still appear in this panel.
        Dim rPnl As RibbonPanel = New RibbonPanel()
        rPnl.Source = rPnlSrc
        ribTab.Panels.Add(rPnl)

        ' vbNewLine splits the label over two lines under the large vertical icon. Every
        ' CommandParameter in this file ends with a space, so keep that form when adding buttons.
        Dim mnuGetBackPoints As New RibbonButton() With {
        .Text = "Get Back" & vbNewLine & "Points",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "GetBackPoints ",
        .Image = getBitmap(My.Resources._05_L_GetBackPoints_32),
        .LargeImage = getBitmap(My.Resources._05_L_GetBackPoints_32),
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }
        Dim mnuAdd As New RibbonButton() With {
        .Text = "Add" & vbNewLine & "Data",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "Earthworks ",
        .Image = getBitmap(My.Resources._05_L_Earthworks_32),
        .LargeImage = getBitmap(My.Resources._05_L_Earthworks_32),
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        ' This button and the next are never added to rPnlSrc directly. They appear only as
        ' drop-down entries of the mnuDelete split button. The leading space in the text is part
        ' of the label.
        Dim mnuDeleteEarthworks As New RibbonButton() With {
        .Text = " Earthworks",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "DeleteEarthworks ",
        .Image = getBitmap(My.Resources._05_L_DeleteEarthworks_32),
        .LargeImage = getBitmap(My.Resources._05_L_DeleteEarthworks_32),
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }
        ' The variable name omits "Delete", but the command sent is the construction delete,
        ' DeleteEarthworksConstruction.
        Dim mnuEarthworksConst As New RibbonButton() With {
        .Text = " Earthworks Construction",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "DeleteEarthworksConstruction ",
        .Image = getBitmap(My.Resources._05_L_DeleteEarthworksConst_32),
        .LargeImage = getBitmap(My.Resources._05_L_DeleteEarthworksConst_32),
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        ' Setting IsSynchronizedWithCurrentItem to False keeps this button's own label, image and
        ' command fixed instead of switching to the last chosen entry. Clicking its main part
        ' therefore always sends "DeleteEarthworks ", the same string as the first entry.
        Dim mnuDelete As New RibbonSplitButton() With {
        .Text = "Delete" & vbNewLine & "Data",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "DeleteEarthworks ",
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .IsSynchronizedWithCurrentItem = False,
        .Image = getBitmap(My.Resources._05_L_DeleteEarthworks_32),
        .LargeImage = getBitmap(My.Resources._05_L_DeleteEarthworks_32),
        .CommandHandler = New AdskCommandHandler()
        }
        ' The order of these two calls is the order of the entries in the drop-down.
        mnuDelete.Items.Add(mnuDeleteEarthworks)
        mnuDelete.Items.Add(mnuEarthworksConst)


        Dim mnuReportEarthworks As New RibbonButton() With {
        .Text = "Earthworks" & vbNewLine & "to .csv",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "EarthworksToCsv ",
        .Image = getBitmap(My.Resources._05_L_ReportToCsv_32),
        .LargeImage = getBitmap(My.Resources._05_L_ReportToCsv_32),
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        ' Horizontal orientation places the icon beside the text. The two leading spaces in the
        ' label pad the text away from the icon, and the same padding is used on every horizontal
        ' button.
        Dim mnuCriticalSlopes As New RibbonButton() With {
        .Text = "  Add Critical Slope",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "CriticalSlopes ",
        .Image = getBitmap(My.Resources._05_L_CriticalSlope_32),
        .LargeImage = getBitmap(My.Resources._05_L_CriticalSlope_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        Dim mnuCriticalSlopesDELETE As New RibbonButton() With {
        .Text = "  Delete Critical Slope (And vertex.)",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "CriticalSlopeDelete ",
        .Image = getBitmap(My.Resources._05_L_CriticalSlopeDelete_32),
        .LargeImage = getBitmap(My.Resources._05_L_CriticalSlopeDelete_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        Dim mnuEarthCheck As New RibbonButton() With {
        .Text = "  Earthworks - Check for required alignments",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "EarthworksCheck ",
        .Image = getBitmap(My.Resources._05_L_Earthworks_Check_32),
        .LargeImage = getBitmap(My.Resources._05_L_Earthworks_Check_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        ' The order of these calls is the display order, and each RibbonSeparator draws a divider
        ' between groups.
        rPnlSrc.Items.Add(mnuGetBackPoints)
        rPnlSrc.Items.Add(New RibbonSeparator)
        rPnlSrc.Items.Add(mnuAdd)
        rPnlSrc.Items.Add(mnuDelete)
        rPnlSrc.Items.Add(New RibbonSeparator)
        rPnlSrc.Items.Add(mnuReportEarthworks)
        ' Items after the RibbonPanelBreak go into the panel's expandable slide-out area rather
        ' than onto its main face.
        rPnlSrc.Items.Add(New RibbonPanelBreak)
        rPnlSrc.Items.Add(mnuCriticalSlopes)
        ' Each RibbonRowBreak starts a new row, so the three horizontal buttons stack one above
        ' another instead of sitting side by side.
        rPnlSrc.Items.Add(New RibbonRowBreak)
        rPnlSrc.Items.Add(mnuCriticalSlopesDELETE)
        rPnlSrc.Items.Add(New RibbonRowBreak)
        rPnlSrc.Items.Add(mnuEarthCheck)

    End Sub
End Module
