' Stands in for the graphics interface of AutoCAD's .NET API (acdbmgd: Autodesk.AutoCAD.GraphicsInterface).
' A plain stand-in: nothing is rendered, so drawing accepts the geometry and shows nothing.
Namespace Autodesk.AutoCAD.GraphicsInterface

    ' Base of everything that can be drawn (DBObject derives from it, as in AutoCAD).
    Public MustInherit Class Drawable
    End Class

    ' What a jig's WorldDraw draws through; the editor makes one per sample.
    Public Class WorldDraw
        Public ReadOnly Property Geometry As New WorldGeometry()
        Public ReadOnly Property SubEntityTraits As New SubEntityTraits()
    End Class

    Public Class WorldGeometry
        Public Function WorldLine(startPoint As Autodesk.AutoCAD.Geometry.Point3d, endPoint As Autodesk.AutoCAD.Geometry.Point3d) As Boolean
            Return True
        End Function

        Public Function Draw(value As Drawable) As Boolean
            Return True
        End Function
    End Class

    Public Class SubEntityTraits
        Public Property Color As Short
    End Class

End Namespace
