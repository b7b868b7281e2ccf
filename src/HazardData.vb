''' <summary>
''' Plain data holder for one hazard: group, nature and measurements kept as text, plus an optional
''' numeric chainage that stays Nothing until set.
''' </summary>
Public Class HazardData
    Public Property GroupNumber As String
    Public Property NatureOfHazard As String
    Public Property Chainage As String = ""
    Public Property ChainageNumeric As Double? = Nothing

    Public Property Width As String = ""
    Public Property Offset As String = ""
    Public Property LengthOfHazard As String = ""
    Public Property EndOffset As String = ""
End Class
