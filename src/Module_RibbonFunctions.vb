' Defines the RibbonFunctions command, which queues LrLight2 on the active document and then calls
' SetRibbonTab.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput

Public Module Module_RibbonFunctions
    <CommandMethod("RibbonFunctions")>
    Sub RibbonFunctions()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument()

        ' Queued strings run only after this command returns, so SetRibbonTab below executes
        ' before LrLight2 does.
        Application.DocumentManager.MdiActiveDocument.SendStringToExecute("LrLight2 ", True, False, True)
        doc.SendStringToExecute("LrLight2 ", True, False, True)

        SetRibbonTab("DrarovioToolsLight2")
    End Sub

End Module
