' Defines the SplashScreenTest command, which shows a new SplashScreen form as a modeless AutoCAD
' dialog.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

Public Module Module_SplashScreenTest

    <CommandMethod("SplashScreenTest")>
    Public Sub SplashScreenTest()

        Dim SplashScreen As New SplashScreen()
        Application.ShowModelessDialog(SplashScreen)

    End Sub

End Module
