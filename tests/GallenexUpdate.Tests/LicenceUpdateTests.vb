' Runs GallenexUpdate.Form1 against a temporary folder tree and clicks Button2 twice, while a 100
' ms WinForms timer closes each message box and records its text. After the first click the
' install folder must hold the new WB.Lic and the WBpwd.Lic content as AppmCustomerInfo.dll, and
' the working path must hold a copy named XTM9PW666.tmp. Before the second click the licence's
' write time is set two weeks back, so the expiry message must show and the installed WB.Lic must
' keep the earlier content.
Imports System.Windows.Forms

Public Class LicenceUpdateTests

    Private ReadOnly Shown As New List(Of String)

    ' Answers each message box the update shows with OK and keeps its text.
    Private Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Box.GetType().Name = "MessageBoxForm" AndAlso Box.DialogResult = DialogResult.None Then
                ' The text is read by reflection from the box form's non-public msgbox_text field.
                ' Setting DialogResult then closes the modal box, which is what lets PerformClick
                ' return.
                Shown.Add(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
                Box.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    <Fact>
    Public Sub InstallsTheChosenFileSetAndRefusesAnExpiredOne()
        Dim Root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/", Install = Root & "Bin/"
        Directory.CreateDirectory(Root & "set") : Directory.CreateDirectory(Install)
        File.WriteAllText(Root & "set/WB.Lic", "new dummy")
        File.WriteAllText(Root & "set/WBpwd.Lic", "new record dummy")
        File.WriteAllText(Install & "WB.Lic", "old dummy")
        ' My.Settings is reached by reflection on Form1's assembly, so WorkingPath can point into
        ' the temporary folder before the form is created.
        Dim Settings As Configuration.SettingsBase = GetType(GallenexUpdate.Form1).Assembly.GetType("GallenexUpdate.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Settings("WorkingPath") = Root & "lic/"
        Dim F As New GallenexUpdate.Form1, Ticker As New Timer With {.Interval = 100}
        AddHandler Ticker.Tick, AddressOf AnswerBoxes
        Ticker.Start()
        F.Show()
        Try
            F.Controls("ComboBox1").Text = Root & "set/WB.Lic"
            F.Controls("ComboBox2").Text = Install
            CType(F.Controls("Button2"), Button).PerformClick()
            Assert.Equal("New License updated successfully!", Shown.Last())
            Assert.Equal("new dummy", File.ReadAllText(Install & "WB.Lic"))
            Assert.Equal("new record dummy", File.ReadAllText(Install & "AppmCustomerInfo.dll"))
            Assert.Equal("new dummy", File.ReadAllText(Root & "lic/XTM9PW666.tmp"))

            File.WriteAllText(Root & "set/WB.Lic", "expired dummy")
            File.SetLastWriteTime(Root & "set/WB.Lic", Now.AddDays(-14))
            CType(F.Controls("Button2"), Button).PerformClick()
            Assert.Equal("License file is expired!", Shown.Last())
            Assert.Equal("new dummy", File.ReadAllText(Install & "WB.Lic"))
        Finally
            Ticker.Dispose() : F.Dispose()
            Directory.Delete(Root, True)
        End Try
    End Sub

End Class
