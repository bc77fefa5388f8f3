Imports DocumentSeparator.DocumentSeparator
Imports LogicNP.CryptoLicensing

Public Class LibraryTests

    <Fact>
    Public Sub ObjectSerializerRoundTripsAndTellsEmptyFromMalformed()
        Dim options As New PatternMatchOptions With {.PatternText = "^A<&>", .CaseSenstive = True, .MatchOptions = 2, .TestInput = "one" & vbLf & "two"}
        Dim back = ObjectSerializer.Deserialize(Of PatternMatchOptions)(ObjectSerializer.Serialize(options))
        Assert.Equal({"^A<&>", "True", "2", "one" & vbLf & "two"}, {back.PatternText, back.CaseSenstive.ToString(), back.MatchOptions.ToString(), back.TestInput})

        ' An empty string yields an object with default values, but truncated XML yields Nothing.
        ' This lets a caller tell a setting that was never set from one that is corrupt.
        Dim defaults = ObjectSerializer.Deserialize(Of PatternMatchOptions)("")
        Assert.Equal({"", "False", "0"}, {defaults.PatternText, defaults.CaseSenstive.ToString(), defaults.MatchOptions.ToString()})
        Assert.Null(ObjectSerializer.Deserialize(Of PatternMatchOptions)("<PatternMatchOptions><PatternText>"))
    End Sub

    <Fact>
    Public Sub ResolversServeTheEmbeddedLicensingAssemblyOnly()
        ' Both handlers must behave the same.
        For Each resolve In {New ResolveEventHandler(AddressOf DocumentSeparatorActivity.CurrentDomain_AssemblyResolve),
                             New ResolveEventHandler(AddressOf LicenseDialog.CurrentDomain_AssemblyResolve)}
            ' The request carries a version, culture and token, and the served assembly must match
            ' it by simple name.
            Dim served = resolve(Nothing, New ResolveEventArgs("LogicNP.CryptoLicensing, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"))
            Assert.Equal("LogicNP.CryptoLicensing", served.GetName().Name)
            ' A name the handlers do not embed must give Nothing, so the runtime keeps looking
            ' elsewhere.
            Assert.Null(resolve(Nothing, New ResolveEventArgs("Other.Library")))
        Next
    End Sub

    <Fact>
    Public Sub CreateLicenseReadsTheFileBesideTheAssemblyElseTheRegistry()
        ' The licence file is "activity.license" in the folder of the assembly that holds
        ' ObjectSerializer, located through its CodeBase.
        Dim licenseFile = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(ObjectSerializer).Assembly.CodeBase).LocalPath), "activity.license")
        IO.File.WriteAllText(licenseFile, "FILE-CODE")
        ' Finally deletes the file even when the assert fails; otherwise later CreateLicense calls
        ' would keep reading it.
        Try
            Assert.Equal("FILE-CODE", LicenseModule.CreateLicense().LicenseCode)
        Finally
            IO.File.Delete(licenseFile)
        End Try

        ' After Remove, CreateLicense must store a code in the registry. A separate CryptoLicense
        ' with the same ValidationKey can then load it, and a further CreateLicense returns that
        ' same code.
        LicenseModule.CreateLicense().Remove()
        Dim created = LicenseModule.CreateLicense()
        Dim stored As New CryptoLicense With {.ValidationKey = created.ValidationKey, .StorageMode = LicenseStorageMode.ToRegistry}
        Assert.True(stored.Load())
        Assert.False(String.IsNullOrEmpty(stored.LicenseCode))
        Assert.Equal(stored.LicenseCode, LicenseModule.CreateLicense().LicenseCode)
        ' The created licence is not valid in the test environment, which the refused server run
        ' also depends on.
        Assert.NotEqual(LicenseStatus.Valid, created.Status)
    End Sub

End Class
