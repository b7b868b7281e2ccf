''' <summary>
''' Named text styles, made as Module_ddTextStyle makes them.
''' </summary>
Public Module Module_TextStyle1

    Public Const StyleName_Simplex As String = "Simplex"
    Public Const StyleName_Arial As String = "Arial"

    Public Sub AddTextStyle(styleName As String)
        Select Case styleName
            Case StyleName_Simplex
                Sub_AddTextStyle_Simplex()
            Case StyleName_Arial
                Sub_AddTextStyle_Arial()
        End Select
    End Sub

End Module
