' Builds a CryptoLicense for the activity. It looks for activity.license next to the executing
' assembly and uses file storage if that file is there, or registry storage if not, then loads the
' license. If loading fails, it switches to the registry, assigns the built-in license code and
' saves it before returning the license.
Imports LogicNP.CryptoLicensing
Imports System.IO

Module LicenseModule

    Function CreateLicense() As CryptoLicense
        Dim strLicenseFile As String
        Dim license As CryptoLicense = New CryptoLicense()
        Dim codeBaseUrl As New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)
        strLicenseFile = Path.GetDirectoryName(codeBaseUrl.AbsolutePath) & "\activity.license"
        license.ValidationKey = "<validation-key>"

        If File.Exists(strLicenseFile) Then
            license.StorageMode = LicenseStorageMode.ToFile
            license.FileStoragePath = strLicenseFile
        Else
            license.StorageMode = LicenseStorageMode.ToRegistry
        End If

        license.Load()
        If Not license.Load() Then
            license.StorageMode = LicenseStorageMode.ToRegistry
            license.LicenseCode = "<license-code>"
            license.Save()
        End If

        license.LicenseServiceURL = ""
        Return license
    End Function

End Module
