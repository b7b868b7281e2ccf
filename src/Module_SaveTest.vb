Imports System.IO
Imports System.Xml
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_SaveTest
    ''' <summary>
    ''' The attribute registers SaveTest as an AutoCAD command, so typing SAVETEST at the command
    ''' line runs this method.
    ''' </summary>
    <CommandMethod("SaveTest")>
    Sub SaveTest()

        ' The Database and Editor below are both taken from the document that is active when the
        ' command runs.
        Dim doc = Application.DocumentManager.MdiActiveDocument()
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' The trailing backslash lets fileName be appended directly to form the full path.
        Dim folPath As String = Fold_Main_Loc & "\DialogSaves\"
        Dim fileName As String = "OS_Path.xml"
        ' This is the same settings file that GetXmlValue reads: Fold_Main_Loc followed by
        ' DialogSaves\OS_Path.xml.
        Dim filePath As String = folPath & fileName

        If System.IO.File.Exists(filePath) Then


        Else
        End If


    End Sub

    Sub GetXmlVal()

    End Sub

End Module
