' Registers the LrToolsDark command, which creates the "Tools Dark" ribbon tab once and fills it
' with panels. Later runs only bring the existing tab forward.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices

Imports ac = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.Windows

Imports System.Media


Public Module Module_LrToolsDark

    <CommandMethod("LrToolsDark")> _
    Public Sub LrToolsDark()

        Dim rControl As RibbonControl = ComponentManager.Ribbon
        ' With no ribbon there is nothing to add a tab to, so the command ends quietly.
        If ComponentManager.Ribbon Is Nothing Then Exit Sub

        Dim rTab As RibbonTab
        ' Matching on Id stops a second run from adding a duplicate tab and duplicate panels.
        For i = 0 To rControl.Tabs.Count - 1
            If rControl.Tabs(i).Id.Equals("ToolsDark_ID") Then
                rControl.Tabs().Item(i).IsActive = True
                Exit Sub
            End If
        Next
        ' This is reached only when no tab has the ID. Panels are added after the tab is on the
        ' ribbon and appear left to right in call order.
        rTab = New RibbonTab
        rTab.Title = "Tools Dark"
        rTab.Id = "ToolsDark_ID"
        rControl.Tabs.Add(rTab)

        '---Add panels-------------------
        Pnl_D_TagAndRead(rTab)
        Pnl_D_Tools_Dims(rTab)
        Pnl_D_Tools_Annotation(rTab)
        Pnl_D_Tools_OS(rTab)
        Pnl_D_Tools_Misc(rTab)
        Pnl_D_Workspaces(rTab)
        Pnl_D_Tools(rTab)

        rTab.IsActive = True
    End Sub

End Module
