''' <summary>
''' Turns on the layers that the obstruction, fencing and traffic sign commands create.
''' </summary>
Public Module Module_LayersObstructionsOn

    Public Sub LayersObstructionsOn()
        LayOn("OffsetLines")
        LayOn("OffsetText")
        LayOn("WidthLines")
        LayOn("WidthText")
        LayOn("Chainage - Obstructions")
        LayOn("ChainagePoints")
        LayOn("Hazards - Fences")
        LayOn("Fencing - Offset Text")
        LayOn("Fencing Chainage - Points")
        LayOn("Fencing Chainage - Text")
        LayOn("Traffic Signs - Offset Text")
        LayOn("Hazards - Signs")
    End Sub

End Module
