' Builds the "Fences" ribbon panel on the tab passed in, with five large buttons: tag fences by
' selecting them, add fences by drawing them, add data, delete data and export to CSV. Each button
' carries a command-name string in CommandParameter and its own AdskCommandHandler, which uses
' that string on a press. Items sit left to right in the order they are added, and one separator
' divides the two ways of creating fences from the data and export buttons. Every call adds a
' fresh panel, so the caller must call it once per tab.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.Windows
Imports System.Windows.Controls

Module Mod_L_HazardsFences
    Public Sub Pnl_L_HazardsFences(ribTab As RibbonTab)

        ' The RibbonPanel only displays this source, so items added after the panel is on the tab
        ' still appear in it.
        Dim ribPnlTagObj As New RibbonPanelSource
        ribPnlTagObj.Title = "Fences"
        Dim ribPanel As New RibbonPanel
        ribPanel.Source = ribPnlTagObj
        ribTab.Panels.Add(ribPanel)

        Dim ribBtn_TagHazardsFences As New RibbonButton
        With ribBtn_TagHazardsFences
            ' The bracketed words tell the two creation buttons apart: one works on objects the
            ' user selects, the other on objects the user draws.
            .Text = "Tag (Select)" & vbNewLine & "Fences"
            .ShowText = True
            .ShowImage = True
            ' These strings are the only link between a button and the command it triggers, so a
            ' renamed command needs its string changed here too, trailing space included.
            .CommandParameter = "TagHazardsFences "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._02_L_TagFences_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._02_L_TagFences_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            ' Each button gets its own handler instance rather than sharing one.
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_TagHazardsFences)

        Dim ribBtn_AddHazardsFences As New RibbonButton
        With ribBtn_AddHazardsFences
            .Text = "Add (Draw)" & vbNewLine & "Fences"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "AddHazardsFences "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._02_L_AddFences_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._02_L_AddFences_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_AddHazardsFences)
        ' This is the panel's only separator; everything after it deals with data already attached
        ' to fences.
        ribPnlTagObj.Items.Add(New RibbonSeparator)

        Dim ribBtn_FencesAddData As New RibbonButton
        With ribBtn_FencesAddData
            .Text = "Add" & vbNewLine & "Data"
            .ShowText = True
            .ShowImage = True
            ' The naming here differs from the other panels' data commands; the string must match
            ' the command exactly as it stands.
            .CommandParameter = "AddFencing_AddData "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._02_L_FencesAddData_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._02_L_FencesAddData_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_FencesAddData)

        Dim ribBtn_FencesDelete As New RibbonButton
        With ribBtn_FencesDelete
            .Text = "Delete" & vbNewLine & "Data"
            .ShowText = True
            .ShowImage = True
            ' Like every CommandParameter in these panels, this one ends in a space.
            .CommandParameter = "Delete_Fencing "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._02_L_FencesDelete_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._02_L_FencesDelete_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_FencesDelete)

        Dim ribBtn_FencingToCsv As New RibbonButton
        With ribBtn_FencingToCsv
            .Text = "Fences" & vbNewLine & "To Csv"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "FencingToCsv "
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._02_L_FencesToCsv_32)
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._02_L_FencesToCsv_32)
            .Orientation = Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        ribPnlTagObj.Items.Add(ribBtn_FencingToCsv)

    End Sub
End Module
