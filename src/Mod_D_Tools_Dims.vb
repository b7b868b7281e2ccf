' Adds a "Dims" panel to the given tab with three large buttons whose clicks pass fixed command
' strings to AdskCommandHandler. Each button is built the same way as in the other ribbon panels,
' with a two-line label, one bitmap for both image sizes and a space-terminated command name. The
' display order is set only by the Add calls at the end, not by the order in which the buttons are
' declared.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows
Module Mod_D_Tools_Dims

    Public Sub Pnl_D_Tools_Dims(ribTab As RibbonTab) 'Tools Panel Dims


        Dim rPanSourc1 As New RibbonPanelSource With {
        .Title = "Dims"}
        Dim rPanel1 = New RibbonPanel With {.Source = rPanSourc1}
        ribTab.Panels.Add(rPanel1)

        ' Image and LargeImage share one bitmap, so the button looks the same whichever size the
        ' ribbon uses.
        Dim button1 As New RibbonButton With {
                    .Text = "Poly Dim" & vbCrLf & "Defaults",
                            .ShowText = True,
                            .ShowImage = True,
                            .CommandParameter = "PolyDim_Defaults" & " ",
                            .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_D_PolyDim_Defaults_32),
                            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_D_PolyDim_Defaults_32),
                            .Orientation = System.Windows.Controls.Orientation.Vertical,
                            .Size = RibbonItemSize.Large,
                            .CommandHandler = New AdskCommandHandler
                        }

        ' This button is declared second but added first, so the drag command is the leftmost
        ' button in the panel.
        Dim button91 As New RibbonButton With {
                    .Text = "Poly Dim" & vbCrLf & "drag",
                            .ShowText = True,
                            .ShowImage = True,
                            .CommandParameter = "PolyDimFull_Drag" & " ",
                            .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_D_PolyDim_Offset_32),
                            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_D_PolyDim_Offset_32),
                            .Orientation = System.Windows.Controls.Orientation.Vertical,
                            .Size = RibbonItemSize.Large,
                            .CommandHandler = New AdskCommandHandler
                        }

        Dim button92 As New RibbonButton With {
                    .Text = "Delete" & vbCrLf & "PolyDim",
                            .ShowText = True,
                            .ShowImage = True,
                            .CommandParameter = "PolyDimDelete" & " ",
                            .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_D_PolyDim_Delete_32),
                            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_D_PolyDim_Delete_32),
                            .Orientation = System.Windows.Controls.Orientation.Vertical,
                            .Size = RibbonItemSize.Large,
                            .CommandHandler = New AdskCommandHandler
                        }


        ' Reordering these three calls is the way to rearrange the buttons. The panel is already
        ' on the tab, and items added here still show because the panel displays its Source.
        rPanSourc1.Items.Add(button91)
        rPanSourc1.Items.Add(button1)
        rPanSourc1.Items.Add(button92)

    End Sub

End Module
