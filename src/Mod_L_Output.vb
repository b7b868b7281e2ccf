Option Explicit On
Imports Autodesk.Windows
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Microsoft.Win32
''' <summary>
''' Builds one ribbon panel of four large buttons, and each button passes its CommandParameter
''' string to an AdskCommandHandler. The single public method needs an existing RibbonTab and adds a
''' new panel to it on every call, so calling it twice gives two Output panels.
''' </summary>
Module Mod_L_Output


    ''' <summary>
    ''' Builds the Output panel and appends it to ribTab. The two separators split it into three
    ''' groups: design creation (from CSV or by hand), deletion, and defaults.
    ''' </summary>
    Public Sub Pnl_L_Output(ribTab As RibbonTab)
        ' The panel source holds the title and the buttons, while the panel only refers to it.
        Dim ribPnlSrcA As New RibbonPanelSource With {
           .Title = "Output"
       }

        Dim ribPnlA As New RibbonPanel With {
            .Source = ribPnlSrcA
        }
        ' The panel is attached before any items exist. The Add calls at the end still fill the
        ' shown panel because ribPnlA holds a reference to the same ribPnlSrcA object.
        ribTab.Panels.Add(ribPnlA)

        ' Image and LargeImage use the same resource. The command string ends in a space, like
        ' those of the other three buttons.
        Dim BtnA As New RibbonButton With {
            .Text = "DRAROVIO Design" & vbCrLf & "from CSV",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "DrarovioOutput_FromCsv ",
            .Image = getBitmap(My.Resources._07_L_OutputFromCsv_32),
            .LargeImage = getBitmap(My.Resources._07_L_OutputFromCsv_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        ' Each button is given its own new handler instance rather than a shared one.
        BtnA.CommandHandler = New AdskCommandHandler()

        Dim BtnB As New RibbonButton With {
            .Text = "DRAROVIO Design" & vbCrLf & "Manually",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "DrarovioOutput_Manual ",
            .Image = getBitmap(My.Resources._07_L_PointToSingle_32),
            .LargeImage = getBitmap(My.Resources._07_L_PointToSingle_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnB.CommandHandler = New AdskCommandHandler()

        Dim BtnC As New RibbonButton With {
           .Text = "Delete" & vbCrLf & "Output",
           .ShowText = True,
           .ShowImage = True,
           .CommandParameter = "OutputManualSingleDelete ",
           .Image = getBitmap(My.Resources._07_L_PointToLength_Delete_32),
           .LargeImage = getBitmap(My.Resources._07_L_PointToLength_Delete_32),
           .Orientation = System.Windows.Controls.Orientation.Vertical,
           .Size = RibbonItemSize.Large
       }
        BtnC.CommandHandler = New AdskCommandHandler()

        ' The defaults button sends WorkingWidth_Defaults_4, not a command named after output.
        ' Change this string only together with the command it names, and keep its trailing space.
        Dim BtnD As New RibbonButton With {
          .Text = "Output" & vbCrLf & "Defaults",
          .ShowText = True,
          .ShowImage = True,
          .CommandParameter = "WorkingWidth_Defaults_4 ",
          .Image = getBitmap(My.Resources._07_L_DefaultsOutput_Colour_32),
          .LargeImage = getBitmap(My.Resources._07_L_DefaultsOutput_Colour_32),
          .Orientation = System.Windows.Controls.Orientation.Vertical,
          .Size = RibbonItemSize.Large
      }
        BtnD.CommandHandler = New AdskCommandHandler()

        ' The order of these Add calls sets the left-to-right order on the panel. To move a button
        ' into another group, move its Add call across a separator.
        ribPnlSrcA.Items.Add(BtnA)
        ribPnlSrcA.Items.Add(BtnB)
        ribPnlSrcA.Items.Add(New RibbonSeparator)
        ribPnlSrcA.Items.Add(BtnC)
        ribPnlSrcA.Items.Add(New RibbonSeparator)
        ribPnlSrcA.Items.Add(BtnD)
    End Sub

End Module
