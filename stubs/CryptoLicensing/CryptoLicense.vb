' Stand-in for the LogicNP.CryptoLicensing licence library. It stores and loads licence codes, in a
' file or in the registry, but verifies none: without the maker's key no code can be checked, so
' Status is never Valid and a code carries no user data or evaluation terms.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

Namespace LogicNP.CryptoLicensing

    Public Enum LicenseStorageMode
        ToFile
        ToRegistry
    End Enum

    Public Enum LicenseStatus
        Valid
        ''' <summary>No licence code is held.</summary>
        NoCode
        ''' <summary>A licence code is held but its signature could not be verified.</summary>
        NotVerified
    End Enum

    Public Class CryptoLicense
        Implements IDisposable

        Private Const RegistryKeyPath As String = "Software\CryptoLicensing stand-in"

        Public Property ValidationKey As String
        Public Property LicenseCode As String
        Public Property StorageMode As LicenseStorageMode
        Public Property FileStoragePath As String
        Public Property LicenseServiceURL As String

        Public ReadOnly Property Status As LicenseStatus
            Get
                Return If(String.IsNullOrEmpty(LicenseCode), LicenseStatus.NoCode, LicenseStatus.NotVerified)
            End Get
        End Property

        Public ReadOnly Property UserData As String
            Get
                Return String.Empty
            End Get
        End Property

        Public Function IsEvaluationLicense() As Boolean
            Return False
        End Function

        Public ReadOnly Property HasMaxExecutions As Boolean
        Public ReadOnly Property MaxExecutions As Integer
        Public ReadOnly Property RemainingExecutions As Integer
        Public ReadOnly Property HasMaxUsageDays As Boolean
        Public ReadOnly Property MaxUsageDays As Integer
        Public ReadOnly Property RemainingUsageDays As Integer

        ''' <summary>Reads the stored code from the file or the registry; False when none is stored.</summary>
        Public Function Load() As Boolean
            Dim code As String = Nothing
            If StorageMode = LicenseStorageMode.ToFile Then
                If File.Exists(FileStoragePath) Then code = File.ReadAllText(FileStoragePath)
            Else
                Using key = Registry.CurrentUser.OpenSubKey(RegistryKeyPath)
                    If key IsNot Nothing Then code = CStr(key.GetValue(RegistryValueName()))
                End Using
            End If
            If String.IsNullOrEmpty(code) Then Return False
            LicenseCode = code
            Return True
        End Function

        Public Function Save() As Boolean
            Try
                If StorageMode = LicenseStorageMode.ToFile Then
                    File.WriteAllText(FileStoragePath, LicenseCode)
                Else
                    Using key = Registry.CurrentUser.CreateSubKey(RegistryKeyPath)
                        key.SetValue(RegistryValueName(), LicenseCode)
                    End Using
                End If
                Return True
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
        End Function

        Public Sub Remove()
            If StorageMode = LicenseStorageMode.ToFile Then
                File.Delete(FileStoragePath)
            Else
                Using key = Registry.CurrentUser.OpenSubKey(RegistryKeyPath, True)
                    If key IsNot Nothing Then key.DeleteValue(RegistryValueName(), False)
                End Using
            End If
            LicenseCode = Nothing
        End Sub

        ''' <summary>Codes are kept per product, named by a digest of its validation key.</summary>
        Private Function RegistryValueName() As String
            Using sha = SHA256.Create()
                Return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(If(ValidationKey, "")))).Replace("-", "")
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
