' Registers an AutoCAD command that, once the security check passes, shows a dialog and on OK sets
' the drawing's point display size from its text box.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD

Public Module Module_WorkingWidth_Defaults_4

    <CommandMethod("WorkingWidth_Defaults_4")>
    Public Sub WorkingWidth_Defaults_4()

        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed As Editor = doc.Editor

        ' Nothing is shown or changed unless the check returns True.
        If SecurityCheckResult() = True Then

            Dim formWWD4 As New WorkingWidth_Defaults_4_Dialog
            Dim resultWWD4 As DialogResult = formWWD4.ShowDialog()

            If resultWWD4 = DialogResult.OK Then

                ' Existing points keep their old on-screen size until the regeneration below
                ' redraws them.
                doc.Database.Pdsize = SafeParse(formWWD4.Tb_PointSize.Text, 1.0R)
                ed.Regen()

            End If
            ' The dialog is disposed whether the user pressed OK or cancelled, after its text box
            ' has been read.
            formWWD4.Dispose()

        End If

    End Sub

End Module
