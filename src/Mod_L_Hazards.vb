' Builds the "Hazards" ribbon panel on the tab passed in, with four large buttons: tag hazards,
' add data, delete data and export to .csv. Each button stores a command-name string in
' CommandParameter and gets its own AdskCommandHandler, which uses that string when the button is
' pressed. The caller must pass an existing RibbonTab, and each call adds another panel, so
' calling twice on one tab gives two Hazards panels.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.Windows
Imports System.Windows.Controls

Module Mod_L_Hazards
    Public Sub Pnl_L_Hazards(ribTab As RibbonTab)
        ' The panel source holds the title and the item list, and the RibbonPanel only displays
        ' it, so items added to ribPnlTagObj after the panel is on the tab still show up.
        Dim ribPnlTagObj As New RibbonPanelSource
        ribPnlTagObj.Title = "Hazards"
        Dim ribPanel As New RibbonPanel
        ribPanel.Source = ribPnlTagObj
        ribTab.Panels.Add(ribPanel)

        Dim ribBtn_TagHazards As New RibbonButton
        With ribBtn_TagHazards
            ' vbNewLine splits the label over two lines under the icon of this vertical, large
            ' button.
            .Text = "Tag" & vbNewLine & "Hazards"
            .ShowText = True
            .ShowImage = True
            ' The trailing space is part of the string the handler receives, and every
            ' CommandParameter in these panels ends the same way, so keep it when adding a button.
            .CommandParameter = "TagHazards "
            ' One resource fills both Image and LargeImage, so the button shows the same picture
            ' at either size.
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_L_Tag_Hazards_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_L_Tag_Hazards_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_TagHazards)
        ' Separators split the panel into three groups: tagging, adding or deleting data, and
        ' export.
        ribPnlTagObj.Items.Add(New RibbonSeparator)

        Dim ribBtn_WidthOffsetLines As New RibbonButton
        With ribBtn_WidthOffsetLines
            .Text = "Add" & vbNewLine & "Data"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "HazardLines "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_L_WidthOffsetLines_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_L_WidthOffsetLines_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_WidthOffsetLines)


        Dim ribBtn_DeleteHazards As New RibbonButton
        With ribBtn_DeleteHazards
            .Text = "Delete" & vbNewLine & "Data"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "DeleteHazards "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_L_DeleteHazards_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_L_DeleteHazards_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_DeleteHazards)
        ribPnlTagObj.Items.Add(New RibbonSeparator)

        Dim ribBtn_HazardsToCsv As New RibbonButton
        With ribBtn_HazardsToCsv
            .Text = "Hazards" & vbNewLine & "to .csv"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "HazardsToCsv "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._04_L_ReportToCsv_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._04_L_ReportToCsv_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_HazardsToCsv)

    End Sub
End Module
