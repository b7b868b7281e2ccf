' Builds the "Dims" panel for the tab passed in. It matches Pnl_D_Tools_Dims button for button,
' with the same labels and command strings, but uses the _04_L_ image resources. Both tabs
' therefore run the same commands, and any change to a command has to be made in both builders.
' The display order comes from the Add calls at the end.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows
Module Mod_L_Tools_Dims

    Public Sub Pnl_L_Tools_Dims(ribTab As RibbonTab) 'Tools Panel Dims


        Dim rPanSourc1 As New RibbonPanelSource With {
                                             .Title = "Dims"}
        Dim rPanel1 = New RibbonPanel With {.Source = rPanSourc1}
        ribTab.Panels.Add(rPanel1)

        ' One bitmap fills both Image and LargeImage, so the icon is the same at either ribbon
        ' size.
        Dim button1 As New RibbonButton With {
            .Text = "Poly Dim" & vbCrLf & "Defaults",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "PolyDim_Defaults" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_L_PolyDim_Defaults_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_L_PolyDim_Defaults_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }

        ' This button is added before button1, so the drag command sits leftmost even though it is
        ' declared second.
        Dim button2 As New RibbonButton With {
            .Text = "Poly Dim" & vbCrLf & "drag",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "PolyDimFull_Drag" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_L_PolyDim_Offset_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_L_PolyDim_Offset_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }

        Dim button3 As New RibbonButton With {
            .Text = "Delete" & vbCrLf & "PolyDim",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "PolyDimDelete" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_L_PolyDim_Delete_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_L_PolyDim_Delete_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }


        ' Keep this order in step with Pnl_D_Tools_Dims if the two tabs should show the buttons
        ' alike. The source items display through the panel, which is already on the tab.
        rPanSourc1.Items.Add(button2)
        rPanSourc1.Items.Add(button1)
        rPanSourc1.Items.Add(button3)

    End Sub

End Module
