' Registers the LrEarthworksDark command. It activates the "Earthworks Dark" ribbon tab if a tab
' with that Id exists, and otherwise builds the tab from eight panel builders and activates it.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows

Public Module Module_LrEarthworksDark

    <CommandMethod("LrEarthworksDark")>
    Public Sub LrEarthworksDark()

        Dim ribCont As RibbonControl = ComponentManager.Ribbon
        ' When no ribbon is loaded, the command does nothing.
        If ComponentManager.Ribbon IsNot Nothing Then

            'Look for existing ribbon tab, make active if found
            For i As Integer = 0 To ribCont.Tabs.Count - 1 Step 1

                ' Tabs are matched on Id, not Title, and Exit Sub stops a second copy from being
                ' built on repeat runs.
                If ribCont.Tabs(i).Id.Equals("Earthworks_Dark_ID") Then

                    ribCont.Tabs(i).IsActive = True
                    Exit Sub

                End If

            Next

            'Tab not found - create it

            Dim ribTab As RibbonTab = New RibbonTab With {
                .Title = "Earthworks Dark",
                .Id = "Earthworks_Dark_ID"
            }
            ribCont.Tabs.Add(ribTab)

            Pnl_D_TagAndRead(ribTab)
            Pnl_D_TagObjects(ribTab)
            Pnl_D_Earthworks(ribTab)
            Pnl_D_Kerbs(ribTab)
            Pnl_D_VergeWidths(ribTab)
            Pnl_D_Check(ribTab)
            Pnl_D_Workspaces(ribTab)
            Pnl_D_Tools(ribTab)

            ribTab.IsActive = True

        End If

    End Sub

End Module
