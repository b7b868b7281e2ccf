' Builds a Kerbs panel on a given ribbon tab. Each button carries a command string in
' CommandParameter and gets its own AdskCommandHandler, which receives that string when the button
' is clicked. Six tagging buttons, one for each kerb or channel type, are grouped under a split
' button. Three data buttons follow the split button, and a check button sits after a panel break.
' Nothing is kept between calls, so each call adds a fresh panel to the tab.
Imports Autodesk.Windows

Module Mod_D_Kerbs
    ''' <summary>
    ''' Creates every ribbon object anew and adds the panel to ribTab before filling it. Items added
    ''' to rsPanel later still appear because the panel refers to that same source object.
    ''' </summary>
    Public Sub Pnl_D_Kerbs(ByVal ribTab As RibbonTab)

        Dim rsPanel As New RibbonPanelSource() With {.Title = "Kerbs"}
        Dim rp As New RibbonPanel() With {.Source = rsPanel}
        ribTab.Panels.Add(rp)

        ' The six tagging buttons below share one layout: large, vertical, image above text, and
        ' the same bitmap for the small and large image. They differ only in text, image and
        ' command string, so a new kerb type is added by copying one block and adding it to the
        ' split button.
        Dim rbKerbFree As New RibbonButton
        With rbKerbFree
            .Text = " No Kerb or channel"
            .ShowText = True
            .ShowImage = True
            ' Every command string in this module ends with a space; keep that form when adding
            ' buttons so the handler gets strings in one shape.
            .CommandParameter = "TagKerb_NoKerb "
            .Image = getBitmap(My.Resources._06_D_01_NoKerb_32)
            .LargeImage = getBitmap(My.Resources._06_D_01_NoKerb_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim rbChanLined As New RibbonButton
        With rbChanLined
            .Text = " Channel Lined"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagKerb_ChannelLined "
            .Image = getBitmap(My.Resources._06_D_02_NoKerb_32)
            .LargeImage = getBitmap(My.Resources._06_D_02_NoKerb_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim rbChanUnlined As New RibbonButton
        With rbChanUnlined
            .Text = " Channel Unlined"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagKerb_ChannelUnlined "
            .Image = getBitmap(My.Resources._06_D_03_NoKerb_32)
            .LargeImage = getBitmap(My.Resources._06_D_03_NoKerb_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        Dim rbKerb100 As New RibbonButton
        With rbKerb100
            .Text = " Kerb 100m high or less"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagKerb_Kerb100m "
            .Image = getBitmap(My.Resources._06_D_04_NoKerb_32)
            .LargeImage = getBitmap(My.Resources._06_D_04_NoKerb_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim rbKerbGt100 As New RibbonButton
        With rbKerbGt100
            .Text = " Kerb >100mm up to 250mm"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagKerb_KerbGr100mm "
            .Image = getBitmap(My.Resources._06_D_05_NoKerb_32)
            .LargeImage = getBitmap(My.Resources._06_D_05_NoKerb_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With
        Dim rbKerbGt250 As New RibbonButton
        With rbKerbGt250
            .Text = " Kerb >250mm high"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagKerb_KerbGr250mm "
            .Image = getBitmap(My.Resources._06_D_06_NoKerb_32)
            .LargeImage = getBitmap(My.Resources._06_D_06_NoKerb_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        'Split Button
        Dim rsb As New RibbonSplitButton()
        ' With IsSynchronizedWithCurrentItem False, the main part keeps its own Kerbs text and
        ' image instead of copying the last picked item. Its own command string, the same as the
        ' Channel Lined button's, is what a click on that part hands to its handler.
        With rsb
            .Text = "Tag" & vbCrLf & "Kerbs"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "TagKerb_ChannelLined "
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .IsSynchronizedWithCurrentItem = False
            .Image = getBitmap(My.Resources._06_D_Kerbs_32)
            .LargeImage = getBitmap(My.Resources._06_D_Kerbs_32)

            ' Items appear in the drop-down in the order added, from no kerb through to the
            ' tallest kerb.
            .Items.Add(rbKerbFree)
            .Items.Add(rbChanLined)
            .Items.Add(rbChanUnlined)
            .Items.Add(rbKerb100)
            .Items.Add(rbKerbGt100)
            .Items.Add(rbKerbGt250)
            .CommandHandler = New AdskCommandHandler()
        End With


        'data buttons
        Dim rbAddData As New RibbonButton
        ' The three data buttons sit beside the split button in the main row, and each passes its
        ' own fixed command string whichever kerb type was last chosen.
        With rbAddData
            .Text = "Add" & vbCrLf & "Data"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "KerbsData "
            .Image = getBitmap(My.Resources._06_D_Kerbs_AddData_32)
            .LargeImage = getBitmap(My.Resources._06_D_Kerbs_AddData_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim rbDeleteKerbs As New RibbonButton
        With rbDeleteKerbs
            .Text = "Delete" & vbCrLf & "Data"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "DeleteKerbs "
            .Image = getBitmap(My.Resources._06_D_DeleteKerbs_32)
            .LargeImage = getBitmap(My.Resources._06_D_DeleteKerbs_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        Dim rbKerbsToCsv As New RibbonButton
        With rbKerbsToCsv
            .Text = "Kerbs" & vbCrLf & "to .csv"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "KerbsToCsv "
            .Image = getBitmap(My.Resources._06_D_KerbsToCsv_32)
            .LargeImage = getBitmap(My.Resources._06_D_KerbsToCsv_32)
            .Orientation = System.Windows.Controls.Orientation.Vertical
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        ' Horizontal orientation puts the text beside the image; this button reuses the No Kerb
        ' bitmap rather than one of its own.
        Dim rbKerbs_Check As New RibbonButton
        With rbKerbs_Check
            .Text = "  Kerbs check"
            .ShowText = True
            .ShowImage = True
            .CommandParameter = "KerbsCheck "
            .Image = getBitmap(My.Resources._06_D_01_NoKerb_32)
            .LargeImage = getBitmap(My.Resources._06_D_01_NoKerb_32)
            .Orientation = System.Windows.Controls.Orientation.Horizontal
            .Size = RibbonItemSize.Large
            .CommandHandler = New AdskCommandHandler
        End With

        ' The order of adding is the order on the panel: items added before the RibbonPanelBreak
        ' show in the panel's main row, and the check button after it goes into the panel's
        ' slide-out part.
        rsPanel.Items.Add(rsb)
        rsPanel.Items.Add(rbAddData)
        rsPanel.Items.Add(rbDeleteKerbs)
        rsPanel.Items.Add(rbKerbsToCsv)
        rsPanel.Items.Add(New RibbonPanelBreak)
        rsPanel.Items.Add(rbKerbs_Check)
    End Sub

End Module
