' Matches the earthworks layer setup and ribbon tab to the current colour theme. It reads
' COLORTHEME and queues a command string for the dark or light variant. It then activates the
' matching ribbon tab through SetRibbonTab, which the hazards module also calls.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_SetDarkAndLight_Earthworks
    <CommandMethod("SetDarkAndLight_Earthworks")>
    Sub SetDarkAndLight_Earthworks()

        Dim doc = Application.DocumentManager.MdiActiveDocument()
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Dim colorThemeValue As Short = CType(Application.GetSystemVariable("COLORTHEME"), Short)

        ' Any COLORTHEME value other than 0 or 1 leaves both the layers and the ribbon untouched.
        If colorThemeValue = 0 Then
            ' Dark theme
            Application.SetSystemVariable("COLORTHEME", 0)
            ' The string is queued to run once this command returns, with the trailing space
            ' acting as Enter. It therefore executes after the ribbon tab has already been
            ' switched.
            doc.SendStringToExecute("LrEarthworksDark ", True, False, True)
            SetRibbonTab("Earthworks Dark")
        ElseIf colorThemeValue = 1 Then
            ' Light theme
            Application.SetSystemVariable("COLORTHEME", 1)
            doc.SendStringToExecute("LrEarthworksLight ", True, False, True)
            SetRibbonTab("Earthworks Light")
        End If

    End Sub
    ''' <summary>
    ''' Activates the first tab whose title equals tabName ignoring case, so "earthworks dark"
    ''' matches "Earthworks Dark". It does nothing if the ribbon is not yet created or no title
    ''' matches.
    ''' </summary>
    Sub SetRibbonTab(ByVal tabName As String)
        Dim ribbon As Autodesk.Windows.RibbonControl = Autodesk.Windows.ComponentManager.Ribbon
        If ribbon Is Nothing Then Exit Sub

        For Each tab As Autodesk.Windows.RibbonTab In ribbon.Tabs
            If tab.Title.Equals(tabName, StringComparison.OrdinalIgnoreCase) Then
                tab.IsActive = True
                Exit For
            End If
        Next
    End Sub


End Module
