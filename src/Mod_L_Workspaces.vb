' Adds a Workspaces panel to the given ribbon tab. The panel has one large vertical Earthworks
' button and a row panel holding Hazards, Output and Tools on three rows. Each button shows its
' label and image, stores its command string in CommandParameter and has a separate
' AdskCommandHandler instance. The layout matches Mod_D_Workspaces step for step, and only the
' _10_L_ image resources differ, so both files must change together.
Imports Autodesk.Windows
Imports System.Windows.Controls

Module Mod_L_Workspaces
    Public Sub Pnl_L_Workspaces(ribTab As RibbonTab)
        Dim ribPnlSrc_Workspaces As New RibbonPanelSource() With {
            .Title = "Workspaces"
        }

        Dim ribPnl_Workspaces As New RibbonPanel() With {
            .Source = ribPnlSrc_Workspaces
        }
        ' Adding the panel before any items exist works because the panel keeps a reference to
        ' ribPnlSrc_Workspaces, and everything added to that source below appears in it.
        ribTab.Panels.Add(ribPnl_Workspaces)

        '**************************************************************************
        'Buttons:

        Dim ribBtn_Earthworks As New RibbonButton() With {
            .Text = "Earthworks" & vbCrLf & "Ribbon",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Earthworks ",
            .Image = getBitmap(My.Resources._10_L_Ribbon_Earthworks_32),
            .LargeImage = getBitmap(My.Resources._10_L_Ribbon_Earthworks_32),
            .Orientation = Orientation.Vertical,
            .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler()
        }

        ' Standard-size buttons reuse the same 16 resource for Image and LargeImage. Only the
        ' large Earthworks button uses a 32 resource.
        Dim ribBtn_Hazards As New RibbonButton() With {
            .Text = "Hazards",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Hazarads ",
            .Image = getBitmap(My.Resources._10_L_Ribbon_Hazards_16),
            .LargeImage = getBitmap(My.Resources._10_L_Ribbon_Hazards_16),
            .Orientation = Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler()
        }

        Dim ribBtn_Output As New RibbonButton() With {
            .Text = "Output",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Output ",
            .Image = getBitmap(My.Resources._10_L_Ribbon_Output_16),
            .LargeImage = getBitmap(My.Resources._10_L_Ribbon_Output_16),
            .Orientation = Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler()
        }

        Dim ribBtn_Tools As New RibbonButton() With {
            .Text = "Tools",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "SetDarkAndLight_Tools ",
            .Image = getBitmap(My.Resources._10_L_Ribbon_Tools_16),
            .LargeImage = getBitmap(My.Resources._10_L_Ribbon_Tools_16),
            .Orientation = Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler()
        }

        '**************************************************************************
        'Rows:
        Dim ribRow_Earthworks As New RibbonRowPanel

        ' The RibbonRowBreak entries split the row panel into three rows, one button per row, so
        ' the stack matches the height of the large button.
        ribRow_Earthworks.Items.Add(ribBtn_Hazards)
        ribRow_Earthworks.Items.Add(New RibbonRowBreak)
        ribRow_Earthworks.Items.Add(ribBtn_Output)
        ribRow_Earthworks.Items.Add(New RibbonRowBreak)
        ribRow_Earthworks.Items.Add(ribBtn_Tools)

        ' Items are placed in the order they are added: Earthworks first, then the three-row stack
        ' next to it.
        ribPnlSrc_Workspaces.Items.Add(ribBtn_Earthworks)
        ribPnlSrc_Workspaces.Items.Add(ribRow_Earthworks)

        '**************************************************************************

    End Sub
End Module
