' Builds the Tools panel on the given ribbon tab, covering licence actions, help, theme switching
' and an about entry. It uses the same pattern as the other panel modules: attach an empty panel
' to the tab, create buttons whose CommandParameter strings go to their own AdskCommandHandler,
' then add them to the source in display order. The licence commands are grouped under one split
' button.
Imports Autodesk.Windows

Module Mod_L_Tools
    Sub Pnl_L_Tools(ribTab As RibbonTab)
        Dim rPnlSrc As RibbonPanelSource = New RibbonPanelSource() With {.Title = "Tools"}

        ' The panel is attached before it has any items. Later additions to rPnlSrc still show
        ' because the panel holds a reference to that source.
        Dim rPnl As RibbonPanel = New RibbonPanel()
        rPnl.Source = rPnlSrc
        ribTab.Panels.Add(rPnl)

        ' This button and the next two are only reachable through the mnuLicence drop-down. None
        ' of them is added to rPnlSrc directly.
        Dim mnuActive As New RibbonButton() With {
        .Text = "  Activate Licence",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "ActivateLicence ",
        .Image = getBitmap(My.Resources._08_L_LicenceSpring_Login_32),
        .LargeImage = getBitmap(My.Resources._08_L_LicenceSpring_Login_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        Dim mnuDeactive As New RibbonButton() With {
        .Text = "  Deactivate Licence",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "DeactivateLicence ",
        .Image = getBitmap(My.Resources._08_L_LicenceSpring_Release_32),
        .LargeImage = getBitmap(My.Resources._08_L_LicenceSpring_Release_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        ' The label says Check Licence, but the command string sent is LicenceCheckBool.
        Dim mnuCheck As New RibbonButton() With {
        .Text = "  Check Licence",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "LicenceCheckBool ",
        .Image = getBitmap(My.Resources._08_L_LicenceSpring_Check_32),
        .LargeImage = getBitmap(My.Resources._08_L_LicenceSpring_Check_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        ' With IsSynchronizedWithCurrentItem set to False, the main part keeps the Activate label,
        ' image and command. It sends the same string as mnuActive, no matter which entry was used
        ' last.
        Dim mnuLicence As New RibbonSplitButton() With {
        .Text = "Activate" & vbNewLine & "Licence",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "ActivateLicence ",
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .IsSynchronizedWithCurrentItem = False,
        .Image = getBitmap(My.Resources._08_L_LicenceSpring_Login_32),
        .LargeImage = getBitmap(My.Resources._08_L_LicenceSpring_Login_32),
        .CommandHandler = New AdskCommandHandler()
        }
        ' These calls set the drop-down order: activate, deactivate, then check.
        mnuLicence.Items.Add(mnuActive)
        mnuLicence.Items.Add(mnuDeactive)
        mnuLicence.Items.Add(mnuCheck)

        ' This is a large vertical button, so its label is split over two lines with vbNewLine,
        ' like the split button beside it.
        Dim mnuHelp As New RibbonButton() With {
        .Text = "RRRAP" & vbNewLine & "Help",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "RRRAP_Help ",
        .Image = getBitmap(My.Resources._09_L_Help_32),
        .LargeImage = getBitmap(My.Resources._09_L_Help_32),
        .Orientation = System.Windows.Controls.Orientation.Vertical,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        Dim mnuColor As New RibbonButton() With {
        .Text = "  Set Theme Dark Light",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "SetDarkAndLight_Main ",
        .Image = getBitmap(My.Resources._09_L_ThemeSwap_32),
        .LargeImage = getBitmap(My.Resources._09_L_ThemeSwap_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        Dim mnuAbout As New RibbonButton() With {
        .Text = "  About RRRAP",
        .ShowText = True,
        .ShowImage = True,
        .CommandParameter = "AboutRRRAP ",
        .Image = getBitmap(My.Resources._09_L_About_32),
        .LargeImage = getBitmap(My.Resources._09_L_About_32),
        .Orientation = System.Windows.Controls.Orientation.Horizontal,
        .Size = RibbonItemSize.Large,
        .CommandHandler = New AdskCommandHandler()
        }

        ' The split button and Help sit side by side on the main face. After the RibbonPanelBreak,
        ' the theme and about buttons move to the slide-out area, on separate rows because of the
        ' RibbonRowBreak.
        rPnlSrc.Items.Add(mnuLicence)
        rPnlSrc.Items.Add(mnuHelp)
        rPnlSrc.Items.Add(New RibbonPanelBreak)
        rPnlSrc.Items.Add(mnuColor)
        rPnlSrc.Items.Add(New RibbonRowBreak)
        rPnlSrc.Items.Add(mnuAbout)

    End Sub
End Module
