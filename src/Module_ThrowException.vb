''' <summary>
''' Divides 5 by 0 to get infinity, and converting that to Integer throws.
''' </summary>
Public Module Module_ThrowException
    Public Sub ThrowException()
        Dim a As Integer = 5
        Dim b As Integer = 0
        Dim c As Integer = a / b
    End Sub
End Module
