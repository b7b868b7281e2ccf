' Adds an "OS" panel to the given tab with four large buttons that send fixed, space-terminated
' command strings to AdskCommandHandler on click. It mirrors Pnl_D_Tools_OS except that every
' bitmap comes from the _10_L_ resources, so labels, commands and order must be kept alike in both
' builders. The panel is on the tab before its source is filled, and the buttons display in the
' order of the final Add calls.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows
Module Mod_L_Tools_OS

    Public Sub Pnl_L_Tools_OS(ribTab As RibbonTab) 'Tools Panel OS


        Dim rPanSourc1 As New RibbonPanelSource With {
                                            .Title = "OS"}
        Dim rPanel1 = New RibbonPanel With {.Source = rPanSourc1}
        ribTab.Panels.Add(rPanel1)

        ' A space after a command name works as Enter in AutoCAD command input, which is why each
        ' CommandParameter ends with one.
        Dim button13 As New RibbonButton With {
            .Text = "Set OS" & vbCrLf & "Path",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "OsPath" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_L_OS_Path_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_L_OS_Path_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }

        Dim button14 As New RibbonButton With {
            .Text = "Get Tile" & vbCrLf & "Outlines",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "GetTileOutlines" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_L_GetTileOutlines_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_L_GetTileOutlines_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }

        ' The command name OS_Tiles_1000 does not appear in the label, so match buttons to
        ' commands by CommandParameter.
        Dim button15 As New RibbonButton With {
            .Text = "Insert" & vbCrLf & "OS Tile",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "OS_Tiles_1000" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_L_OS_1000_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_L_OS_1000_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }

        ' Image and LargeImage share one bitmap, so the ribbon shows the same picture at either
        ' size.
        Dim button16 As New RibbonButton With {
            .Text = "Master" & vbCrLf & "Map",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "MasterMap" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_L_OS_MasterMap_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_L_OS_MasterMap_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }

        ' Declaration order and display order agree here.
        rPanSourc1.Items.Add(button13)
        rPanSourc1.Items.Add(button14)
        rPanSourc1.Items.Add(button15)
        rPanSourc1.Items.Add(button16)
    End Sub

End Module
