' Shows the verge widths dialog modally once the licence check succeeds; if the check fails, a
' message is written to the command line and no dialog opens.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime


Public Module Module_VergeWidthsCheck

    <CommandMethod("VergeWidthsCheck")>
    Public Sub VergeWidthsCheck()
        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acEd As Editor = acDoc.Editor


        Dim bLicenceCheck As Boolean = LicenceSpring_CheckSecurity()

        If bLicenceCheck = False Then
            acEd.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Exit Sub
        End If

        ' Show the verge widths dialog
        Dim vergeDialog As New VergeWidths_Dialog_New()
        Dim result As System.Windows.Forms.DialogResult = vergeDialog.ShowDialog()
        ' A form shown with ShowDialog is only hidden when closed, so it is disposed here
        ' explicitly; the result was captured beforehand.
        vergeDialog.Dispose()

        If result = System.Windows.Forms.DialogResult.OK Then

        End If

    End Sub


End Module
