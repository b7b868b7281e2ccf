' Builds the Kerbs ribbon panel on a RibbonTab passed in by the caller, so nothing here runs until
' other code supplies that tab. The panel is attached to the tab first and filled afterwards
' through its RibbonPanelSource. It holds a split button with six kerb-tagging choices, three
' vertical action buttons, then a panel break and a horizontal check button. Every button carries
' a command string in CommandParameter and has its own AdskCommandHandler instance.
Option Explicit On
Imports Autodesk.Windows
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Microsoft.Win32
Module Mod_L_Kerbs
    ''' <summary>
    ''' Each call adds a new Kerbs panel to the tab, because nothing checks whether one is already
    ''' there, so calling it twice on the same tab gives two panels.
    ''' </summary>
    Public Sub Pnl_L_Kerbs(ribTab As RibbonTab)
        Dim ribPnlSrcA As New RibbonPanelSource With {
            .Title = "Kerbs"
        }

        Dim ribPnlA As New RibbonPanel With {
            .Source = ribPnlSrcA
        }
        ' The panel is added while its source is still empty. The buttons added to ribPnlSrcA at
        ' the end still show, because the panel refers to that same source object and not to a
        ' copy of it.
        ribTab.Panels.Add(ribPnlA)

        ' Combo Button
        Dim BtnCb1 As New RibbonButton With {
            .Text = " No Kerb or channel",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagKerb_NoKerb ",
            .Image = getBitmap(My.Resources._06_L_01_NoKerb_32),
            .LargeImage = getBitmap(My.Resources._06_L_01_NoKerb_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        ' Each drop-down item gets its own handler instance. The command string in
        ' CommandParameter, with its trailing space, is all that tells one item from another, so a
        ' new item needs a unique string in the same form.
        BtnCb1.CommandHandler = New AdskCommandHandler()

        ' The items differ only in label, command string and icon. The order they are declared in
        ' has no effect, since the Items.Add calls further down set the drop-down order.
        Dim BtnCb2 As New RibbonButton With {
            .Text = " Channel Lined",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagKerb_ChannelLined ",
            .Image = getBitmap(My.Resources._06_L_02_NoKerb_32),
            .LargeImage = getBitmap(My.Resources._06_L_02_NoKerb_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnCb2.CommandHandler = New AdskCommandHandler()

        Dim BtnCb3 As New RibbonButton With {
            .Text = " Channel Unlined",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagKerb_ChannelUnlined ",
            .Image = getBitmap(My.Resources._06_L_03_NoKerb_32),
            .LargeImage = getBitmap(My.Resources._06_L_03_NoKerb_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnCb3.CommandHandler = New AdskCommandHandler()

        Dim BtnCb4 As New RibbonButton With {
            .Text = " Kerb 100m high or less",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagKerb_Kerb100m ",
            .Image = getBitmap(My.Resources._06_L_04_NoKerb_32),
            .LargeImage = getBitmap(My.Resources._06_L_04_NoKerb_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnCb4.CommandHandler = New AdskCommandHandler()

        Dim BtnCb5 As New RibbonButton With {
            .Text = " Kerb >100mm up to 250mm",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagKerb_KerbGr100mm ",
            .Image = getBitmap(My.Resources._06_L_05_NoKerb_32),
            .LargeImage = getBitmap(My.Resources._06_L_05_NoKerb_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnCb5.CommandHandler = New AdskCommandHandler()

        Dim BtnCb6 As New RibbonButton With {
            .Text = " Kerb >250mm high",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagKerb_KerbGr250mm ",
            .Image = getBitmap(My.Resources._06_L_06_NoKerb_32),
            .LargeImage = getBitmap(My.Resources._06_L_06_NoKerb_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnCb6.CommandHandler = New AdskCommandHandler()

        ' With IsSynchronizedWithCurrentItem off, the split button keeps its own label, icon and
        ' command and does not take on whichever item was last chosen. Its main part therefore
        ' carries TagKerb_ChannelLined, the same string as the second drop-down item.
        Dim BtnSpl10 As New RibbonSplitButton With {
            .Text = "Tag" & vbCrLf & "Kerbs",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "TagKerb_ChannelLined ",
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large,
            .IsSynchronizedWithCurrentItem = False,
            .Image = getBitmap(My.Resources._06_L_Kerbs_32),
            .LargeImage = getBitmap(My.Resources._06_L_Kerbs_32)
        }
        ' The Add order sets the drop-down order: no kerb first, then the two channel types, then
        ' the three kerb heights from lowest to highest.
        BtnSpl10.Items.Add(BtnCb1)
        BtnSpl10.Items.Add(BtnCb2)
        BtnSpl10.Items.Add(BtnCb3)
        BtnSpl10.Items.Add(BtnCb4)
        BtnSpl10.Items.Add(BtnCb5)
        BtnSpl10.Items.Add(BtnCb6)
        ' The split button needs its own handler for clicks on its main part, separate from the
        ' handlers on the items.
        BtnSpl10.CommandHandler = New AdskCommandHandler()

        ' The vbCrLf splits the label onto two short lines beneath the large vertical icon.
        Dim BtnA1 As New RibbonButton With {
            .Text = "Add" & vbCrLf & "Data",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "KerbsData ",
            .Image = getBitmap(My.Resources._06_L_Kerbs_AddData_32),
            .LargeImage = getBitmap(My.Resources._06_L_Kerbs_AddData_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnA1.CommandHandler = New AdskCommandHandler()

        Dim BtnA2 As New RibbonButton With {
            .Text = "Delete" & vbCrLf & "Data",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "DeleteKerbs ",
            .Image = getBitmap(My.Resources._06_L_DeleteKerbs_32),
            .LargeImage = getBitmap(My.Resources._06_L_DeleteKerbs_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnA2.CommandHandler = New AdskCommandHandler()

        Dim BtnA3 As New RibbonButton With {
            .Text = "Kerbs" & vbCrLf & "to .csv",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "KerbsToCsv ",
            .Image = getBitmap(My.Resources._06_L_KerbsToCsv_32),
            .LargeImage = getBitmap(My.Resources._06_L_KerbsToCsv_32),
            .Orientation = System.Windows.Controls.Orientation.Vertical,
            .Size = RibbonItemSize.Large
        }
        BtnA3.CommandHandler = New AdskCommandHandler()

        ' Horizontal puts the text beside the image, unlike the vertical buttons above.
        Dim BtnA4 As New RibbonButton With {
            .Text = "  Kerbs check",
            .ShowText = True,
            .ShowImage = True,
            .CommandParameter = "KerbsCheck ",
            .Image = getBitmap(My.Resources._06_L_01_NoKerb_32),
            .LargeImage = getBitmap(My.Resources._06_L_01_NoKerb_32),
            .Orientation = System.Windows.Controls.Orientation.Horizontal,
            .Size = RibbonItemSize.Large
        }
        BtnA4.CommandHandler = New AdskCommandHandler()

        ' The order of these Add calls is the left-to-right order on the panel, with the split
        ' button first.
        ribPnlSrcA.Items.Add(BtnSpl10)
        ribPnlSrcA.Items.Add(BtnA1)
        ribPnlSrcA.Items.Add(BtnA2)
        ribPnlSrcA.Items.Add(BtnA3)
        ' Items after the RibbonPanelBreak go into the panel's slide-out area, so the check button
        ' shows only when the user expands the panel.
        ribPnlSrcA.Items.Add(New RibbonPanelBreak)
        ribPnlSrcA.Items.Add(BtnA4)
    End Sub

End Module
