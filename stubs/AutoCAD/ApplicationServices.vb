' Stand-in for AutoCAD's application services (acmgd, accoremgd): the two Application classes, the document manager,
' documents and the system variables MelleRia reads and sets. Drawings are in memory; no file is read.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Autodesk.AutoCAD.ApplicationServices

    Public NotInheritable Class Application
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property DocumentManager As DocumentCollection
            Get
                Return Core.Application.DocumentManager
            End Get
        End Property

        Public Shared Function GetSystemVariable(name As String) As Object
            Return Core.Application.GetSystemVariable(name)
        End Function

        Public Shared Sub SetSystemVariable(name As String, value As Object)
            Core.Application.SetSystemVariable(name, value)
        End Sub

        Public Shared Sub ShowModelessDialog(formToShow As System.Windows.Forms.Form)
            ' The form is shown without an owner window, where AutoCAD's call parents it to
            ' AutoCAD's main window.
            formToShow.Show()
        End Sub
    End Class

    Public Class DocumentCollection
        Friend Sub New()
        End Sub

        Public Property MdiActiveDocument As Document

        ' A new empty drawing named by the path becomes the active document.
        Public Function Open(fileName As String, forReadOnly As Boolean) As Document
            ' forReadOnly is ignored here; AutoCAD opens the drawing read-only when it is True.
            MdiActiveDocument = New Document(fileName)
            Return MdiActiveDocument
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property Name As String
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Editor As Editor

        Friend Sub New(fileName As String)
            Name = fileName
            Database = New Database()
            Editor = New Editor(Me)
        End Sub

        ' The text runs after the current command, as if typed.
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            ' activate, wrapUpInactiveDoc and echoCommand are ignored here.
            HostConsole.Queue(command)
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices.Core

    Public NotInheritable Class Application
        Private Sub New()
        End Sub

        ' AutoCAD's initial values; DWGPREFIX, PDMODE and PDSIZE come from the active drawing.
        Private Shared ReadOnly Variables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"COLORTHEME", 0S}, {"TILEMODE", 1S}, {"CVPORT", 2S}, {"OSMODE", 4133S}, {"PROXYNOTICE", 1S}}

        Public Shared ReadOnly Property DocumentManager As New DocumentCollection()

        Public Shared Function GetSystemVariable(name As String) As Object
            Dim doc = DocumentManager.MdiActiveDocument
            Select Case name.ToUpperInvariant()
                Case "DWGPREFIX" : Return IO.Path.GetDirectoryName(doc.Name) & IO.Path.DirectorySeparatorChar
                Case "PDMODE" : Return CShort(doc.Database.Pdmode)
                Case "PDSIZE" : Return doc.Database.Pdsize
            End Select
            ' Any name but these eight throws here, where AutoCAD knows many more system
            ' variables.
            If Not Variables.ContainsKey(name) Then Throw New Autodesk.AutoCAD.Runtime.Exception("eInvalidInput")
            Return Variables(name)
        End Function

        Public Shared Sub SetSystemVariable(name As String, value As Object)
            Dim db = DocumentManager.MdiActiveDocument.Database
            Select Case name.ToUpperInvariant()
                Case "PDMODE" : db.Pdmode = CInt(value)
                Case "PDSIZE" : db.Pdsize = CDbl(value)
                Case Else
                    If Not Variables.ContainsKey(name) Then Throw New Autodesk.AutoCAD.Runtime.Exception("eInvalidInput")
                    Variables(name) = Convert.ChangeType(value, Variables(name).GetType(), Globalization.CultureInfo.InvariantCulture)
            End Select
        End Sub

        Friend Shared Function IsVariable(name As String) As Boolean
            Return Variables.ContainsKey(name) OrElse {"DWGPREFIX", "PDMODE", "PDSIZE"}.Contains(name.ToUpperInvariant())
        End Function
    End Class

End Namespace
