' Keeps a TextBox limited to digits and dots, either by blocking key presses or by filtering its
' text afterwards.
Imports System.Windows.Forms

Public Module Module_Allow_Numbers

    Public Sub Allow_Numbers(tb As TextBox, e As EventArgs)
        If TypeOf e Is KeyPressEventArgs Then
            Dim kpe As KeyPressEventArgs = CType(e, KeyPressEventArgs)
            kpe.Handled = Not (Char.IsControl(kpe.KeyChar) OrElse
            Char.IsDigit(kpe.KeyChar) OrElse
            kpe.KeyChar = "."c)
        Else
            Dim curPos As Integer = tb.SelectionStart
            tb.Text = New String(tb.Text.
                Where(Function(c) Char.IsDigit(c) OrElse
                c = "."c).ToArray)
            ' The caret is clamped to the new length. For example, "1a2" with the caret at 3
            ' becomes "12" with the caret at 2.
            tb.SelectionStart = Math.Min(curPos, tb.Text.Length)
        End If
    End Sub

End Module
