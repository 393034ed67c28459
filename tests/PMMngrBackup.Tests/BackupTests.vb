Imports System.Windows.Forms

''' <summary>
''' Builds a deployed tree in a random temp folder, points the form's settings at it, clicks Start
''' and checks what lands in the output folder.
''' </summary>
Public Class BackupTests

    <Fact>
    Public Sub BacksUpTheDeployedTreeIntoANewFolder()
        ' Root holds both the source tree (Root/WormBox) and the output (Root/out), so deleting
        ' Root in the Finally removes everything the test wrote.
        Dim Root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()), Wb = Root & "/WormBox"
        Directory.CreateDirectory(Wb & "/Bin") : Directory.CreateDirectory(Wb & "/APP/M1/MDL") : Directory.CreateDirectory(Wb & "/APP/M2")
        ' PRJNAME Demo becomes both the output folder name and the .PMprj file name checked below.
        File.WriteAllText(Wb & "/Bin/PMPtnEngine.cfg", "PRJNAME=Demo" & vbCrLf & "UNITNAME=U1" & vbCrLf)
        File.WriteAllText(Wb & "/Bin/PMDataCollect.cfg", "REMOTESERVERPORT=1")
        File.WriteAllText(Wb & "/APP/M1/MDL/M1.mdl", "A,B")
        ' The settings class is reached by reflection through the form's assembly, and
        ' SourcePrjRootPath is set on its Default instance before the form is created.
        Dim Settings As Configuration.SettingsBase = GetType(PMMngrBackup.Form1).Assembly.GetType("PMMngrBackup.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Settings("SourcePrjRootPath") = Wb
        Dim F As New PMMngrBackup.Form1
        ' The form is shown before clicking, because PerformClick raises Click only on a button
        ' that can be selected.
        F.Show()
        Try
            F.PrjFilePath = Root & "/out"
            CType(F.Controls("Button1_Start"), Button).PerformClick()
            Assert.Contains("The project Demo has been backup successfully.", F.Controls("TextBox2_Msg").Text)
            ' Only the start of the .PMprj is checked: the project line followed by the
            ' data-collect file name.
            Assert.StartsWith("PRJNAME=Demo" & vbCrLf & "PMDCNAME=PMDataCollect.cfg", File.ReadAllText(Root & "/out/Demo/Demo.PMprj"))
            Assert.Equal("REMOTESERVERPORT=1", File.ReadAllText(Root & "/out/Demo/PMDataCollect.cfg"))
            Assert.True(File.Exists(Root & "/out/Demo/PMPtnEngine.cfg"))
            ' The model file from APP/M1/MDL is copied flat into the project folder.
            Assert.Equal("A,B", File.ReadAllText(Root & "/out/Demo/M1.mdl"))
        Finally
            F.Dispose()
            Directory.Delete(Root, True)
        End Try
    End Sub

End Class
