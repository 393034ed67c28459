Imports System.Windows.Forms

Public Class ValidateTests

    ' A project whose tags all have history in the RTDB stand-in passes; one more, unknown tag
    ' in the data-collect file fails part A.
    <Fact>
    Public Sub ValidatesAProjectAgainstTheRTDB()
        ' The port written into the collect file is read back from Srv.TcpPort after Start, not
        ' fixed by the test.
        Dim Srv As New RTDBServer.Server()
        Srv.Start(0, 0)
        Dim Prj = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
        Directory.CreateDirectory(Prj)
        ' Every tag here is later given one value an hour old, so each one has history in the
        ' server.
        Dim Tags As New List(Of String) From {"U1\A.PV", "U1\B.PV", "U1\SCORE_STS.PV", "U1\SCORE_RT.LO", "U1\REPORT_STS.PV", "U1\MESSAGE_STS.PV"}
        ' Ten suffixes are each added to WB_STATUS and SCORE_RT, so the list grows from 6 to 26
        ' tags.
        For Each x In Split("PV L5 L4 L3 H5 H4 H3 HH HI LL")
            Tags.Add("U1\WB_STATUS." & x) : Tags.Add("U1\SCORE_RT." & x)
        Next
        For Each t In Tags
            Srv.Tags.SetValue(t, 1.0, Now.AddHours(-1))
        Next
        ' The collect file carries the server's IP and port, one input tag and one output tag for
        ' unit U1.
        Dim Collect = "REMOTESERVERIP=127.0.0.1" & vbCrLf & "REMOTESERVERPORT=" & Srv.TcpPort & vbCrLf & "IN1_U1=U1\A.PV,""a"",0" & vbCrLf & "OUT1_U1=U1\B.PV" & vbCrLf
        File.WriteAllText(Prj & "PMDataCollect.cfg", Collect)
        File.WriteAllText(Prj & "PMPtnEngine.cfg", "UNITNAME=U1" & vbCrLf)
        File.WriteAllText(Prj & "PMPtnExpert.cfg", "UNITNAME=U1" & vbCrLf)
        File.WriteAllText(Prj & "PMPtnRate.cfg", "UNITNAME=U1" & vbCrLf)
        Dim F As New PMMngrValidate.Form1
        F.Show()
        Try
            ' Only the project path is set. The cfg files are read from its folder, and Demo.PMPrj
            ' itself is never written.
            F.FullPrjFileName = Prj & "Demo.PMPrj"
            CType(F.Controls("Button1_Validate"), Button).PerformClick()
            Dim Log = F.Controls("TextBox2_Msg").Text
            Assert.Contains("Part A: Database access validation done.", Log)
            Assert.Contains("Part D: Database access step TWO validation done.", Log)
            Assert.Contains("Validation completed.", Log)
            Assert.DoesNotContain("FAILED", Log)

            ' One extra input tag with no history makes the second run fail part A, and the log
            ' names the tag.
            File.WriteAllText(Prj & "PMDataCollect.cfg", Collect & "IN2_U1=U1\MISSING.PV" & vbCrLf)
            CType(F.Controls("Button1_Validate"), Button).PerformClick()
            Log = F.Controls("TextBox2_Msg").Text
            Assert.Contains("Validation FAILED on historical type tag : U1\MISSING.PV", Log)
            Assert.Contains("Part A: Database access validation FAILED.", Log)
        Finally
            ' The form is disposed and the server stopped even when an assertion fails.
            F.Dispose() : Srv.Stop()
            Directory.Delete(Prj, True)
        End Try
    End Sub

End Class
