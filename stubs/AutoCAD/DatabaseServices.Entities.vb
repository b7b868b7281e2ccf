' Stands in for the entities of AutoCAD's .NET API (acdbmgd: Autodesk.AutoCAD.DatabaseServices) other than
' curves: the Entity base, points, texts, hatches and block references.
' A plain stand-in: entities keep what is set on them, with AutoCAD's defaults; nothing is drawn.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum TextHorizontalMode
        TextLeft = 0
        TextCenter = 1
        TextMid = 4
    End Enum

    Public Enum TextVerticalMode
        TextBase = 0
        TextBottom = 1
        TextVerticalMid = 2
    End Enum

    Public Enum AttachmentPoint
        BottomLeft = 7
    End Enum

    Public Enum HatchPatternType
        PreDefined = 1
    End Enum

    Public Enum HatchStyle
        Normal = 0
    End Enum

    Public Enum HatchLoopTypes
        Outermost = 16
    End Enum

    Public Enum Intersect
        OnBothOperands = 0
    End Enum

    Public MustInherit Class Entity
        Inherits DBObject

        ' Nothing until set, appended or given the database defaults.
        Private layerName As String

        Public Property Layer As String
            Get
                Return If(layerName, "0")
            End Get
            Set(value As String)
                layerName = value
            End Set
        End Property

        Public Property ColorIndex As Integer = 256
        Public Property Linetype As String = "ByLayer"
        Public Property LinetypeScale As Double = 1
        Public Property Transparency As Colors.Transparency

        ' An entity appended without a layer takes its owner's (a vertex its polyline's) or else the
        ' current layer.
        Friend Overrides Sub OnAdded()
            If layerName Is Nothing Then layerName = If(TryCast(Db.Find(OwnerId), Entity)?.Layer, Db.CurrentLayerName())
        End Sub

        ' Current layer, colour and linetype ByLayer, linetype scale 1.
        Public Sub SetDatabaseDefaults()
            Layer = If(Db, HostApplicationServices.WorkingDatabase).CurrentLayerName()
            ColorIndex = 256
            Linetype = "ByLayer"
            LinetypeScale = 1
        End Sub

        ' Only the identity matrix exists here (the UCS is the world), so nothing moves.
        Public Sub TransformBy(transform As Matrix3d)
        End Sub

        ' Adds to points where this entity and the other cross; only curves cross anything here.
        Public Overridable Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
        End Sub
    End Class

    Public Class DBPoint
        Inherits Entity

        Public Property Position As Point3d

        Public Sub New()
        End Sub

        Public Sub New(position As Point3d)
            Me.Position = position
        End Sub
    End Class

    Public Class DBText
        Inherits Entity

        Public Property TextString As String = ""
        Public Property Height As Double
        Public Property Position As Point3d
        Public Property Rotation As Double
        Public Property HorizontalMode As TextHorizontalMode
        Public Property VerticalMode As TextVerticalMode
        Public Property AlignmentPoint As Point3d
        Public Property TextStyleId As ObjectId

        ' Text that is not left/baseline aligned is placed by its alignment point.
        Public Sub AdjustAlignment(alignmentDatabase As Database)
            If HorizontalMode <> TextHorizontalMode.TextLeft OrElse VerticalMode <> TextVerticalMode.TextBase Then Position = AlignmentPoint
        End Sub
    End Class

    Public Class MText
        Inherits Entity

        Public Property Contents As String = ""
        Public Property TextHeight As Double
        Public Property Attachment As AttachmentPoint
        Public Property Location As Point3d
        Public Property TextStyleId As ObjectId
    End Class

    ' The pattern and the boundary loops are kept; no fill is computed, as nothing draws it.
    Public Class Hatch
        Inherits Entity

        Private patternType As HatchPatternType
        Private patternName As String = ""
        Private loops As New List(Of ObjectId())

        Public Property PatternScale As Double = 1
        Public Property HatchStyle As HatchStyle
        Public Property Associative As Boolean

        Public Sub SetHatchPattern(patternType As HatchPatternType, patternName As String)
            Me.patternType = patternType
            Me.patternName = patternName
        End Sub

        Public Sub AppendLoop(loopType As HatchLoopTypes, dbObjIds As ObjectIdCollection)
            loops.Add(dbObjIds.ToArray())
        End Sub

        Public Sub EvaluateHatch(underEstimateNumLoops As Boolean)
        End Sub

        Friend Overrides Sub CopyParts()
            loops = New List(Of ObjectId())(loops)
        End Sub
    End Class

    Public Class BlockReference
        Inherits Entity

        Public Property Position As Point3d
        Public ReadOnly Property BlockTableRecord As ObjectId
        Public Property Rotation As Double
        Public Property ScaleFactors As New Scale3d(1, 1, 1)

        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            Me.Position = position
            Me.BlockTableRecord = blockTableRecord
        End Sub
    End Class

End Namespace
