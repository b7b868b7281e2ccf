' Builds the "Traffic Signs" ribbon panel on the tab passed in, using the same layout as the
' fences panel: tag by selecting, add by drawing, a separator, then add data, delete data and
' export to CSV. Each of the five large buttons holds a command-name string in CommandParameter
' and its own AdskCommandHandler, which uses that string when the button is pressed. The panel is
' attached to the tab first and then filled, which works because the panel displays its source's
' live item list. Each call adds one more panel, so it should run once per tab.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.Windows
Imports System.Windows.Controls

Module Mod_L_HazardsTrafficSigns
    Public Sub Pnl_L_HazardsTrafficSigns(ribTab As RibbonTab)

        ' The title set here is the caption shown under the panel on the tab.
        Dim ribPnlTagObj As New RibbonPanelSource
        ribPnlTagObj.Title = "Traffic Signs"
        Dim ribPanel As New RibbonPanel
        ribPanel.Source = ribPnlTagObj
        ribTab.Panels.Add(ribPanel)

        Dim ribBtn_TagTrafficSigns As New RibbonButton
        With ribBtn_TagTrafficSigns
            ' vbNewLine puts the label on two lines under the icon, which suits the long "Traffic
            ' Signs" text on a narrow vertical button.
            .Text = "Tag (Select)" & vbNewLine & "Traffic Signs"
            .ShowText = True
            .ShowImage = True
            ' The string must match the command name exactly, including the trailing space that
            ' every button in these panels keeps.
            .CommandParameter = "TagHazardsTrafficSigns "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TagTrafficSigns_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TagTrafficSigns_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            ' Vertical orientation with Large size puts the icon above the two-line label.
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_TagTrafficSigns)

        Dim ribBtn_AddTrafficSigns As New RibbonButton
        With ribBtn_AddTrafficSigns
            .Text = "Add (Draw)" & vbNewLine & "Traffic Signs"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "AddHazardsTrafficSigns "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._03_L_AddTrafficSigns_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._03_L_AddTrafficSigns_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_AddTrafficSigns)
        ' The separator splits creating signs, on the left, from working with their data, on the
        ' right.
        ribPnlTagObj.Items.Add(New RibbonSeparator)

        Dim ribBtn_TrafficSignsAddData As New RibbonButton
        With ribBtn_TrafficSignsAddData
            .Text = "Add" & vbNewLine & "Data"
            .ShowText = True
            .ShowImage = True
            ' The command names in this panel follow no single pattern, so check each string on
            ' its own when changing it.
            .CommandParameter = "AddTrafficSigns_Data "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TrafficSignsAddData_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TrafficSignsAddData_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_TrafficSignsAddData)

        Dim ribBtn_TrafficSignsDelete As New RibbonButton
        With ribBtn_TrafficSignsDelete
            .Text = "Delete" & vbNewLine & "Data"
            .ShowText = True
            .ShowImage = True
            ' The label matches the delete buttons on the other panels; only this string decides
            ' which command runs.
            .CommandParameter = "DeleteTrafficSigns "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TrafficSignsDelete_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TrafficSignsDelete_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_TrafficSignsDelete)

        ' The label says "Signs" rather than "Traffic Signs", which keeps the button narrow.
        Dim ribBtn_TrafficSignsToCsv As New RibbonButton
        With ribBtn_TrafficSignsToCsv
            .Text = "Signs" & vbNewLine & "To Csv"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TrafficSignsToCsv "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TrafficSignsToCsv_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._03_L_TrafficSignsToCsv_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_TrafficSignsToCsv)

    End Sub
End Module
