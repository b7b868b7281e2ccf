' Builds the Hard Strip - Verge Widths ribbon panel on a tab supplied by the caller, following the
' same steps as the Kerbs panel. It attaches the panel, creates buttons that each carry a command
' string and their own AdskCommandHandler, and then fills the panel source.
Option Explicit On
Imports Autodesk.Windows
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Microsoft.Win32
Module Mod_L_VergeWidths
    Public Sub Pnl_L_VergeWidths(ribTab As RibbonTab)
        Dim ribPnlSrcA As New RibbonPanelSource With {
           .Title = "Hard Strip - Verge Widths"
       }

        Dim ribPnlA As New RibbonPanel With {
            .Source = ribPnlSrcA
        }
        ' Adding the panel before its source has any items works because the panel holds the
        ' ribPnlSrcA object itself, which the Add calls at the end fill in.
        ribTab.Panels.Add(ribPnlA)

        ' The two-line label from vbCrLf keeps the text narrow under the large vertical icon.
        Dim BtnA1 As New RibbonButton With {
            .Text = "Verge" & vbCrLf & "Widths",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "VergeWidths ",
            .Image = getBitmap(My.Resources._07_L_VergeWidths_32),
            .LargeImage = getBitmap(My.Resources._07_L_VergeWidths_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnA1.CommandHandler = New AdskCommandHandler()

        Dim BtnA2 As New RibbonButton With {
           .Text = "Delete" & vbCrLf & "Data",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "DeleteVergeWidths ",
           .Image = getBitmap(My.Resources._07_L_DeleteVergeWidths_32),
           .LargeImage = getBitmap(My.Resources._07_L_DeleteVergeWidths_32),
           .Orientation = System.Windows.Controls.Orientation.Vertical,
           .Size = RibbonItemSize.Large
       }
        BtnA2.CommandHandler = New AdskCommandHandler()

        ' Like every other button in these panels, the CommandParameter string ends in a space.
        ' Keep that form when adding buttons.
        Dim BtnA3 As New RibbonButton With {
           .Text = "Verge Widths" & vbCrLf & "to .csv",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "VergeWidthsToCsv ",
           .Image = getBitmap(My.Resources._07_L_ReportToCsv_32),
           .LargeImage = getBitmap(My.Resources._07_L_ReportToCsv_32),
           .Orientation = System.Windows.Controls.Orientation.Vertical,
           .Size = RibbonItemSize.Large
       }
        BtnA3.CommandHandler = New AdskCommandHandler()

        ' Horizontal puts the text beside the image, matching Kerbs check; the buttons above
        ' are vertical, which puts the text below.
        Dim BtnA4 As New RibbonButton With {
           .Text = "  Verge Widths check",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "VergeWidthsCheck ",
           .Image = getBitmap(My.Resources._06_L_VergeWidths_Check_32),
           .LargeImage = getBitmap(My.Resources._06_L_VergeWidths_Check_32),
           .Orientation = System.Windows.Controls.Orientation.Horizontal,
           .Size = RibbonItemSize.Large
       }
        BtnA4.CommandHandler = New AdskCommandHandler()

        ribPnlSrcA.Items.Add(BtnA1)
        ribPnlSrcA.Items.Add(BtnA2)
        ribPnlSrcA.Items.Add(BtnA3)
        ' The break sends the check button to the panel's slide-out area, which shows only when
        ' the panel is expanded. The three buttons before it stay on the visible row in Add order.
        ribPnlSrcA.Items.Add(New RibbonPanelBreak)
        ribPnlSrcA.Items.Add(BtnA4)
    End Sub

End Module
