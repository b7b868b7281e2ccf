' Builds the Tag Objects ribbon panel and attaches it to the given tab. Every button stores a
' command string in CommandParameter and gets its own new AdskCommandHandler. The chainage, top
' and back tagging commands each come in a 2D and a 3D variant, grouped under one large split
' button per pair. The road marking, back alignment and 3D-to-2D conversion buttons stand alone.
' The panel is attached before its source is filled, which works because the panel keeps a
' reference to the same source object that later receives the items.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Module Mod_D_TagObjects

    'Central Panel Function

    Public Sub Pnl_D_TagObjects(ribTab As Autodesk.Windows.RibbonTab)

        Dim panelSrc As New Autodesk.Windows.RibbonPanelSource
        Dim panel As New Autodesk.Windows.RibbonPanel

        panelSrc.Title = "Tag Objects"
        panel.Source = panelSrc
        ' The panel goes onto the tab while its source is still empty. Items added to panelSrc
        ' further down still show up because panel.Source points at this same object.
        ribTab.Panels.Add(panel)

        Dim TagAlignment As New Autodesk.Windows.RibbonButton
        With TagAlignment
            .Text = "Tag Chainage (PSb) 2D"
            .ShowText = True
            .ShowImage = True
            ' Every command string in this panel ends with a trailing space. Keep that form when
            ' adding or renaming commands so all buttons pass strings shaped the same way.
            .CommandParameter = "TagAlignment "
            ' Image and LargeImage come from the same resource through getBitmap, so the icon does
            ' not change between Standard and Large sizes.
            .Image = getBitmap(My.Resources._03_D_TagAlign_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagAlign_32)
            .Orientation = Orientation.Horizontal
            ' Standard size is used for buttons that live inside a split button's drop-down rather
            ' than directly on the panel.
            .Size = Autodesk.Windows.RibbonItemSize.Standard
            .CommandHandler = New AdskCommandHandler
        End With

        Dim TagAlignment3D As New Autodesk.Windows.RibbonButton
        With TagAlignment3D
            .Text = "Tag Chainage (PSb) 3D"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagAlignment3D "
            .Image = getBitmap(My.Resources._03_D_TagAlign_3D_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagAlign_3D_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Standard
            .CommandHandler = New AdskCommandHandler
        End With

        ' This split button groups the 2D and 3D chainage buttons under one large face.
        Dim splitButtonTagAlign As New Autodesk.Windows.RibbonSplitButton()

        With splitButtonTagAlign
            .Text = "Chainage" & vbCrLf & "(PSb)"
            .ShowText = True
            .ShowImage = True
            ' Clicking the face itself runs the 2D chainage command, the same string as the first
            ' item in its list.
            .CommandParameter = "TagAlignment "
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            ' Nothing converts to False for this Boolean property. The split button therefore
            ' keeps its own text and image instead of taking on the last item chosen from its
            ' list.
            .IsSynchronizedWithCurrentItem = Nothing
            .Image = getBitmap(My.Resources._03_D_TagAlign_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagAlign_32)
            ' Drop-down entries appear in the order they are added: 2D first, then 3D.
            .Items.Add(TagAlignment)
            .Items.Add(TagAlignment3D)
            .CommandHandler = New AdskCommandHandler
        End With


        Dim TagSlopeBack As New Autodesk.Windows.RibbonButton
        With TagSlopeBack
            .Text = "Tag Back 2D"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagSlopeBack "
            .Image = getBitmap(My.Resources._03_D_TagSlopeBack_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagSlopeBack_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Standard
            .CommandHandler = New AdskCommandHandler
        End With

        Dim TagSlopeBack3D As New Autodesk.Windows.RibbonButton
        With TagSlopeBack3D
            .Text = "Tag Back 3D"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagSlopeBack3D "
            .Image = getBitmap(My.Resources._03_D_TagSlopeBack_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagSlopeBack_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Standard
            .CommandHandler = New AdskCommandHandler
        End With

        ' Same pattern as the chainage split button: the face runs the 2D back command, and the
        ' list holds the 2D and 3D variants.
        Dim splitButtonTagSlopeBack As New Autodesk.Windows.RibbonSplitButton()

        With splitButtonTagSlopeBack
            .Text = "Tag Back" & vbCrLf & "alignment"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagSlopeBack "
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .IsSynchronizedWithCurrentItem = Nothing
            .Image = getBitmap(My.Resources._03_D_TagSlopeBack_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagSlopeBack_32)
            .Items.Add(TagSlopeBack)
            .Items.Add(TagSlopeBack3D)
            .CommandHandler = New AdskCommandHandler
        End With

        Dim TagSlopeTop As New Autodesk.Windows.RibbonButton
        With TagSlopeTop
            .Text = "Tag Top 2D"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagSlopeTop "
            .Image = getBitmap(My.Resources._03_D_TagSlopeTop_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagSlopeTop_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Standard
            .CommandHandler = New AdskCommandHandler
        End With

        Dim TagSlopeTop3D As New Autodesk.Windows.RibbonButton
        With TagSlopeTop3D
            .Text = "Tag Top 3D"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagSlopeTop3D "
            .Image = getBitmap(My.Resources._03_D_TagSlopeTop_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagSlopeTop_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Standard

            .CommandHandler = New AdskCommandHandler
        End With


        Dim splitButtonTagSlopeTop As New Autodesk.Windows.RibbonSplitButton()

        With splitButtonTagSlopeTop
            .Text = "Tag Top" & vbCrLf & "alignment"
            .ShowText = True
            .ShowImage = True
            ' The face of this split button runs the 3D top command. The chainage and back split
            ' buttons run their 2D command from the face instead.
            .CommandParameter = "TagSlopeTop3D "
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .IsSynchronizedWithCurrentItem = Nothing
            .Image = getBitmap(My.Resources._03_D_TagSlopeTop_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagSlopeTop_32)
            .Items.Add(TagSlopeTop)
            .Items.Add(TagSlopeTop3D)
            .CommandHandler = New AdskCommandHandler
        End With


        Dim TagMarkings1 As New Autodesk.Windows.RibbonButton
        With TagMarkings1
            ' The leading space is part of the displayed label, as it is in the other stand-alone
            ' buttons below.
            .Text = " Road Markings - Type 1"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagMarkings1 "
            .Image = getBitmap(My.Resources._03_D_RoadMarkings1_32)
            .LargeImage = getBitmap(My.Resources._03_D_RoadMarkings1_32)
            .Orientation = Orientation.Horizontal
            ' Large size with Horizontal orientation places the icon beside the label rather than
            ' above it.
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim TagMarkings2 As New Autodesk.Windows.RibbonButton
        With TagMarkings2
            .Text = " Road Markings - Type 2"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagMarkings2 "
            .Image = getBitmap(My.Resources._03_D_RoadMarkings2_32)
            .LargeImage = getBitmap(My.Resources._03_D_RoadMarkings2_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim TagAlignmentBack As New Autodesk.Windows.RibbonButton
        With TagAlignmentBack
            .Text = "  Tag Alignment - Back"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagAlignmentBack "
            .Image = getBitmap(My.Resources._03_D_TagAlignBack_32)
            .LargeImage = getBitmap(My.Resources._03_D_TagAlignBack_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        Dim Alignments3Dto2D As New Autodesk.Windows.RibbonButton
        With Alignments3Dto2D
            .Text = " Convert 3D Alignments to 2D"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "Alignments3Dto2D "
            .Image = getBitmap(My.Resources._03_D_Alignments3Dto2D_32)
            .LargeImage = getBitmap(My.Resources._03_D_Alignments3Dto2D_32)
            .Orientation = Orientation.Horizontal
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        ' The split buttons go on the panel as Chainage, Top, Back, which differs from the order
        ' in which they were built above.
        panelSrc.Items.Add(splitButtonTagAlign)
        panelSrc.Items.Add(splitButtonTagSlopeTop)
        panelSrc.Items.Add(splitButtonTagSlopeBack)

        ' Items after the panel break go into the panel's slide-out section, shown only when the
        ' panel is expanded.
        panelSrc.Items.Add(New Autodesk.Windows.RibbonPanelBreak())
        panelSrc.Items.Add(TagMarkings1)
        ' Each row break starts a new row, so the four stand-alone buttons stack one per row in
        ' the slide-out.
        panelSrc.Items.Add(New Autodesk.Windows.RibbonRowBreak())
        panelSrc.Items.Add(TagMarkings2)
        panelSrc.Items.Add(New Autodesk.Windows.RibbonRowBreak())
        panelSrc.Items.Add(TagAlignmentBack)


        panelSrc.Items.Add(New Autodesk.Windows.RibbonRowBreak())
        ' Conversion of 3D alignments to 2D is the last row of the slide-out.
        panelSrc.Items.Add(Alignments3Dto2D)
    End Sub

End Module
