' Defines the LrHazardsDark command. It finds the tab with Id "Hazards_Dark_ID" and makes it
' active; when no such tab exists, it adds a new tab and fills it with six dark panels.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows

Public Module Module_LrHazardsDark

    <CommandMethod("LrHazardsDark")>
    Public Sub LrHazardsDark()

        Dim ribCont As RibbonControl = ComponentManager.Ribbon
        If ComponentManager.Ribbon IsNot Nothing Then

            'Look for existing ribbon tab, make active if found
            For i As Integer = 0 To ribCont.Tabs.Count - 1 Step 1

                If ribCont.Tabs(i).Id.Equals("Hazards_Dark_ID") Then

                    ribCont.Tabs(i).IsActive = True
                    Exit Sub

                End If

            Next

            'Tab not found - create it

            Dim ribTab As RibbonTab = New RibbonTab With {
                .Title = "Hazards Dark",
                .Id = "Hazards_Dark_ID"
            }
            ' The tab is added first, and the builders below append panels in call order, which
            ' sets their order on the tab.
            ribCont.Tabs.Add(ribTab)

            Pnl_D_TagAndRead(ribTab)
            Pnl_D_Hazards(ribTab)
            Pnl_D_HazardsFences(ribTab)
            Pnl_D_HazardsTrafficSigns(ribTab)
            Pnl_D_Workspaces(ribTab)
            Pnl_D_Tools(ribTab)

            ribTab.IsActive = True

        End If

    End Sub
End Module
