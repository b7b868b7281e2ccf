Imports System.Windows.Forms

Public Module Module_Allow_Characters
    Public Sub Allow_Characters(tb As TextBox, e As EventArgs)
        If TypeOf e Is KeyPressEventArgs Then
            Dim kpe As KeyPressEventArgs = e
            ' Control characters pass so Backspace still works; any other key must be a letter,
            ' digit or listed symbol.
            kpe.Handled = Not Char.IsControl(kpe.KeyChar) AndAlso Not Char.IsLetterOrDigit(kpe.KeyChar) AndAlso "_-{}[]+!£$%^&().@'#~ ".IndexOf(kpe.KeyChar) < 0
        Else
            ' must be called from Validating or Leave
            ' The point of this approach is that the code remains
            ' independent of the form.
            Dim curPos = tb.SelectionStart
            tb.Text = New String(tb.Text.Where(
            Function(c) Char.IsControl(c) OrElse Char.IsLetterOrDigit(c) OrElse ("_-{}[]+!£$%^&().@'#~ ").IndexOf(c) >= 0).ToArray)
            ' Filtering can shorten the text, so the caret is clamped to the new length.
            tb.SelectionStart = Math.Min(curPos, tb.Text.Length)
        End If
    End Sub
End Module
