' Stand-in for AutoCAD's command line, a host hook: the one source of typed lines, commands and prompt answers alike.
' Text queued by SendStringToExecute comes first, then Input. Nothing = end of input.
Namespace Autodesk.AutoCAD.ApplicationServices

    Public NotInheritable Class HostConsole
        Private Sub New()
        End Sub

        Private Shared ReadOnly Pending As New List(Of String)

        Public Shared Property Input As IO.TextReader = Console.In

        ' Set by the host; Editor.Command runs a command that is not a system variable through it.
        Public Shared Property CommandRunner As Action(Of String)

        ' A space, CR or LF ends a line, as Enter does on AutoCAD's command line.
        Public Shared Sub Queue(text As String)
            Pending.AddRange(SplitLines(text))
        End Sub

        ' Editor.Command's arguments, answered before anything queued earlier.
        Friend Shared Sub QueueFirst(text As String)
            Pending.InsertRange(0, SplitLines(text))
        End Sub

        Private Shared Function SplitLines(text As String) As List(Of String)
            Dim lines As New List(Of String), word As String = ""
            For Each c In text
                If c = vbCr OrElse c = vbLf OrElse c = " "c Then
                    lines.Add(word)
                    word = ""
                Else
                    word &= c
                End If
            Next
            If word <> "" Then lines.Add(word)
            Return lines
        End Function

        ' The read under way, on another thread; when the form it was meant for closes first, the next read takes it.
        Private Shared Reading As Task(Of String)

        ' While a form is open its message loop must go on (modeless forms, timers) until the line comes.
        Public Shared Function ReadLine() As String
            Dim line As String = Nothing
            Do Until TryReadLine(line, System.Windows.Forms.Application.OpenForms.Count = 0)
                System.Windows.Forms.Application.DoEvents()
            Loop
            Return line
        End Function

        ' The next line, or False when none has come within 10 ms (unless wait). The line is echoed after its prompt,
        ' as in AutoCAD's command history, unless it was typed on a terminal.
        Public Shared Function TryReadLine(ByRef line As String, Optional wait As Boolean = False) As Boolean
            If Pending.Count > 0 Then
                line = Pending(0)
                Pending.RemoveAt(0)
            Else
                If Reading Is Nothing Then Reading = Task.Run(Function() Input.ReadLine())
                If Not Reading.Wait(If(wait, -1, 10)) Then Return False
                line = Reading.Result
                Reading = Nothing
                If line Is Nothing OrElse (Input Is Console.In AndAlso Not Console.IsInputRedirected) Then Return True
            End If
            Console.Out.Write(line)
            Return True
        End Function
    End Class

End Namespace
