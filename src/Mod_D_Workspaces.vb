' Builds a Workspaces panel on the given ribbon tab. The panel has a large vertical Earthworks
' button on the left and a row panel that stacks Hazards, Output and Tools. Every button shows
' both text and image, carries its own command string as CommandParameter and gets its own
' AdskCommandHandler instance. The images come from the _10_D_ resource set, and Mod_L_Workspaces
' builds the same layout from the _10_L_ set, so a layout change must be made in both.
Imports Autodesk.Windows
Imports System.Windows.Controls

Module Mod_D_Workspaces
    Public Sub Pnl_D_Workspaces(ribTab As RibbonTab)
        Dim ribPnlSrc_Workspaces As New RibbonPanelSource() With {
            .Title = "Workspaces"
        }

        Dim ribPnl_Workspaces As New RibbonPanel() With {
            .Source = ribPnlSrc_Workspaces
        }
        ' The panel is attached to the tab before its source is filled. Because Source refers to
        ' this same RibbonPanelSource object, the items added to it further down still end up in
        ' this panel.
        ribTab.Panels.Add(ribPnl_Workspaces)

        '**************************************************************************
        'Buttons:

        Dim ribBtn_Earthworks As New RibbonButton() With {
            .Text = "Earthworks" & vbCrLf & "Ribbon",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Earthworks ",
            .Image = getBitmap(My.Resources._10_D_Ribbon_Earthworks_32),
            .LargeImage = getBitmap(My.Resources._10_D_Ribbon_Earthworks_32),
            .Orientation = Orientation.Vertical,
            .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler()
        }

        ' The three standard-size buttons pass their 16 resource to getBitmap for both Image and
        ' LargeImage. Earthworks above uses its 32 resource at Large size.
        Dim ribBtn_Hazards As New RibbonButton() With {
            .Text = "Hazards",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Hazarads ",
            .Image = getBitmap(My.Resources._10_D_Ribbon_Hazards_16),
            .LargeImage = getBitmap(My.Resources._10_D_Ribbon_Hazards_16),
            .Orientation = Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler()
        }

        Dim ribBtn_Output As New RibbonButton() With {
            .Text = "Output",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Output ",
            .Image = getBitmap(My.Resources._10_D_Ribbon_Output_16),
            .LargeImage = getBitmap(My.Resources._10_D_Ribbon_Output_16),
            .Orientation = Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler()
        }

        Dim ribBtn_Tools As New RibbonButton() With {
            .Text = "Tools",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Tools ",
            .Image = getBitmap(My.Resources._10_D_Ribbon_Tools_16),
            .LargeImage = getBitmap(My.Resources._10_D_Ribbon_Tools_16),
            .Orientation = Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler()
        }

        '**************************************************************************
        'Rows:
        Dim ribRow_Earthworks As New RibbonRowPanel

        ' Each RibbonRowBreak starts a new row inside the row panel, so Hazards, Output and Tools
        ' stack as three rows instead of sitting side by side.
        ribRow_Earthworks.Items.Add(ribBtn_Hazards)
        ribRow_Earthworks.Items.Add(New RibbonRowBreak)
        ribRow_Earthworks.Items.Add(ribBtn_Output)
        ribRow_Earthworks.Items.Add(New RibbonRowBreak)
        ribRow_Earthworks.Items.Add(ribBtn_Tools)

        ' The order of adding sets the placement: the large Earthworks button comes first, then
        ' the stacked row beside it.
        ribPnlSrc_Workspaces.Items.Add(ribBtn_Earthworks)
        ribPnlSrc_Workspaces.Items.Add(ribRow_Earthworks)

        '**************************************************************************

    End Sub
End Module
