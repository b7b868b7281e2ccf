' Stand-in for the LicenseSpring .NET SDK, the client of a licence server that can't be had here.
' It always refuses: no licence is ever current on this machine, and no setting, date, key or call makes one.
Namespace LicenseSpring

    Public Class Configuration
        Public ReadOnly Property ProductCode As String

        Public Sub New(apiKey As String, sharedKey As String, productCode As String, appName As String, appVersion As String)
            Me.ProductCode = productCode
        End Sub
    End Class

    Public Interface ILicense
        Sub Check(installationFile As Object, calculateHardwareHash As Boolean)
        Sub Deactivate(calculateHardwareHash As Boolean)
    End Interface

    Public Class LicenseManager
        Private Shared ReadOnly Instance As New LicenseManager()

        Public Shared Function GetInstance() As LicenseManager
            Return Instance
        End Function

        Public Sub Initialize(config As Configuration, extendedOptions As Object)
            If config Is Nothing Then Throw New LicenseSpringException("No configuration.")
        End Sub

        ' The licence server can't be reached, so no licence is ever current.
        Public Function CurrentLicense() As ILicense
            Return Nothing
        End Function

        Public Sub ClearLocalStorage()
        End Sub
    End Class

    Public Class LicenseSpringException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class LicenseDisabledException
        Inherits LicenseSpringException
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
