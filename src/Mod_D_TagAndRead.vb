' Builds a Tag panel on a given ribbon tab with three buttons, each passing its command string to
' its own AdskCommandHandler: reading an object's tag, removing tags, and opening the current
' folder. The read button sits in the main row, and the other two are placed after a panel break,
' one per row.
Imports Autodesk.Windows

Module Mod_D_TagAndRead

    Public Sub Pnl_D_TagAndRead(ByVal ribTab As RibbonTab)
        Dim rsPanel As New RibbonPanelSource() With {.Title = "Tag"}
        Dim rp As New RibbonPanel() With {.Source = rsPanel}
        ribTab.Panels.Add(rp)

        'Read Data Button
        Dim rbGetTag As New RibbonButton
        ' The large vertical layout makes this the one big button shown in the panel's main row.
        With rbGetTag
            .Text = "Read" & vbCrLf & "Object Tag"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "GetTags "
            .Image = getBitmap(My.Resources._03_D_GetTag_32)
            .LargeImage = getBitmap(My.Resources._03_D_GetTag_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim rbTagRemove As New RibbonButton
        With rbTagRemove
            .Text = "  Remove Tags"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagRemove "
            .Image = getBitmap(My.Resources._02_D_TagRemove_32)
            .LargeImage = getBitmap(My.Resources._02_D_TagRemove_32)
            .Orientation = System.Windows.Controls.Orientation.Horizontal
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim rbOpenCurrentFolder As New RibbonButton
        With rbOpenCurrentFolder
            .Text = "  Open current"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "OpenCurrentFolder "
            .Image = getBitmap(My.Resources._01_D_OpenFolder_Current_32)
            .LargeImage = getBitmap(My.Resources._01_D_OpenFolder_Current_32)
            .Orientation = System.Windows.Controls.Orientation.Horizontal
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With


        ' The RibbonPanelBreak moves the items after it into the slide-out part of the panel, and
        ' the RibbonRowBreak puts Open current on a row below Remove Tags.
        rsPanel.Items.Add(rbGetTag)
        rsPanel.Items.Add(New RibbonPanelBreak)
        rsPanel.Items.Add(rbTagRemove)
        rsPanel.Items.Add(New RibbonRowBreak)
        rsPanel.Items.Add(rbOpenCurrentFolder)
    End Sub

End Module
