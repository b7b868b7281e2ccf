' Registers an AutoCAD command that deactivates the current LicenseSpring license for the full
' product code, clears local license storage, and reports the result on the active document's
' command line. Only LicenseSpring and AutoCAD runtime exceptions are caught and printed.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports AcApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput

Public Module Module_DeactivateLicence
    <CommandMethod("DeactivateLicence")>
    Public Sub DeactivateLicence()

        Dim doc As Document = AcApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim strProdCode As String = ProductCode_Full

        Dim config As LicenseSpring.Configuration = LSConfig.CreateConfiguration(strProdCode)
        Dim manager As LicenseSpring.LicenseManager = CType(LicenseSpring.LicenseManager.GetInstance(), LicenseSpring.LicenseManager)

        ' This runs before the Try, so an exception here reaches none of the handlers below.
        manager.Initialize(config, Nothing)
        Dim license As LicenseSpring.ILicense = manager.CurrentLicense()
        Try
            ' With no current license, the command reports and stops before calling Deactivate.
            If license Is Nothing Then
                ed.WriteMessage(vbCrLf & "License ALREADY deactivated.")
                Exit Sub
            End If
            license.Deactivate(False)
            ' This is reached only when Deactivate returns without throwing, so a failed
            ' deactivation leaves local storage intact.
            manager.ClearLocalStorage()
            ed.WriteMessage(vbCrLf & "License deactivated.")
        Catch ex As LicenseSpring.LicenseSpringException
            ed.WriteMessage(vbCrLf & "LicenseSpring exception encountered:")
            ed.WriteMessage(vbCrLf & ex.Message & System.Environment.NewLine)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ed.WriteMessage(vbCrLf & "Exception encountered:")
            ed.WriteMessage(vbCrLf & ex.Message)
        End Try


    End Sub

End Module
