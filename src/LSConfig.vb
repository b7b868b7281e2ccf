''' <summary>
''' Builds the LicenseSpring configuration for a product code.
''' </summary>
Public Class LSConfig

    ''' <summary>
    ''' The licence keys are not in this source, so the key strings are empty and no licence can be
    ''' checked against them.
    ''' </summary>
    Public Shared Function CreateConfiguration(productCode As String) As LicenseSpring.Configuration
        Dim apiKey As String = ""
        Dim sharedKey As String = ""
        Dim appName As String = "MelleRia"
        Dim appVersion As String = GetType(LSConfig).Assembly.GetName().Version.ToString()

        Return New LicenseSpring.Configuration(apiKey, sharedKey, productCode, appName, appVersion)
    End Function

End Class
