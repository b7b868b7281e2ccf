' The first jobs through the host's document: the licence check and a drawing command.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class HostTests

    <Fact>
    Public Sub LicenceCheckBool_ReportsNoLicence()
        ' Both messages are checked, so the test fails if the command reports an active licence,
        ' even when it also prints the refusal.
        NewDrawing()
        Dim printed = Run("LicenceCheckBool")
        Assert.Contains("License not active!", printed)
        Assert.DoesNotContain("License Active!", printed)
    End Sub

    <Fact>
    Public Sub MidPoint_DrawsTheLineAndItsFirstHalf()
        NewDrawing()
        Run("midpoint")
        ' The test relies on creation order: the whole line to (10,10,10) comes first, then its
        ' first half, which ends at the midpoint (5,5,5) and is drawn in colour 3.
        Dim lines = Entities(Of Line)()
        Assert.Equal(2, lines.Count)
        Assert.Equal(New Point3d(10, 10, 10), lines(0).EndPoint)
        Assert.Equal(New Point3d(5, 5, 5), lines(1).EndPoint)
        Assert.Equal(3, lines(1).ColorIndex)
    End Sub

End Class
