' The LrHazardsLight command mirrors LrHazardsDark, but with its own Id, its own title and the
' Pnl_L builders. Re-running it only activates the existing tab rather than building another.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows

Public Module Module_LrHazardsLight

    <CommandMethod("LrHazardsLight")>
    Public Sub LrHazardsLight()

        Dim ribCont As RibbonControl = ComponentManager.Ribbon
        If ComponentManager.Ribbon IsNot Nothing Then

            'Look for existing ribbon tab, make active if found
            For i As Integer = 0 To ribCont.Tabs.Count - 1 Step 1

                ' Id.Equals is an ordinal, case-sensitive comparison, so the Id here must exactly
                ' match the one set on the new tab below.
                If ribCont.Tabs(i).Id.Equals("Hazards_Light_ID") Then

                    ribCont.Tabs(i).IsActive = True
                    Exit Sub

                End If

            Next

            'Tab not found - create it

            Dim ribTab As RibbonTab = New RibbonTab With {
                .Title = "Hazards Light",
                .Id = "Hazards_Light_ID"
            }
            ribCont.Tabs.Add(ribTab)

            Pnl_L_TagAndRead(ribTab)
            Pnl_L_Hazards(ribTab)
            Pnl_L_HazardsFences(ribTab)
            Pnl_L_HazardsTrafficSigns(ribTab)
            Pnl_L_Workspaces(ribTab)
            Pnl_L_Tools(ribTab)

            ribTab.IsActive = True

        End If

    End Sub

End Module
