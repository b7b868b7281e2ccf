Public Class FencingData
    ''' <summary>
    ''' Without an initializer this and NatureOfHazard start as Nothing, unlike the empty-string
    ''' properties below.
    ''' </summary>
    Property GroupNumber As String
    Property NatureOfHazard As String
    Property Chainage As String = ""
    ''' <summary>
    ''' Stays Nothing until set; nothing here keeps it matched to Chainage.
    ''' </summary>
    Property ChainageNumeric As Double? = Nothing
    Property Width As String = ""
    Property Offset As String = ""
    Property LengthOfHazard As String = ""
    Property EndOffset As String = ""
End Class
