''' <summary>
''' Points Simple3Des at an empty temporary folder and expects VerifyLics to return below 100000
''' both with no licence file and once that file holds plain text.
''' </summary>
Public Class VerifyLicsTests

    <Fact>
    Public Sub RefusesWithoutLicenceOrWithAnUndecryptableOne()
        Dim Root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Root)
        Dim Lics As New EncryptTopClass.Simple3Des With {.RootPath = Root}
        Assert.True(Lics.VerifyLics() < 100000)

        File.WriteAllText(Root & Lics.LicenseFileName, "not a licence")
        Assert.True(Lics.VerifyLics() < 100000)
    End Sub

End Class
