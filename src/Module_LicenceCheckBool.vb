' Reports whether the product licence is active, both as a Boolean for callers and as messages on
' the active drawing's command line. The LicenceCheckBool command only runs the check and discards
' its result. A configuration built from the full product code initializes the licensing manager,
' and only then is the current licence read. No licence, or a check that throws a disabled-licence
' or AutoCAD runtime exception, counts as inactive; a check that returns normally counts as
' active.
Imports Autodesk.Aec.ApplicationServices
Imports Autodesk.Aec.Geometry
Imports Autodesk.Aec.PropertyData.DatabaseServices
Imports Autodesk.Aec.DatabaseServices

Imports Autodesk.Gis.Map.Core.ApplicationServices

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.ApplicationServices

Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices

Imports LicenseSpring
Imports LicenseSpring.Utility


Public Module Module_LicenceCheckBool

    <CommandMethod("LicenceCheckBool")>
    Public Sub LicenceCheckBool()
        ' The Boolean result is dropped here, so this command only shows the messages.
        LicenceSpring_CheckSecurity()
    End Sub

    Public Function LicenceSpring_CheckSecurity() As Boolean

        'Get active Document
        Dim Doc As Document = Core.Application.DocumentManager.MdiActiveDocument


        ' Starts false so every path except a successful check returns false.
        Dim LicenseActive As Boolean = False

        '---------------------------------------------------------------------------------------------------------------------------------------
        'LicenseSpring 
        '---------------------------------------------------------------------------------------------------------------------------------------

        Dim DB As Database = Doc.Database

        Dim ACEDEUT As Editor = Doc.Editor


        'Use Global ProductCode_FULL:


#Region "Start Licence!"

        ' Get configuration for licensing operations.
        Dim configuration As Configuration = LSConfig.CreateConfiguration(Module_ProductCodes.ProductCode_Full)

        ' Initialize License Manager using the configuration.
        Dim manager = LicenseSpring.LicenseManager.GetInstance()
        ' Must run before the licence is read below, because the current licence comes from this
        ' initialized manager.
        manager.Initialize(configuration, Nothing)


        Dim license As ILicense = LicenseSpring.LicenseManager.GetInstance.CurrentLicense()

#End Region

        ACEDEUT.WriteMessage("" & vbLf & "- - - - - - - - - - - - - - - -")
        If license Is Nothing Then 'User has no trial
            LicenseActive = False

            ACEDEUT.WriteMessage("" & vbLf & "License not active!")

        Else 'License

            Try

                ' Only the two exception types caught below are turned into false; any other
                ' exception leaves this function uncaught.
                license.Check(Nothing, False)
                'calculateHardwareHash:=False reduces the time needed to check the product license.
                'If license.Check throws an Exception, the license is not active, otherwise active!

                LicenseActive = True
                ACEDEUT.WriteMessage("" & vbLf & "License Active!")

            Catch ex As LicenseDisabledException

                LicenseActive = False
                ACEDEUT.WriteMessage("" & vbLf & "License not active.")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception

                LicenseActive = False
                ACEDEUT.WriteMessage("" & vbLf & "License not active.")
            End Try


        End If

        ' Closes the dashed frame opened before the result message.
        ACEDEUT.WriteMessage("" & vbLf & "- - - - - - - - - - - - - - - -")

        Return LicenseActive

    End Function


End Module
