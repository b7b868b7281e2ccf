Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.Windows

''' <summary>
''' Runs a ribbon button's command: its CommandParameter, e.g. "AddOffsetLines ", is sent to the
''' command line, where the trailing space acts as Enter.
''' </summary>
Public Class AdskCommandHandler
    Implements System.Windows.Input.ICommand

    Public Event CanExecuteChanged As EventHandler Implements System.Windows.Input.ICommand.CanExecuteChanged

    Public Function CanExecute(parameter As Object) As Boolean Implements System.Windows.Input.ICommand.CanExecute
        Return True
    End Function

    Public Sub Execute(parameter As Object) Implements System.Windows.Input.ICommand.Execute
        Dim button As RibbonButton = TryCast(parameter, RibbonButton)
        If button IsNot Nothing Then
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(CStr(button.CommandParameter), True, False, True)
        End If
    End Sub

End Class
