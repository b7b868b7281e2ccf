' Builds an "Annotation" ribbon panel on the tab the caller passes in and fills it with two large
' vertical buttons. A click on a button hands that button's CommandParameter to its own
' AdskCommandHandler, so the panel itself holds only layout. The buttons show left to right in the
' order they are added to the panel source.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows

Module Mod_D_Annotation

    Public Sub Pnl_D_Tools_Annotation(ribTab As RibbonTab) 'Tools Panel Annotation

        Dim rPanSourc19 As New RibbonPanelSource With {
                                                           .Title = "Annotation"}
        Dim rPanel19 = New RibbonPanel With {.Source = rPanSourc19}
        ribTab.Panels.Add(rPanel19)

        ' vbCrLf splits the label over two lines under the large icon, and the trailing space
        ' after the command name acts as Enter in AutoCAD command input.
        Dim button76 As New RibbonButton With {
            .Text = "Annotate" & vbCrLf & "Object",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagAnnotation" & " ",
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._09_D_Annotation_32),
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._09_D_Annotation_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler
        }
        Dim button77 As New RibbonButton With {
            .Text = "Annotate" & vbCrLf & "Delete",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "AnnotationDelete" & " ",
            .Image = Module_RibbonGetImage.getBitmap(My.Resources._09_D_AnnotationDelete_32),
            .LargeImage = Module_RibbonGetImage.getBitmap(My.Resources._09_D_AnnotationDelete_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large,
            .CommandHandler = New AdskCommandHandler
        }
        rPanSourc19.Items.Add(button76)
        rPanSourc19.Items.Add(button77)
    End Sub

End Module
