' Builds the "Tag Objects" panel and adds it to the ribbon tab it is given, filling it with
' command buttons whose CommandParameter strings go to an AdskCommandHandler when clicked. Three
' large split buttons (chainage, top, back) each hold a 2D and a 3D variant; four more large
' buttons go below a panel break. Pnl_L_TagObjects must be called once per tab build, since each
' call adds another panel.
Imports System.Windows
Imports Autodesk.Windows

Module Mod_L_TagObjects

    Sub Pnl_L_TagObjects(ByVal ribTab As RibbonTab)
        ' Items go into the panel source, not the panel; the panel only displays whatever its
        ' Source holds.
        Dim ribPanelSource As New RibbonPanelSource With {.Title = "Tag Objects"}
        Dim ribPanel As New RibbonPanel With {.Source = ribPanelSource}
        ' The panel joins the tab before it has items; buttons added to ribPanelSource later in
        ' this method still show because the panel reads them through Source.
        ribTab.Panels.Add(ribPanel)

        ' Each button gets its own AdskCommandHandler. Every CommandParameter in this method ends
        ' with a space, and the handler receives that exact string, trailing space included.
        Dim btnTagChain2D As New RibbonButton With {
            .Text = "Tag Chainage (PSb) 2D",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = ("TagAlignment "),
            .Image = getBitmap(My.Resources._03_L_TagAlign_32),
            .LargeImage = getBitmap(My.Resources._03_L_TagAlign_32),
            .Orientation = Controls.Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler
        }
        Dim btnTagChain3D As New RibbonButton With {
            .Text = "Tag Chainage (PSb) 3D",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = ("TagAlignment3D "),
            .Image = getBitmap(My.Resources._03_L_TagAlign_3D_32),
            .LargeImage = getBitmap(My.Resources._03_L_TagAlign_3D_32),
            .Orientation = Controls.Orientation.Horizontal,
            .Size = RibbonItemSize.Standard,
            .CommandHandler = New AdskCommandHandler
        }
        ' With IsSynchronizedWithCurrentItem set to False, the split button keeps its own label
        ' and image instead of taking on the last item picked. Clicking its main face sends its
        ' own CommandParameter, "TagAlignment ", which is the same command as the 2D item.
        Dim btnTagAlign As New RibbonSplitButton With {
           .Text = "Chainage" & vbCrLf & "(PSb)",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "TagAlignment ",
           .Orientation = Controls.Orientation.Vertical,
           .Size = RibbonItemSize.Large,
           .IsSynchronizedWithCurrentItem = False,
           .Image = getBitmap(My.Resources._03_L_TagAlign_32),
           .LargeImage = getBitmap(My.Resources._03_L_TagAlign_32)
       }
        ' The order of the Add calls sets the drop-down order: the 2D item is listed above the 3D
        ' item.
        btnTagAlign.Items.Add(btnTagChain2D)
        btnTagAlign.Items.Add(btnTagChain3D)
        ' The split button needs a handler of its own so that clicks on its main face, not just on
        ' its drop-down items, send a command.
        btnTagAlign.CommandHandler = New AdskCommandHandler

        Dim btnSlopeBack2D As New RibbonButton With {
           .Text = "Tag Back 2D",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = ("TagSlopeBack "),
           .Image = getBitmap(My.Resources._03_L_TagSlopeBack_32),
           .LargeImage = getBitmap(My.Resources._03_L_TagSlopeBack_32),
           .Orientation = Controls.Orientation.Horizontal,
           .Size = RibbonItemSize.Standard,
           .CommandHandler = New AdskCommandHandler
        }
        Dim btnSlopeBack3D As New RibbonButton With {
           .Text = "Tag Back 3D",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "TagSlopeBack3D ",
           .Image = getBitmap(My.Resources._03_L_TagSlopeBack_3D_32),
           .LargeImage = getBitmap(My.Resources._03_L_TagSlopeBack_3D_32),
           .Orientation = Controls.Orientation.Horizontal,
           .Size = RibbonItemSize.Standard,
           .CommandHandler = New AdskCommandHandler
       }
        ' Built like btnTagAlign: its main face repeats the 2D command "TagSlopeBack ".
        Dim btnSlopeBack As New RibbonSplitButton With {
           .Text = "Tag Back" & vbCrLf & "alignment",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "TagSlopeBack ",
           .Orientation = Controls.Orientation.Vertical,
           .Size = RibbonItemSize.Large,
           .IsSynchronizedWithCurrentItem = False,
           .Image = getBitmap(My.Resources._03_L_TagSlopeBack_32),
           .LargeImage = getBitmap(My.Resources._03_L_TagSlopeBack_32)
       }

        btnSlopeBack.Items.Add(btnSlopeBack2D)
        btnSlopeBack.Items.Add(btnSlopeBack3D)
        btnSlopeBack.CommandHandler = New AdskCommandHandler

        Dim btnSlopeTop2D As New RibbonButton With {
           .Text = "Tag Top 2D",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "TagSlopeTop ",
           .Image = getBitmap(My.Resources._03_L_TagSlopeTop_32),
           .LargeImage = getBitmap(My.Resources._03_L_TagSlopeTop_32),
           .Orientation = Controls.Orientation.Horizontal,
           .Size = RibbonItemSize.Standard,
           .CommandHandler = New AdskCommandHandler
        }
        Dim btnSlopeTop3D As New RibbonButton With {
           .Text = "Tag Top 3D",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = ("TagSlopeTop3D "),
           .Image = getBitmap(My.Resources._03_L_TagSlopeTop_3D_32),
           .LargeImage = getBitmap(My.Resources._03_L_TagSlopeTop_3D_32),
           .Orientation = Controls.Orientation.Horizontal,
           .Size = RibbonItemSize.Standard,
           .CommandHandler = New AdskCommandHandler
       }
        ' Built like btnTagAlign: its main face repeats the 2D command "TagSlopeTop ".
        Dim btnSlopeTop As New RibbonSplitButton With {
           .Text = "Tag Top" & vbCrLf & "alignment",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "TagSlopeTop ",
           .Orientation = Controls.Orientation.Vertical,
           .Size = RibbonItemSize.Large,
           .IsSynchronizedWithCurrentItem = False,
           .Image = getBitmap(My.Resources._03_L_TagSlopeTop_32),
           .LargeImage = getBitmap(My.Resources._03_L_TagSlopeTop_32)
       }

        btnSlopeTop.Items.Add(btnSlopeTop2D)
        btnSlopeTop.Items.Add(btnSlopeTop3D)
        btnSlopeTop.CommandHandler = New AdskCommandHandler

        ' Large size with Horizontal orientation puts the label beside the image on a full-height
        ' row. The leading spaces in Text are part of the label shown, so they widen the gap after
        ' the icon.
        Dim btnTagMarkings1 As New RibbonButton With {
            .Text = "  Road Markings - Type 1",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = ("TagMarkings1 "),
            .Image = getBitmap(My.Resources._03_L_RoadMarkings1_32),
            .LargeImage = getBitmap(My.Resources._03_L_RoadMarkings1_32),
            .Orientation = Controls.Orientation.Horizontal,
            .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler
        }
        Dim btnTagMarkings2 As New RibbonButton With {
            .Text = "  Road Markings - Type 2",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = ("TagMarkings2 "),
            .Image = getBitmap(My.Resources._03_L_RoadMarkings2_32),
            .LargeImage = getBitmap(My.Resources._03_L_RoadMarkings2_32),
            .Orientation = Controls.Orientation.Horizontal,
            .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler
        }
        ' Despite the 2D in its name, this button has no 3D counterpart and stands alone rather
        ' than inside a split button.
        Dim btnTagAlignBack2D As New RibbonButton With {
            .Text = "  Tag Alignment - Back",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = ("TagAlignmentBack "),
            .Image = getBitmap(My.Resources._03_L_TagAlignBack_32),
            .LargeImage = getBitmap(My.Resources._03_L_TagAlignBack_32),
            .Orientation = Controls.Orientation.Horizontal,
            .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler
        }

        Dim btnAlignments3Dto2D As New RibbonButton With {
           .Text = "  Convert 3D Alignments to 2D",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "Alignments3Dto2D ",
           .Image = getBitmap(My.Resources._03_L_Alignments3Dto2D_32),
           .LargeImage = getBitmap(My.Resources._03_L_Alignments3Dto2D_32),
           .Orientation = Controls.Orientation.Horizontal,
           .Size = RibbonItemSize.Large,
           .CommandHandler = New AdskCommandHandler
       }

        ' The ribbon shows items in the order they are added here, not the order they are
        ' declared, so Top comes before Back even though Back was built first.
        ribPanelSource.Items.Add(btnTagAlign)
        ribPanelSource.Items.Add(btnSlopeTop)
        ribPanelSource.Items.Add(btnSlopeBack)
        ' Items after the RibbonPanelBreak go into the panel's slide-out area, shown only when the
        ' panel is expanded, rather than into the always-visible row.
        ribPanelSource.Items.Add(New RibbonPanelBreak)
        ribPanelSource.Items.Add(btnTagMarkings1)
        ' Each RibbonRowBreak starts a new row, so the four slide-out buttons stack one per row
        ' instead of sitting side by side.
        ribPanelSource.Items.Add(New RibbonRowBreak)
        ribPanelSource.Items.Add(btnTagMarkings2)
        ribPanelSource.Items.Add(New RibbonRowBreak)
        ribPanelSource.Items.Add(btnTagAlignBack2D)
        ribPanelSource.Items.Add(New RibbonRowBreak)
        ribPanelSource.Items.Add(btnAlignments3Dto2D)

    End Sub

End Module
