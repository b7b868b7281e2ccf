''' <summary>
''' Turns on the layers that the earthworks commands create.
''' </summary>
Public Module Module_LayersEarthworksOn

    ''' <summary>
    ''' The list includes "Kerbs - Chainage", the layer KerbsChainage puts its labels on; each name
    ''' is passed to LayOn in turn.
    ''' </summary>
    Public Sub LayersEarthworksOn()
        LayOn("Earthworks - Lines 1")
        LayOn("Earthworks - Lines 2")
        LayOn("Earthworks - Points")
        LayOn("Earthworks - Chainage")
        LayOn("Earthworks - Back points")
        LayOn("Earthworks - Critical Slopes - Lines 1")
        LayOn("Earthworks - Critical Slopes - Lines 2")
        LayOn("Earthworks - Critical Slopes - Text")
        LayOn("Chainage - Earthworks")
        LayOn("Kerbs - Chainage")
    End Sub

End Module
