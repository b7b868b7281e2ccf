' Builds the "Tag" ribbon panel: one large vertical button to read an object's tag, then a panel
' break, after which two horizontal buttons, to remove tags and to open the current folder, sit on
' separate rows. Each button holds a command-name string in CommandParameter and its own
' AdskCommandHandler, which uses that string when pressed.
Imports System.Windows.Controls
Imports Autodesk.Windows
Module Mod_L_TagAndRead
    Public Sub Pnl_L_TagAndRead(ribTab As RibbonTab)
        Dim ribPnlTagObj As New RibbonPanelSource
        ribPnlTagObj.Title = "Tag"
        Dim ribPanel As New RibbonPanel
        ribPanel.Source = ribPnlTagObj
        ribTab.Panels.Add(ribPanel)

        ' This is the only item before the panel break, so it is the one button always shown on
        ' the panel.
        Dim ribBtn_GetTag As New RibbonButton
        With ribBtn_GetTag
            .Text = "Read" & vbNewLine & "Object Tag"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "GetTags "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._03_L_GetTag_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._03_L_GetTag_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_GetTag)

        Dim ribBtn_RemoveTag As New RibbonButton
        With ribBtn_RemoveTag
            ' The leading spaces leave a gap between the icon and the text in the horizontal
            ' layout.
            .Text = "  Remove Tags"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagRemove "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._02_L_TagRemove_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._02_L_TagRemove_32)
            ' Horizontal orientation places the text beside the icon instead of under it.
            .Orientation = Orientation.Horizontal
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ' Items after a RibbonPanelBreak go into the panel's slide-out area, which opens when the
        ' panel is expanded.
        ribPnlTagObj.Items.Add(New RibbonPanelBreak)
        ribPnlTagObj.Items.Add(ribBtn_RemoveTag)

        Dim ribBtn_OpenCurrentFolder As New RibbonButton
        With ribBtn_OpenCurrentFolder
            .Text = "  Open current"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "OpenCurrentFolder "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._01_L_OpenFolder_Current_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._01_L_OpenFolder_Current_32)
            .Orientation = Orientation.Horizontal
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ' The row break puts Open current on a new row beneath Remove Tags inside the slide-out.
        ribPnlTagObj.Items.Add(New RibbonRowBreak)
        ribPnlTagObj.Items.Add(ribBtn_OpenCurrentFolder)

    End Sub
End Module
