Imports Autodesk.Windows
Module Mod_D_Output


    ''' <summary>
    ''' Builds the "Output" panel: two design buttons, then the delete button, then the defaults
    ''' button, with separators between the groups.
    ''' </summary>
    Public Sub Pnl_D_Output(ribTab As Autodesk.Windows.RibbonTab)

        ' The panel shows whatever items are in this source, so buttons added to panelSrc further
        ' down still appear after the panel has joined the tab.
        Dim panelSrc As New Autodesk.Windows.RibbonPanelSource
        Dim panel As New Autodesk.Windows.RibbonPanel

        panelSrc.Title = "Output"
        panel.Source = panelSrc
        ribTab.Panels.Add(panel)

        Dim DrarovioOutput_FromCsv As New Autodesk.Windows.RibbonButton
        With DrarovioOutput_FromCsv
            .Text = "DRAROVIO Design" & vbCrLf & "from CSV"
            .ShowText = True
            .ShowImage = True
            ' Each button's CommandParameter is the string its AdskCommandHandler receives; all
            ' four values end in a space, so follow that pattern when adding or renaming a button.
            .CommandParameter = "DrarovioOutput_FromCsv "
            ' Image and LargeImage take the same resource; with Size set to Large, the large image
            ' is the one shown, so change both together to keep them consistent.
            .Image = getBitmap(My.Resources._07_D_OutputFromCsv_32)
            .LargeImage = getBitmap(My.Resources._07_D_OutputFromCsv_32)
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            ' Every button gets its own handler instance, and the button's CommandParameter is
            ' what tells one command apart from another.
            .CommandHandler = New AdskCommandHandler
        End With

        ' This button differs from the CSV one only in its label, command string and icon
        ' resource.
        Dim DrarovioOutput_Manual As New Autodesk.Windows.RibbonButton
        With DrarovioOutput_Manual
            .Text = "DRAROVIO Design" & vbCrLf & "Manually"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "DrarovioOutput_Manual "
            .Image = getBitmap(My.Resources._07_D_PointToSingle_32)
            .LargeImage = getBitmap(My.Resources._07_D_PointToSingle_32)
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        ' The icon resource name here does not match the command string, so trace this button by
        ' its CommandParameter.
        Dim OutputManualSingleDelete As New Autodesk.Windows.RibbonButton
        With OutputManualSingleDelete
            .Text = "Delete" & vbCrLf & "Output"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "OutputManualSingleDelete "
            .Image = getBitmap(My.Resources._07_D_PointToLength_Delete_32)
            .LargeImage = getBitmap(My.Resources._07_D_PointToLength_Delete_32)
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim Output_Defaults As New Autodesk.Windows.RibbonButton
        With Output_Defaults
            .Text = "Output" & vbCrLf & "Defaults"
            .ShowText = True
            .ShowImage = True
            ' This button runs the command WorkingWidth_Defaults_4, not a command named after its
            ' label. Search for this name when tracing the button.
            .CommandParameter = "WorkingWidth_Defaults_4 "
            .Image = getBitmap(My.Resources._07_D_DefaultsOutput_Colour_32)
            .LargeImage = getBitmap(My.Resources._07_D_DefaultsOutput_Colour_32)
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        ' Items appear in the order they are added, so this sequence of Add calls alone sets the
        ' left-to-right layout described in the summary.
        panelSrc.Items.Add(DrarovioOutput_FromCsv)
        panelSrc.Items.Add(DrarovioOutput_Manual)

        ' A separator only draws a divider. It does not start a new row or the slide-out part.
        panelSrc.Items.Add(New Autodesk.Windows.RibbonSeparator())
        panelSrc.Items.Add(OutputManualSingleDelete)

        panelSrc.Items.Add(New Autodesk.Windows.RibbonSeparator())
        ' The defaults button goes last, after the second separator.
        panelSrc.Items.Add(Output_Defaults)

    End Sub

End Module
