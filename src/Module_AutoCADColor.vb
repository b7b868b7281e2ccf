''' <summary>
''' Colour swatches that show an AutoCAD colour index (ACI) kept in a text box.
''' </summary>
Public Module Module_AutoCADColor

    ' RGB of the standard indices 1-9. Other indices are shown in gray rather than from the full
    ' 255-entry AutoCAD table.
    Private ReadOnly StandardColors As Color() = {
        Color.Red, Color.Yellow, Color.Lime, Color.Cyan, Color.Blue, Color.Magenta,
        Color.White, Color.FromArgb(128, 128, 128), Color.FromArgb(192, 192, 192)}

    Private Function AciToColor(index As Integer) As Color
        If index >= 1 AndAlso index <= 9 Then Return StandardColors(index - 1)
        Return Color.Gray
    End Function

    ''' <summary>
    ''' Keeps the box to digits and paints the panel with the colour of the index typed in it.
    ''' </summary>
    Public Sub UpdatePanelColor(sender As Object, panel As Panel, e As EventArgs)
        Dim tb As TextBox = CType(sender, TextBox)
        Allow_Numbers(tb, e)
        Dim index As Integer
        If Integer.TryParse(tb.Text, index) Then panel.BackColor = AciToColor(index)
    End Sub

    ''' <summary>
    ''' Lets the user choose a colour and writes the nearest standard index (1-9) to the box, which
    ''' repaints the panel through UpdatePanelColor.
    ''' </summary>
    Public Sub PickAutoCADColor(panel As Panel, tb As TextBox)
        Using dlg As New ColorDialog()
            dlg.Color = panel.BackColor
            dlg.CustomColors = StandardColors.Select(Function(c) ColorTranslator.ToWin32(c)).ToArray()
            If dlg.ShowDialog() <> DialogResult.OK Then Return

            Dim best As Integer = 1
            Dim bestDist As Integer = Integer.MaxValue
            For i As Integer = 1 To StandardColors.Length
                Dim c As Color = StandardColors(i - 1)
                Dim dist As Integer = (CInt(c.R) - dlg.Color.R) ^ 2 + (CInt(c.G) - dlg.Color.G) ^ 2 + (CInt(c.B) - dlg.Color.B) ^ 2
                If dist < bestDist Then
                    bestDist = dist
                    best = i
                End If
            Next
            tb.Text = best.ToString()
        End Using
    End Sub

End Module
