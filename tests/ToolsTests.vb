' The tool commands: colour theme and ribbon switching, developer and licence tools, and the key filters the dialogs use.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Public Class ToolsTests

    ' Runs the lines and returns the text of the message box shown meanwhile (Mono's MessageBox keeps it in msgbox_text).
    Private Function BoxText(ParamArray lines() As String) As String
        Dim text As String = Nothing
        Using watch As New Timer With {.Interval = 10}
            AddHandler watch.Tick, Sub()
                                       Dim box = Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                       If box IsNot Nothing Then text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(box)
                                   End Sub
            watch.Start()
            Run(lines)
        End Using
        Return text
    End Function

    Private Function Drawn() As String
        Return Run("LIST") & Db.Clayer.ToString()
    End Function

    ' The box takes the next line: "x" types into it, "" presses OK, so "LayerOn" after it runs as a command.
    <Fact>
    Public Sub DarkOrLight_ShowsTheColourTheme()
        NewDrawing()
        Try
            Application.SetSystemVariable("COLORTHEME", 0)
            Assert.Contains("Colour theme is DARK.", BoxText("DarkOrLight", "x", ""))
            Application.SetSystemVariable("COLORTHEME", 1)
            Assert.Contains("Colour theme is LIGHT.", BoxText("DarkOrLight", "x", ""))
            Assert.Contains("Layer 'PickSquare' does not exist.", Run("DarkOrLight", "", "LayerOn"))
        Finally
            Application.SetSystemVariable("COLORTHEME", 0)
        End Try
    End Sub

    ' Without a ribbon (Mono has no WPF) each keeps COLORTHEME and queues the Lr command of its theme, which then does nothing.
    <Fact>
    Public Sub SetDarkAndLight_QueuesTheTabOfTheTheme()
        NewDrawing()
        Try
            For Each theme In {0, 1}
                Application.SetSystemVariable("COLORTHEME", theme)
                For Each tabName In {"Earthworks", "Hazards", "Output", "Tools"}
                    Dim command = "SetDarkAndLight_" & If(tabName = "Hazards", "Hazarads", tabName)
                    Dim printed = Run(command)
                    Assert.Equal(vbLf & "Command: " & command & vbLf & "Command: Lr" & tabName & If(theme = 0, "Dark", "Light") & vbLf & "Command: " & vbLf, printed)
                    Assert.Equal(CShort(theme), Application.GetSystemVariable("COLORTHEME"))
                Next
            Next
        Finally
            Application.SetSystemVariable("COLORTHEME", 0)
        End Try
    End Sub

    <Fact>
    Public Sub SetDarkAndLight_Main_WithoutARibbon_DoesNothing()
        NewDrawing()
        Application.SetSystemVariable("COLORTHEME", 0)
        Assert.Equal(vbLf & "Command: SetDarkAndLight_Main" & vbLf & "Command: " & vbLf, Run("SetDarkAndLight_Main"))
        Assert.Equal(0S, Application.GetSystemVariable("COLORTHEME"))
    End Sub

    <Fact>
    Public Sub RibbonFunctions_QueuesLrLight2Twice()
        NewDrawing()
        Dim printed = Run("RibbonFunctions")
        Assert.Equal(2, printed.Split({"Command: LrLight2"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub Command_DevTools_ReportsNotLoaded()
        NewDrawing()
        Dim printed = Run("Command_DevTools")
        Assert.Contains("SECURITY: Developer tools NOT loaded.", printed)
        Assert.DoesNotContain("Developer tools loaded.", printed)
    End Sub

    <Fact>
    Public Sub DeactivateLicence_WithNoLicence_SaysAlreadyDeactivated()
        NewDrawing()
        Assert.Contains("License ALREADY deactivated.", Run("DeactivateLicence"))
    End Sub

    ' Command_AddLay and SecurityCheck are empty: they print nothing and leave the drawing as it was.
    <Fact>
    Public Sub EmptyCommands_LeaveTheDrawingAsItWas()
        NewDrawing()
        Dim before = Drawn()
        Assert.Equal(vbLf & "Command: Command_AddLay" & vbLf & "Command: SecurityCheck" & vbLf & "Command: " & vbLf, Run("Command_AddLay", "SecurityCheck"))
        Assert.Equal(before, Drawn())
    End Sub

    ' A key press is let through only for digits, "." and control keys; other text is stripped and the caret kept in range.
    <Fact>
    Public Sub Allow_Numbers_FiltersKeysAndText()
        Dim tb As New TextBox With {.Text = "1a2.b3"}
        For Each key In {"5"c, "."c, ChrW(8), "a"c, "-"c}
            Dim press As New KeyPressEventArgs(key)
            Allow_Numbers(tb, press)
            Assert.Equal("a-".Contains(key), press.Handled)
        Next
        tb.SelectionStart = 6
        Allow_Numbers(tb, EventArgs.Empty)
        Assert.Equal("12.3", tb.Text)
        Assert.Equal(4, tb.SelectionStart)
    End Sub

    ' Letters, digits, control keys and the layer-name symbols pass; other characters ("/", "*") are blocked or stripped.
    <Fact>
    Public Sub Allow_Characters_FiltersKeysAndText()
        Dim tb As New TextBox With {.Text = "Road/Edge*1 (£)"}
        For Each key In {"R"c, "7"c, "£"c, " "c, ChrW(8), "/"c, "*"c, ":"c}
            Dim press As New KeyPressEventArgs(key)
            Allow_Characters(tb, press)
            Assert.Equal("/*:".Contains(key), press.Handled)
        Next
        tb.SelectionStart = 15
        Allow_Characters(tb, EventArgs.Empty)
        Assert.Equal("RoadEdge1 (£)", tb.Text)
        Assert.Equal(13, tb.SelectionStart)
    End Sub

End Class
