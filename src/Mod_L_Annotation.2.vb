Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows

Module Mod_L_Annotation

    ''' <summary>
    ''' Builds the "Annotation" panel with two buttons. Pnl_D_Tools_Annotation repeats it with _D_
    ''' icons and the same command names.
    ''' </summary>
    Public Sub Pnl_L_Tools_Annotation(ribTab As RibbonTab) 'Annotation Panel

        Dim rPanSourc19 As New RibbonPanelSource With {
                                            .Title = "Annotation"}
        Dim rPanel19 = New RibbonPanel With {.Source = rPanSourc19}
        ribTab.Panels.Add(rPanel19)

        ' The command name ends in a space, as on every button here. Keep it if the name changes.
        ' vbCrLf puts the label on two lines.
        Dim button76 As New RibbonButton With {
            .Text = "Annotate" & vbCrLf & "Object",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "TagAnnotation" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._09_L_Annotation_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._09_L_Annotation_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }
        Dim button77 As New RibbonButton With {
            .Text = "Annotate" & vbCrLf & "Delete",
                    .ShowText = True,
                    .ShowImage = True,
                    .CommandParameter = "AnnotationDelete" & " ",
                    .Image = Module_RibbonGetImage.getBitmap(My.Resources._09_L_AnnotationDelete_32),
                    .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._09_L_AnnotationDelete_32),
                    .Orientation = System.Windows.Controls.Orientation.Vertical,
                    .Size = RibbonItemSize.Large,
                    .CommandHandler = New AdskCommandHandler
                }


        ' Object sits left of Delete, following add order.
        rPanSourc19.Items.Add(button76)
        rPanSourc19.Items.Add(button77)
    End Sub

End Module
