' Finds a point at a given angle and distance from a start point in the XY plane. PlrPt takes its
' angle in degrees and converts it with ToRad.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Public Module Module_Math_PolarPoint
    Public Function PlrPt(StPt As Geometry.Point3d, Ang As Double, Dist As Double)
        Dim PlrX As Double
        Dim PlrY As Double
        Ang = ToRad(Ang)
        PlrX = StPt.X + (Dist * Math.Cos(Ang))
        PlrY = StPt.Y + (Dist * Math.Sin(Ang))

        ' The start point's Z is not used, so the result always has Z = 0.
        Return New Geometry.Point3d(PlrX, PlrY, 0)
    End Function

    Public Function ToRad(Deg As Double)
        ToRad = Deg / (180 / Math.PI)
    End Function

    Public Function ToDeg(Rad As Double)
        ToDeg = Rad * 180 / Math.PI
    End Function

End Module
