Public Module Module_SafeParse
    ''' <summary>
    ''' SafeParse (Double). Trys to convert the string to a Double. If cannot then returns a default value.
    ''' </summary>
    ''' <param name="s">string to convert</param>
    ''' <param name="def">default value is cannot convert</param>
    Public Function SafeParse(s As String, def As Double) As Double
        Dim result As Double
        ' Parses with the current culture; null, empty or unparseable input returns def.
        If Double.TryParse(s, result) Then
            Return result
        End If
        Return def
    End Function
    Public Function SafeParse_St(s As String, def As String) As String
        ' Whitespace-only text is not empty, so it is returned unchanged.
        If String.IsNullOrEmpty(s) Then
            Return def
        Else
            Return s
        End If
    End Function
End Module
