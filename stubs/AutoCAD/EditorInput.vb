' Stand-in for Autodesk.AutoCAD.EditorInput (accoremgd): the editor's prompts and jigs on a console. Prompts are written
' to Console.Out and answered by lines from HostConsole: an entity by its handle, a point as "x,y" or "x,y,z";
' an empty line is Enter, "*Cancel*" or the end of input is Esc.
Imports System.Globalization
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        None = 5000
        OK = 5100
        [Error] = -5001
        Cancel = -5002
    End Enum

    Public Enum SamplerStatus
        OK
        NoChange
        Cancel
    End Enum

    Public Class PromptResult
        Public ReadOnly Property Status As PromptStatus

        Friend Sub New(status As PromptStatus)
            Me.Status = status
        End Sub
    End Class

    Public Class PromptEntityResult
        Inherits PromptResult

        Public ReadOnly Property ObjectId As ObjectId

        Friend Sub New(status As PromptStatus, id As ObjectId)
            MyBase.New(status)
            ObjectId = id
        End Sub
    End Class

    Public Class PromptPointResult
        Inherits PromptResult

        Public ReadOnly Property Value As Point3d

        Friend Sub New(status As PromptStatus, value As Point3d)
            MyBase.New(status)
            Me.Value = value
        End Sub
    End Class

    Public Class PromptEntityOptions
        Public Property Message As String
        Public Property AllowNone As Boolean
        Friend RejectMessage As String = ""
        ' Allowed class -> exact match only.
        Private ReadOnly Allowed As New Dictionary(Of Type, Boolean)

        Public Sub New(message As String)
            Me.Message = message
        End Sub

        Public Sub SetRejectMessage(message As String)
            RejectMessage = message
        End Sub

        Public Sub AddAllowedClass(type As Type, exactMatch As Boolean)
            Allowed(type) = exactMatch
        End Sub

        Friend Function Allows(type As Type) As Boolean
            Return Allowed.Count = 0 OrElse Allowed.Any(Function(a) type Is a.Key OrElse (Not a.Value AndAlso type.IsSubclassOf(a.Key)))
        End Function
    End Class

    Public Class JigPromptPointOptions
        Public Property Message As String
        Public Property UseBasePoint As Boolean

        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public NotInheritable Class Editor
        Private ReadOnly Document As Document

        Friend Sub New(document As Document)
            Me.Document = document
        End Sub

        Public ReadOnly Property CurrentUserCoordinateSystem As Matrix3d
            Get
                ' Always the identity, so user coordinates are world coordinates here; AutoCAD
                ' returns the matrix of the current UCS.
                Return Matrix3d.Identity
            End Get
        End Property

        Public Sub WriteMessage(message As String)
            Console.Out.Write(message)
        End Sub

        Public Sub WriteMessage(format As String, ParamArray parameter As Object())
            Console.Out.Write(String.Format(format, parameter))
        End Sub

        ''' <summary>
        ''' Does nothing here, since nothing is drawn; AutoCAD's Regen regenerates the drawing's
        ''' display.
        ''' </summary>
        Public Sub Regen()
        End Sub

        Public Function GetEntity(message As String) As PromptEntityResult
            Return GetEntity(New PromptEntityOptions(message))
        End Function

        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Do
                Console.Out.Write(options.Message)
                Dim line = HostConsole.ReadLine()
                If line Is Nothing OrElse line = "*Cancel*" Then Return New PromptEntityResult(PromptStatus.Cancel, ObjectId.Null)
                If line.Trim() = "" Then Return New PromptEntityResult(If(options.AllowNone, PromptStatus.None, PromptStatus.Error), ObjectId.Null)
                Dim id = Document.Database.GetObjectIdFromHandle(line.Trim())
                Dim picked = If(id.IsNull, Nothing, TryCast(id.GetObject(OpenMode.ForRead), Entity))
                If picked Is Nothing Then
                    Console.Out.Write(vbLf & "*Invalid selection*")
                ElseIf options.Allows(picked.GetType()) Then
                    Return New PromptEntityResult(PromptStatus.OK, id)
                Else
                    Console.Out.Write(options.RejectMessage)
                End If
            Loop
        End Function

        Friend Shared Function GetPoint(message As String) As PromptPointResult
            Do
                Console.Out.Write(message)
                Dim line = HostConsole.ReadLine()
                If line Is Nothing OrElse line = "*Cancel*" Then Return New PromptPointResult(PromptStatus.Cancel, New Point3d())
                Dim v(2) As Double, parts = line.Split(","c)
                If (parts.Length = 2 OrElse parts.Length = 3) AndAlso Enumerable.Range(0, parts.Length).All(
                    Function(i) Double.TryParse(parts(i), NumberStyles.Float, CultureInfo.InvariantCulture, v(i))) Then
                    Return New PromptPointResult(PromptStatus.OK, New Point3d(v(0), v(1), v(2)))
                End If
                Console.Out.Write(vbLf & "Point or option keyword required.")
            Loop
        End Function

        Public Function Drag(jig As Jig) As PromptResult
            ' Only a DrawJig can be dragged here, and any other Jig fails this cast with an
            ' InvalidCastException; AutoCAD's Drag also takes an EntityJig.
            Return CType(jig, DrawJig).Drag()
        End Function

        ' A system variable is set to the next argument; any other command runs with the other arguments as its input.
        Public Sub Command(ParamArray parameter As Object())
            Dim name = CStr(parameter(0)).TrimStart("_"c, "."c)
            If Core.Application.IsVariable(name) Then
                Core.Application.SetSystemVariable(name, parameter(1))
            Else
                HostConsole.QueueFirst(String.Concat(parameter.Skip(1).Select(Function(p) CStr(p) & vbCr)))
                HostConsole.CommandRunner.Invoke(name)
            End If
        End Sub
    End Class

    Public MustInherit Class Jig
    End Class

    Public MustInherit Class DrawJig
        Inherits Jig

        Protected MustOverride Function Sampler(prompts As JigPrompts) As SamplerStatus
        Protected MustOverride Function WorldDraw(draw As WorldDraw) As Boolean

        ' Each point typed is the click that ends the drag; the preview is drawn once, for that point.
        Friend Function Drag() As PromptResult
            Dim prompts As New JigPrompts()
            If Sampler(prompts) = SamplerStatus.Cancel OrElse prompts.Result.Status = PromptStatus.Cancel Then
                Return New PromptPointResult(PromptStatus.Cancel, prompts.Result.Value)
            End If
            WorldDraw(New WorldDraw())
            Return prompts.Result
        End Function
    End Class

    Public Class JigPrompts
        Friend Result As PromptPointResult

        Friend Sub New()
        End Sub

        Public Function AcquirePoint(message As String) As PromptPointResult
            Return AcquirePoint(New JigPromptPointOptions(message))
        End Function

        Public Function AcquirePoint(options As JigPromptPointOptions) As PromptPointResult
            Result = Editor.GetPoint(options.Message)
            Return Result
        End Function
    End Class

End Namespace
