' Stands in for the colour part of AutoCAD's .NET API (acdbmgd: Autodesk.AutoCAD.Colors).
' A plain stand-in: a colour is its method and AutoCAD Color Index, a transparency its alpha byte.
Namespace Autodesk.AutoCAD.Colors

    Public Enum ColorMethod
        ByAci = 195
    End Enum

    Public Class Color
        Public ReadOnly Property ColorMethod As ColorMethod
        Public ReadOnly Property ColorIndex As Short

        Private Sub New(method As ColorMethod, index As Short)
            ColorMethod = method
            ColorIndex = index
        End Sub

        Public Shared Function FromColorIndex(colorMethod As ColorMethod, colorIndex As Short) As Color
            Return New Color(colorMethod, colorIndex)
        End Function
    End Class

    Public Structure Transparency
        Public ReadOnly Property Alpha As Byte

        Public Sub New(alpha As Byte)
            Me.Alpha = alpha
        End Sub
    End Structure

End Namespace
