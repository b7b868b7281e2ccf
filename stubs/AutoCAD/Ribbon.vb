' Stand-in for Autodesk.Windows (AdWindows.dll), AutoCAD's WPF ribbon. There is no ribbon here (and no WPF under Mono),
' so ComponentManager.Ribbon is Nothing; the ribbon classes only hold what is set on them.
Imports System.Collections.ObjectModel

Namespace Autodesk.Windows

    Public NotInheritable Class ComponentManager
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Ribbon As RibbonControl = Nothing
    End Class

    Public Class RibbonControl
        Public ReadOnly Property Tabs As New Collection(Of RibbonTab)
        ''' <summary>
        ''' ActiveTab and each tab's IsActive are only stored and are never kept in step with each
        ''' other; in AutoCAD's ribbon, setting either makes that tab the one shown.
        ''' </summary>
        Public Property ActiveTab As RibbonTab
    End Class

    Public Class RibbonTab
        Public Property Title As String
        Public Property Id As String
        Public Property IsActive As Boolean
        Public ReadOnly Property Panels As New Collection(Of RibbonPanel)
    End Class

    Public Class RibbonPanel
        Public Property Source As RibbonPanelSource
    End Class

    Public Class RibbonPanelSource
        Public Property Title As String
        Public ReadOnly Property Items As New Collection(Of RibbonItem)
    End Class

    Public Enum RibbonItemSize
        Standard
        Large
    End Enum

    Public Class RibbonItem
        Public Property Text As String
        Public Property ShowText As Boolean
        Public Property ShowImage As Boolean
        Public Property Image As System.Windows.Media.ImageSource
        Public Property LargeImage As System.Windows.Media.ImageSource
        Public Property Size As RibbonItemSize
    End Class

    Public Class RibbonButton
        Inherits RibbonItem
        Public Property Orientation As System.Windows.Controls.Orientation
        Public Property CommandParameter As Object
        Public Property CommandHandler As System.Windows.Input.ICommand
    End Class

    Public Class RibbonSplitButton
        Inherits RibbonButton
        Public Property IsSynchronizedWithCurrentItem As Boolean
        Public ReadOnly Property Items As New Collection(Of RibbonItem)
    End Class

    Public Class RibbonRowPanel
        Inherits RibbonItem
        Public ReadOnly Property Items As New Collection(Of RibbonItem)
    End Class

    Public Class RibbonSeparator
        Inherits RibbonItem
    End Class

    Public Class RibbonPanelBreak
        Inherits RibbonItem
    End Class

    Public Class RibbonRowBreak
        Inherits RibbonItem
    End Class

End Namespace
