' Builds the Annotation ribbon panel and adds it to the given tab, with two large vertical buttons
' labelled Annotate Object and Annotate Delete. Each button passes its command string to its own
' new AdskCommandHandler.
Imports Autodesk.Windows
Module Mod_L_Annotation


    Public Sub Pnl_L_Tools_Annotation(ribTab As Autodesk.Windows.RibbonTab)

        Dim panelSrc As New Autodesk.Windows.RibbonPanelSource
        Dim panel As New Autodesk.Windows.RibbonPanel

        panelSrc.Title = "Annotation"
        panel.Source = panelSrc
        ribTab.Panels.Add(panel)

        Dim Annotation As New Autodesk.Windows.RibbonButton
        With Annotation
            .Text = "Annotate" & vbCrLf & "Object"
            .ShowText = True
            .ShowImage = True
            ' The string sent is TagAnnotation, not the button's variable name, and like the other
            ' panels it keeps a trailing space.
            .CommandParameter = "TagAnnotation "
            .Image = getBitmap(My.Resources._09_L_Annotation_32)
            .LargeImage = getBitmap(My.Resources._09_L_Annotation_32)
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim AnnotationDelete As New Autodesk.Windows.RibbonButton
        With AnnotationDelete
            .Text = "Annotate" & vbCrLf & "Delete"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "AnnotationDelete "
            .Image = getBitmap(My.Resources._09_L_AnnotationDelete_32)
            .LargeImage = getBitmap(My.Resources._09_L_AnnotationDelete_32)
            .Orientation = Orientation.Vertical
            .Size = Autodesk.Windows.RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With


        ' No row breaks are added, so the two large buttons sit side by side in the order added.
        panelSrc.Items.Add(Annotation)
        panelSrc.Items.Add(AnnotationDelete)
    End Sub

End Module
