Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports PMPtnRate.PMPtnRateFuncs

' The rating service's work behind the licence check: the test sets the licence record itself and
' calls what Timer1_Elapsed calls. The cfg as 004's PatternRateSave writes it, the RTDB stand-in
' in-process on a free loopback port, and an SMTP sink on 127.0.0.1:25 (the code's SmtpHost/SmtpPort).
Public Class RateTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "pr" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly srv As New RTDBServer.Server()
    Private ReadOnly sink As New SmtpSink()
    Private Shared ReadOnly Past As New Date(2000, 1, 1)

    Public Sub New()
        srv.Start(0, 0)
        HtmPath = Root & "htm/"
        Directory.CreateDirectory(HtmPath)
        File.WriteAllBytes(HtmPath & "image002.png", {0})
        MsgFileName = Root & "PMPtnRate.dbg"
        CfgFileName = Root & "PMPtnRate.cfg"
        CustomerInfo.LicenseName = "PRJ"
        CustomerInfo.LicenseIP = "127.0.0.1"
        CustomerInfo.CompanyName = "ACME"
        CustomerInfo.HtmRptPath = HtmPath
        CustomerInfo.MaxMdlNum = 3
        ' Model FAN's sources, statuses, limits and scores, and the unit's scores, constant since 2000.
        For Each kv In {"FAN_ALMIND.H5=90", "FAN_ALMIND.H4=70", "FAN_ALMIND.H3=80", "FAN_ALMIND.L5=90", "FAN_ALMIND.L4=50", "FAN_ALMIND.L3=100",
                        "FAN_STATUS.L4=0", "FAN_STATUS.L3=0", "FAN_STATUS.HH=0", "FAN_PC1.L5=40", "FAN_PC1.L4=60", "SCORE_STS.PV=2",
                        "SCORE_RT.PV=90", "SCORE_RT.L5=90", "SCORE_RT.L4=90", "SCORE_RT.L3=90", "SCORE_RT.H5=90"}
            Dim p = kv.Split("="c)
            srv.Tags.SetValue("U1\" & p(0), CDbl(p(1)), Past)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("TZ", Nothing)
        TimeZoneInfo.ClearCachedData()
        DbCom.CloseConnect()
        srv.Stop()
        sink.Dispose()
        Directory.Delete(Root, True)
    End Sub

    ' Writes the cfg, then the first tick's setup: ReadCfg, the DB object and the connection check.
    Private Sub Start(Optional first As Date = #1/1/2026#, Optional periods As String = "8=8=8", Optional table As String = "1,2,3")
        Dim model = "MDLNAME1=U1_FAN,1,40,30,30,100,Fan,Y,Y,Y,Y" & New String(","c, 16)
        File.WriteAllText(CfgFileName, String.Join(vbCrLf, "PRJNAME=PRJ", "REMOTESERVERIP=127.0.0.1", "REMOTESERVERPORT=" & srv.TcpPort,
            "LOCALIP=127.0.0.2", "LOCALPORT=8001", "NUMUNITS=1", "debugShowMsg=N", "", "[UNIT]", "UNITNAME=U1,Unit one", "NUMPOSITIONS=1,P1",
            "NUMAPPLICATIONS=1", model, "NUMGROUPS=3=A,B,C", "NUMSHIFTSPERDAY=" & periods.Split("="c).Length,
            "SHIFTTABLE=" & first.ToString & "=" & periods, table, "MailEncoding=GB2312", "MailPriority=NORMAL", "MailFormatHTML=T",
            "MailAlertEnable=T", "MailReportEnable(shift,D,W,M,S,Y)=F,T,F,F,F,F", "MailToReceiverList=ops@plant.example",
            "MailCCReceiverList=None", "MailSignature=WB///ops", "", "", "[END]"), Text.Encoding.UTF8)
        CfgFileDate = Date.MinValue
        Assert.True(ReadCfg())
        DbCom.CloseConnect()
        EFC21Dll.DbCommOcxFC7 = DbCom
        CheckEFC21Connect()
        Assert.True(EFC21Dll.EFC21_GetConnectStatus())
    End Sub

    ' Sets the process clock's local hour through the time zone, as the scheduled reports go by Now's hour.
    Private Shared Sub LocalHour(h As Integer)
        Dim o = (h - Date.UtcNow.Hour + 36) Mod 24 - 12
        Environment.SetEnvironmentVariable("TZ", "Etc/GMT" & If(o > 0, "-", "+") & Math.Abs(o))
        TimeZoneInfo.ClearCachedData()
    End Sub

    Private Function Tag(name As String) As Object
        Return srv.Tags.GetValue("U1\" & name)
    End Function

    <Fact>
    Public Sub Scoring_WritesScoreTags()
        Start()
        Assert.True(PtnScoreCalc(0))
        ' Running averages with the last scores: safe (90+100)/2 (status 0 counts 100), SS (50+70)/2,
        ' opt (100+80)/2; weighted 40/30/30 that is 83 for the position and the unit.
        Assert.Equal({95.0, 60.0, 90.0}, {Tag("FAN_ALMIND.L5"), Tag("FAN_ALMIND.L4"), Tag("FAN_ALMIND.L3")})
        Assert.Equal({83.0, 95.0, 60.0, 90.0, 83.0}, {Tag("SCORE_RT.PV"), Tag("SCORE_RT.L5"), Tag("SCORE_RT.L4"), Tag("SCORE_RT.L3"), Tag("SCORE_RT.H5")})
        Assert.Equal(83.0, Tag("SCORE" & Tag("SCORE_STS.PV") & ".PV"))
    End Sub

    <Fact>
    Public Sub DailyReport_WrittenAtMidnightAndMailed()
        LocalHour(0)
        Start()
        Dim rpt = HtmPath & "Report_U1_Daily_" & Now.AddDays(-1).ToString("yyyy_M_d") & ".htm"
        ' One scheduled report a call: a week, month, quarter or year closing at the same midnight goes first.
        For i = 1 To 5
            Assert.True(CreateRpt(0))
            If File.Exists(rpt) Then Exit For
        Next
        Dim htm = File.ReadAllText(rpt)
        Assert.Contains("类型：日报", htm)
        Assert.Contains("综合评估分：90<", htm)
        Assert.Single(sink.Mails)
        Assert.Contains("RCPT TO:<ops@plant.example>", sink.Mails(0))
        ' A later hour re-arms the schedule, so the next midnight builds the daily report again.
        LocalHour(12)
        CreateRpt(0)
        File.Delete(rpt)
        LocalHour(0)
        For i = 1 To 5
            Assert.True(CreateRpt(0))
            If File.Exists(rpt) Then Exit For
        Next
        Assert.True(File.Exists(rpt))
    End Sub

    <Fact>
    Public Sub ClientReport_FromReportTagsAndMailedToTheRequester()
        LocalHour(11)
        Start()
        Dim day = Now.AddDays(-2)
        For Each kv In {"H5=1", "L5=1", "L4=1", "L3=0"}
            srv.Tags.SetValue("U1\REPORT_STS." & kv.Split("="c)(0), CDbl(kv.Split("="c)(1)), Now)
        Next
        srv.Tags.SetValue("U1\REPORT_STS.DESC", day.ToString("yyyy/M/d") & ",client@plant.example", Now)
        Assert.True(CreateRpt(0))
        Assert.Contains("综合评估分：90<", File.ReadAllText(HtmPath & "Report_U1_Daily_" & day.ToString("yyyy_M_d") & ".htm"))
        Assert.Equal({1.0, 0.0}, {Tag("REPORT_STS.H4"), Tag("REPORT_STS.H5")})
        Assert.Single(sink.Mails)
        Assert.Contains("RCPT TO:<client@plant.example>", sink.Mails(0))
        ' The request is served once.
        Assert.False(CreateRpt(0))
    End Sub

    <Fact>
    Public Sub AlarmStatusInHistory_SendsAlarmMail()
        Start()
        ' Alarm (2) from 40 minutes ago; a fault code (3) later in the window does not hide it.
        srv.Tags.SetValue("U1\FAN_STATUS.L4", 2.0, Now.AddMinutes(-40))
        srv.Tags.SetValue("U1\FAN_STATUS.L4", 3.0, Now.AddMinutes(-20))
        Assert.True(PtnScoreCalc(0))
        CheckTimelyMsg()
        Assert.Single(sink.Mails)
        Assert.Contains("RCPT TO:<ops@plant.example>", sink.Mails(0))
        Assert.Equal({0L, 4}, {Units(0).Mdls(0).Counter4Recovery, Units(0).Mdls(0).MsgLevel})
    End Sub

    <Fact>
    Public Sub ReportPeriods_FromTypeAndDesc()
        LocalHour(11)
        Start()
        ' Type, Desc, custom hours -> start, end, file name. Shifts start 0, 8 and 16; 2026/3/8 is a Sunday.
        For Each c In {"1|2026/3/5|0|2026/3/5 0:0:1|2026/3/5 23:59:59|Daily_2026_3_5", "2|2026/3/8|0|2026/3/2 0:0:1|2026/3/8 23:59:59|Weekly_2026_3_8",
                       "3|2024/2/10|0|2024/2/1 0:0:1|2024/2/29 23:59:59|Monthly_2024_2", "4|2025/5/20|0|2025/4/1 0:0:1|2025/6/30 23:59:59|Quarterly_2025_5",
                       "5|2025/7/4|0|2025/1/1 0:0:1|2025/12/31 23:59:59|Annual_2025", "6|2026/3/5 6:00|12|2026/3/5 6:00|2026/3/5 18:00|Custom_2026_3_5_12",
                       "0|2026/3/5 14:30|0|2026/3/5 8:0:1|2026/3/5 16:00|Shift_2026_3_5_14"}
            Dim p = c.Split("|"c)
            srv.Tags.SetValue("U1\REPORT_STS.L5", CDbl(p(0)), Now)
            srv.Tags.SetValue("U1\REPORT_STS.L4", 0.0, Now)
            srv.Tags.SetValue("U1\REPORT_STS.L3", CDbl(p(2)), Now)
            srv.Tags.SetValue("U1\REPORT_STS.DESC", p(1), Now)
            Assert.True(EFC21_ReadRpt(0), c)
            Assert.Equal({CDate(p(3)), CDate(p(4))}, {Units(0).Rpts.StartDate, Units(0).Rpts.EndDate})
            Assert.Equal(HtmPath & "Report_U1_" & p(5) & ".htm", Units(0).Rpts.FileName)
        Next
        Assert.Equal(2, Units(0).Rpts.ShiftNo)  ' the group in SCORE_STS.PV's history at the shift's time
        ' This month's report ends now; a report starting tomorrow or of an unknown type is refused.
        srv.Tags.SetValue("U1\REPORT_STS.L5", 3.0, Now)
        srv.Tags.SetValue("U1\REPORT_STS.DESC", Now.ToString("yyyy/M/d"), Now)
        Assert.True(EFC21_ReadRpt(0))
        Assert.InRange(Units(0).Rpts.EndDate, Now.AddMinutes(-1), Now)
        srv.Tags.SetValue("U1\REPORT_STS.L5", 1.0, Now)
        srv.Tags.SetValue("U1\REPORT_STS.DESC", Now.AddDays(1).ToString("yyyy/M/d"), Now)
        Assert.False(EFC21_ReadRpt(0))
        srv.Tags.SetValue("U1\REPORT_STS.L5", 7.0, Now)
        Assert.False(EFC21_ReadRpt(0))
    End Sub

    <Fact>
    Public Sub Shifts_StartTimesAndCurrentGroup()
        ' Six shifts of 4 h from 06:00 wrap past midnight.
        Start(#1/1/2026 6:00:00 AM#, "4=4=4=4=4=4", "1,2,3,1,2,3")
        Assert.Equal({6.0, 10, 14, 18, 22, 2}, Units(0).ShiftTimes)
        ' Three 8 h shifts, table of two days; 57 h after the first shift is the 8th shift (slot 1 of 6).
        Dim h = Now.Date.AddHours(Now.Hour)
        Start(h.AddHours(-57), "8=8=8", "1,2,3,3,1,2")
        Assert.True(SetCurrentShift(0))
        Assert.Equal({2, 1, 3, 1}, {Units(0).CurrentGrpNo, Units(0).LastGrpNo, Units(0).NextGrpNo, Units(0).CurrentGrpLocation})
        Assert.Equal(CStr(h.AddHours(-1)) & " ~ " & CStr(h.AddHours(7)), Units(0).Grps(3).ShiftDate)
        ' The same group again counts up; the first of a day (slot 0) has the table's last as its previous.
        Assert.True(SetCurrentShift(0))
        Assert.Equal(2L, Units(0).CurrentGrpCounter)
        Start(h.AddHours(-48), "8=8=8", "1,2,3,3,1,2")
        Assert.True(SetCurrentShift(0))
        Assert.Equal({1, 2, 2}, {Units(0).CurrentGrpNo, Units(0).LastGrpNo, Units(0).NextGrpNo})
    End Sub
End Class

' A minimal SMTP server: answers 250 to every command, 354 to DATA, keeps each mail's commands and data.
Public Class SmtpSink
    Implements IDisposable
    Private ReadOnly l As New TcpListener(IPAddress.Loopback, 25)
    Public ReadOnly Mails As New List(Of String)

    Public Sub New()
        l.Start()
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        Try
            Do
                Using c = l.AcceptTcpClient(), s = c.GetStream(), r As New StreamReader(s), w As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                    Dim mail = ""
                    w.WriteLine("220 sink")
                    Do
                        Dim line = r.ReadLine()
                        If line Is Nothing Then Exit Do
                        mail &= line & vbLf
                        If line = "QUIT" Then w.WriteLine("221 bye") : Exit Do
                        If line = "DATA" Then
                            w.WriteLine("354 go")
                            Do
                                line = r.ReadLine()
                                If line Is Nothing OrElse line = "." Then Exit Do
                                mail &= line & vbLf
                            Loop
                            SyncLock Mails
                                Mails.Add(mail)
                            End SyncLock
                        End If
                        w.WriteLine("250 ok")
                    Loop
                End Using
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        l.Stop()
    End Sub
End Class
