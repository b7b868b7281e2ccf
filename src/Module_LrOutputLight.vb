' Defines the LrOutputLight command, which shows the ribbon tab with Id Output_Light_ID. The tab
' is built on first use and only reactivated on later runs. Once the tab exists it is never
' rebuilt, so its panels stay as they were first created.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_LrOutputLight
    ''' <summary>
    ''' Change ribbon tab Theme for MelleRia.
    ''' </summary>
    <CommandMethod("LrOutputLight")>
    Public Sub LrOutputLight()
        Dim ribbon As Autodesk.Windows.RibbonControl = Autodesk.Windows.ComponentManager.Ribbon
        If Autodesk.Windows.ComponentManager.Ribbon Is Nothing Then
            Exit Sub
        End If

        '-------------------------------------------------------------------------------------------------------
        'If tab exists then make active
        Dim index As Integer
        For index = 0 To ribbon.Tabs.Count - 1 Step +1
            ' The Id identifies the tab, not the Title. String.Equals compares case-sensitively,
            ' and a match ends the command early.
            If ribbon.Tabs(index).Id.Equals("Output_Light_ID") Then
                ribbon.Tabs(index).IsActive = True
                Exit Sub
            End If
        Next
        '-------------------------------------------------------------------------------------------------------
        'Create Tab
        Dim ribTab As New Autodesk.Windows.RibbonTab With {.Title = "Output Light", .Id = "Output_Light_ID"}
        ' The tab joins the ribbon before its panels are built, so the four Pnl_L routines fill a
        ' tab that is already attached.
        ribbon.Tabs.Add(ribTab)
        Pnl_L_TagAndRead(ribTab)            '#101
        Pnl_L_Output(ribTab)                '#100
        Pnl_L_Workspaces(ribTab)            '#097
        Pnl_L_Tools(ribTab)                 '#096
        ' Activation comes last, after all four panel routines have run.
        ribTab.IsActive = True
    End Sub
End Module
