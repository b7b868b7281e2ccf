' Adds the LrEarthworksLight command, which shows the "Earthworks Light" ribbon tab, building it
' and its panels only the first time it runs.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows

Public Module Module_LrEarthworksLight
    <CommandMethod("LrEarthworksLight")>
    Public Sub LrEarthworksLight()
        Dim ribCon As RibbonControl = ComponentManager.Ribbon
        ' Without a ribbon there is nowhere to add the tab, so the command exits quietly.
        If ComponentManager.Ribbon Is Nothing Then : Exit Sub : End If

        Dim ribTab As RibbonTab
        For ribIterator As Integer = 0 To ribCon.Tabs.Count - 1
            ' Matching on Id means a repeat run just activates the existing tab instead of adding
            ' a duplicate.
            If ribCon.Tabs(ribIterator).Id.Equals("Earthworks_Light_ID") Then
                ribCon.Tabs(ribIterator).IsActive = True
                Exit Sub

            End If
        Next
        ribTab = New RibbonTab : ribTab.Title = "Earthworks Light" : ribTab.Id = "Earthworks_Light_ID"
        ribCon.Tabs.Add(ribTab)

        ' Panels appear left to right in the order they are added here.
        Pnl_L_TagAndRead(ribTab)
        Pnl_L_TagObjects(ribTab)
        Pnl_L_Earthworks(ribTab)
        Pnl_L_Kerbs(ribTab)
        Pnl_L_VergeWidths(ribTab)
        Pnl_L_Check(ribTab)
        Pnl_L_Workspaces(ribTab)
        Pnl_L_Tools(ribTab)
        ribTab.IsActive = True
    End Sub
End Module
