' Switches between paired light and dark ribbon tabs, keyed on the title of the ribbon's active
' tab. Each of eight known titles maps to its partner. Leaving a Light tab sets COLORTHEME to 0
' (dark), and leaving a Dark tab sets it to 1 (light). A matching Lr command is then queued and
' SetRibbonTab is called with the partner title. No ribbon, no active tab or an unlisted title
' leaves everything unchanged.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Windows

Public Module Module_SetDarkAndLight_Main

    ''' <summary>
    ''' Toggle the colour theme and the ribbon tab between light and dark
    ''' </summary>
    ''' <remarks>
    ''' Function changes themes and sets the active ribbon tab in the interface
    ''' SetDarkAndLight_Main
    ''' </remarks>
    <CommandMethod("SetDarkAndLight_Main")>
Public Sub SetDarkAndLight_Main()
    Dim doc As Document = Application.DocumentManager.MdiActiveDocument
    Dim db As Database = doc.Database
    Dim ed As Editor = doc.Editor

    Dim currentColourMode As Short = Application.GetSystemVariable("COLORTHEME")

    Dim ribbonControl As Autodesk.Windows.RibbonControl = ComponentManager.Ribbon
    ' If the ribbon is not yet initialized, exit the command.
    If ribbonControl Is Nothing Then
    Exit Sub
    End If

    Dim activeTab As Autodesk.Windows.RibbonTab = ribbonControl.ActiveTab
    If Not activeTab Is Nothing Then
    ' Titles must match exactly. For "Hazards Light", the theme becomes 0, LrHazardsDark is queued
    ' and SetRibbonTab receives "Hazards Dark".
    Select Case activeTab.Title
        Case "Earthworks Light"
            Application.SetSystemVariable("COLORTHEME", 0)
            ' The trailing space acts as Enter for the queued command. The command runs only after
            ' this one returns, so the SetRibbonTab call below happens before it.
            doc.SendStringToExecute("LrEarthworksDark ", True, False, True)
            SetRibbonTab("Earthworks Dark")
        Case "Earthworks Dark"
            Application.SetSystemVariable("COLORTHEME", 1)
            doc.SendStringToExecute("LrEarthworksLight ", True, False, True)
            SetRibbonTab("Earthworks Light")
        Case "Hazards Light"
            Application.SetSystemVariable("COLORTHEME", 0)
            doc.SendStringToExecute("LrHazardsDark ", True, False, True)
            SetRibbonTab("Hazards Dark")
        Case "Hazards Dark"
            Application.SetSystemVariable("COLORTHEME", 1)
            doc.SendStringToExecute("LrHazardsLight ", True, False, True)
            SetRibbonTab("Hazards Light")
        Case "Output Light"
            Application.SetSystemVariable("COLORTHEME", 0)
            doc.SendStringToExecute("LrOutputDark ", True, False, True)
            SetRibbonTab("Output Dark")
        Case "Output Dark"
            Application.SetSystemVariable("COLORTHEME", 1)
            doc.SendStringToExecute("LrOutputLight ", True, False, True)
            SetRibbonTab("Output Light")
        Case "Tools Light"
            Application.SetSystemVariable("COLORTHEME", 0)
            doc.SendStringToExecute("LrToolsDark ", True, False, True)
            SetRibbonTab("Tools Dark")
        Case "Tools Dark"
            Application.SetSystemVariable("COLORTHEME", 1)
            doc.SendStringToExecute("LrToolsLight ", True, False, True)
            SetRibbonTab("Tools Light")
        ' Any other title falls through with no theme change and no queued command.
        Case Else
    End Select
    End If
End Sub
End Module
