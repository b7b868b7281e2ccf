Imports System.Windows.Forms

Public Class SplashScreen
    ''' <summary>
    ''' Windows Forms timer, so Tick runs on the form's UI thread, where Close may be called.
    ''' </summary>
    Private closeTimer As New Timer()
    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.CenterScreen

        ' Set the timer interval to 3000 milliseconds (3 seconds)
        closeTimer.Interval = 3000

        ' Attach an event handler to the timer's Tick event
        AddHandler closeTimer.Tick, AddressOf Button1_Click

        ' Start the timer
        closeTimer.Start()
    End Sub

    ''' <summary>
    ''' Also wired to the timer's Tick, so the form closes after three seconds or on Close,
    ''' whichever comes first.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The timer goes with the form, so it ticks no more once the form has closed.
        closeTimer.Dispose()
        Me.Close()
    End Sub
End Class
