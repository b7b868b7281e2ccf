' Stand-in for Autodesk.AutoCAD.Runtime (acdbmgd): the attribute that marks a command and the exception AutoCAD throws.
Namespace Autodesk.AutoCAD.Runtime

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String

        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

    ' AutoCAD's errors; the message is the ErrorStatus name, e.g. "eInvalidInput".
    Public Class Exception
        Inherits System.Exception

        Public Sub New(errorStatus As String)
            MyBase.New(errorStatus)
        End Sub
    End Class

End Namespace
