' The start: the host loads the plug-in and runs its commands at the Command: prompt.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class HostTests

    <Fact>
    Public Sub LicenceCheckBool_ReportsNoLicence()
        NewDrawing()
        Dim printed = Run("LicenceCheckBool")
        Assert.Contains("License not active!", printed)
        Assert.DoesNotContain("License Active!", printed)
    End Sub

    <Fact>
    Public Sub MidPoint_DrawsTheLineAndItsFirstHalf()
        NewDrawing()
        Run("midpoint")
        Dim lines = Entities(Of Line)()
        Assert.Equal(2, lines.Count)
        Assert.Equal(New Point3d(10, 10, 10), lines(0).EndPoint)
        Assert.Equal(New Point3d(5, 5, 5), lines(1).EndPoint)
        Assert.Equal(3, lines(1).ColorIndex)
        Assert.Contains("Handle = " & lines(1).Handle.ToString(), Run("LIST"))
    End Sub

    <Fact>
    Public Sub UnknownCommand_IsAnswered()
        NewDrawing()
        Assert.Contains("Unknown command ""NOSUCHCOMMAND""", Run("NoSuchCommand"))
    End Sub

End Class
