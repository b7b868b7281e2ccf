' Adds an "OS" panel to the given tab with four large buttons, each of which sends its own command
' string through a new AdskCommandHandler when clicked. The panel joins the tab before any button
' exists. The buttons are then added to its source in declaration order, so they display left to
' right as declared. Images come from the _10_D_ resources, while Pnl_L_Tools_OS builds the same
' commands with the _10_L_ resources.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows
Module Mod_D_Tools_OS

    Public Sub Pnl_D_Tools_OS(ribTab As RibbonTab) 'Tools Panel OS


        Dim rPanSourc1 As New RibbonPanelSource With {
                 .Title = "OS"}
        Dim rPanel1 = New RibbonPanel With {.Source = rPanSourc1}
        ribTab.Panels.Add(rPanel1)

        ' Each label's vbCrLf puts the text on two lines under the large vertical icon.
        Dim button13 As New RibbonButton With {
                    .Text = "Set OS" & vbCrLf & "Path",
                            .ShowText = True,
                            .ShowImage = True,
                            .CommandParameter = "OsPath" & " ",
                            .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_D_OS_Path_32),
                            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_D_OS_Path_32),
                            .Orientation = System.Windows.Controls.Orientation.Vertical,
                            .Size = RibbonItemSize.Large,
                            .CommandHandler = New AdskCommandHandler
                        }

        ' The space appended to each command name acts as Enter when AutoCAD reads the string as
        ' command input.
        Dim button14 As New RibbonButton With {
                    .Text = "Get Tile" & vbCrLf & "Outlines",
                            .ShowText = True,
                            .ShowImage = True,
                            .CommandParameter = "GetTileOutlines" & " ",
                            .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_D_GetTileOutlines_32),
                            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_D_GetTileOutlines_32),
                            .Orientation = System.Windows.Controls.Orientation.Vertical,
                            .Size = RibbonItemSize.Large,
                            .CommandHandler = New AdskCommandHandler
                        }

        ' The label and the command name differ here, so renaming one does not rename the other.
        ' Search by CommandParameter to find the command.
        Dim button15 As New RibbonButton With {
                    .Text = "Insert" & vbCrLf & "OS Tile",
                            .ShowText = True,
                            .ShowImage = True,
                            .CommandParameter = "OS_Tiles_1000" & " ",
                            .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_D_OS_1000_32),
                            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_D_OS_1000_32),
                            .Orientation = System.Windows.Controls.Orientation.Vertical,
                            .Size = RibbonItemSize.Large,
                            .CommandHandler = New AdskCommandHandler
                        }

        ' Like the others, this button gets its own AdskCommandHandler instance rather than
        ' sharing one.
        Dim button16 As New RibbonButton With {
                    .Text = "Master" & vbCrLf & "Map",
                            .ShowText = True,
                            .ShowImage = True,
                            .CommandParameter = "MasterMap" & " ",
                            .Image = Module_RibbonGetImage.getBitmap(My.Resources._10_D_OS_MasterMap_32),
                            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._10_D_OS_MasterMap_32),
                            .Orientation = System.Windows.Controls.Orientation.Vertical,
                            .Size = RibbonItemSize.Large,
                            .CommandHandler = New AdskCommandHandler
                        }

        ' Changing the order of these Add calls is what moves the buttons, because the panel shows
        ' whatever its source holds.
        rPanSourc1.Items.Add(button13)
        rPanSourc1.Items.Add(button14)
        rPanSourc1.Items.Add(button15)
        rPanSourc1.Items.Add(button16)
    End Sub

End Module
