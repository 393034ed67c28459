Imports System.Text
Imports PMPtnEngine.PMPtnEngineFuncs

' The engine's work behind the licence check: the test sets the licence record itself and calls
' what Timer1_Elapsed calls, in the same order. Files as 004 (cfg, mdl) and 011 (read buffer) write them.
Public Class EngineTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder. The module's paths, cfg date, message and licence fields are
    ''' shared state, so New resets all of them before every test.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "pe" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(Root & "Bin")
        ParentPath = Root & "Bin/"
        RootPath = Root
        CfgFileName = ParentPath & "PMPtnEngine.cfg"
        ' MinValue makes the first ReadCfg treat the file as new. The refusal theory checks that
        ' it is still MinValue after a refused load.
        CfgFileDate = Date.MinValue
        msgStr = ""
        CustomerInfo.LicenseName = "PRJ"
        CustomerInfo.LicenseIP = "127.0.0.1"
        CustomerInfo.MaxMdlNum = 3
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    ' Units as "UNIT|APP|APP..."; every app gets the same two-input model.
    Private Sub WriteCfg(prj As String, ip As String, runStop As String, ParamArray units() As String)
        ' NUMUNITS is the number of unit strings passed, and NUMAPPLICATIONS is each string's part
        ' count less one; for example, U1|U1_FAN|U1_PUMP gives 2.
        Dim s = "PRJNAME=" & prj & vbCrLf & "REMOTESERVERIP=" & ip & vbCrLf & "REMOTESERVERPORT=8000" & vbCrLf & "LOCALIP=127.0.0.1" & vbCrLf & "LOCALPORT=8001" & vbCrLf & "NUMUNITS=" & units.Length & vbCrLf & "debugShowMsg=N" & vbCrLf
        For Each u In units
            Dim p = u.Split("|"c)
            s &= vbCrLf & "[UNIT]" & vbCrLf & "UNITNAME=" & p(0) & vbCrLf & "NUMAPPLICATIONS=" & (p.Length - 1) & vbCrLf
            For b = 1 To p.Length - 1
                ' runStop is written into every app's model line, and ReadCfg exposes it as
                ' Mdls(i).RunStop.
                s &= "MDLNAME" & b & "=" & p(b) & "=" & runStop & ",C,N,N" & vbCrLf
                Directory.CreateDirectory(Root & "APP/" & p(b) & "/MDL")
                ' Every app gets the same model: inputs T1 and T2 with means 1,2, weights 2,1 and
                ' three PC rows.
                File.WriteAllText(Root & "APP/" & p(b) & "/MDL/" & p(b) & ".mdl", String.Join(vbCrLf, "Tag,U1\T1.PV,U1\T2.PV", "X Means,1,2", "X Weights,2,1",
                    "PC-1,0.5,0.5", "PC-2,1,0", "PC-3,0,1", "OPT,5,5", "OptCoord,0,0,0", "ShowTag,T1,T2", "Desc,d1,d2", "Guide,Null,Null",
                    "Trigger,1,0,3", "Allowance,0,0", "", "", ""), Encoding.UTF8)
            Next
        Next
        ' The blank lines and [END] close the last unit block.
        File.WriteAllText(CfgFileName, s & vbCrLf & vbCrLf & vbCrLf & "[END]", Encoding.UTF8)
    End Sub

    Private Function Tick() As String()
        ' Each tick rewrites the read buffer with values 3 and 4 for T1 and T2, plus the Others
        ' row whose last three values are 10, 20 and 30.
        File.WriteAllText(ParentPath & "Read_BufferDataFileOfEngine.tmp", "U1_FAN,U1\T1.PV,U1\T2.PV" & vbCrLf & "Processed data,3.00000,4.00000" & vbCrLf &
            "Raw data,3.00000,4.00000" & vbCrLf & "Others,0,0,0,0,0,10,20,30" & vbCrLf & vbCrLf, Encoding.UTF8)
        ' ReadCfg runs on every tick. With the file date unchanged it returns without reloading.
        ReadCfg()
        Assert.True(ReadBufferFile())
        ' WBDBSts is set to 3 by hand before the calculations run.
        Units(0).WBDBSts = 3
        Assert.True(PCA_calc(0) AndAlso Contrbt_calc(0) AndAlso SetMdlSts(0))
        SetSysSts()
        Global_Statistic()
        Assert.True(CreateBufferFile4Expert() AndAlso CreateWritebufferFile())
        Dim w = File.ReadAllText(ParentPath & "Write_BufferDataFileOfEngine.tmp", Encoding.UTF8).Split({vbCrLf}, StringSplitOptions.None)
        File.Delete(ParentPath & "Write_BufferDataFileOfEngine.tmp")  ' as 011 does after reading
        Return w
    End Function

    <Fact>
    Public Sub TickWork_WritesBufferFilesFromFormulas()
        WriteCfg("PRJ", "127.0.0.1", "RUN", "U1|U1_FAN")
        Assert.True(ReadCfg())
        ' Setting CfgFileDate to Now marks the file as loaded, so Tick's ReadCfg does not load it
        ' again.
        CfgFileDate = Now  ' as the first-run tick does
        ' First write after a cfg load: the once-only counts and input descriptions.
        Dim w = Tick()
        ' The first write has four lines: the once-only tag names, their values, the input
        ' description tags, and labels built from ShowTag and Desc.
        Assert.Equal({"U1\WB_STATUS.L5,U1\WB_STATUS.LL,U1\FAN_STATUS.HH", "1.00000,2.00000,2.00000",
                      "U1\FAN_INPUT1.DESC,U1\FAN_INPUT2.DESC", "T1(d1),T2(d2)"}, w)
        ' Second cycle: the app runs (trigger 3 >= 0). Weighted-centred (5,2) on the loadings gives
        ' PC (3.5,5,2), smoothed with 10 % of (10,20,30).
        w = Tick()
        Dim v As New Dictionary(Of String, String)
        ' The header and value lines are paired into a map, so values are checked by tag name
        ' rather than by column.
        Dim t = w(0).Split(","c), x = w(1).Split(","c)
        For i = 0 To t.Length - 1
            v(t(i)) = x(i)
        Next
        Assert.Equal("4.15000|6.50000|4.80000|0.00000|2.00000|1.00000|1.00000|1.71428|1.60000|1.79999|-1|1.28571",
                     String.Join("|", v("U1\FAN_PC1.PV"), v("U1\FAN_PC2.PV"), v("U1\FAN_PC3.PV"), v("U1\FAN_STATUS.PV"), v("U1\FAN_STATUS.L5"),
                                 v("U1\WB_STATUS.PV"), v("U1\WB_STATUS.HI"), v("U1\FAN_INPUT1.L5"), v("U1\FAN_INPUT1.L4"), v("U1\FAN_INPUT1.L3"),
                                 v("U1\FAN_OCTB1.L5"), v("U1\FAN_INPUT2.L5")))
        ' w(3) lists three entries per input, each pairing a value with the input's reading 3 or 4
        ' and its label. The third entry of each input is marked 偏小.
        Assert.Equal("1.71  3.000  T1(d1),1.60  3.000  T1(d1),1.80  3.000 (偏小) T1(d1),1.28  4.000  T2(d2),1.40  4.000  T2(d2),1.20  4.000 (偏小) T2(d2)", w(3))
        ' Column 1 is the running status 007 reads (2 = running).
        Assert.StartsWith("U1_FAN,2,4.15000,6.50000,4.80000,", File.ReadAllText(ParentPath & "ContributionFile4Expert.tmp"))
        ' After a tick the read buffer no longer exists, so every Tick writes it again.
        Assert.False(File.Exists(ParentPath & "Read_BufferDataFileOfEngine.tmp"))
    End Sub

    <Theory>
    <InlineData("OTHER", "127.0.0.1", 3, "license")>
    <InlineData("PRJ", "10.0.0.1", 3, "license")>
    <InlineData("PRJ", "127.0.0.1", 1, "over limit (1)")>
    Public Sub ReadCfg_RefusesAgainstLicenceRecord(prj As String, ip As String, maxMdl As Integer, says As String)
        ' Each case breaks one licence condition: the project name, the IP, or a model limit of 1
        ' against the two apps written.
        CustomerInfo.MaxMdlNum = maxMdl
        WriteCfg(prj, ip, "RUN", "U1|U1_FAN|U1_PUMP")
        Assert.False(ReadCfg())
        Assert.Contains(says, msgStr)
        ' The date is not recorded, so the next tick checks again.
        Assert.Equal(Date.MinValue, CfgFileDate)
    End Sub

    <Fact>
    Public Sub ReadCfg_ReloadsOnlyAChangedCfg()
        WriteCfg("PRJ", "127.0.0.1", "RUN", "U1|U1_FAN")
        Assert.True(ReadCfg())
        ' Clearing the flag shows that an unchanged read leaves it False, while the reload below
        ' sets it True again.
        firstCreateWritebufferFileFlag = False
        Assert.False(ReadCfg())
        Assert.Equal("RUN", Mdls(0).RunStop)
        WriteCfg("PRJ", "127.0.0.1", "STOP", "U1|U1_FAN|U1_PUMP", "U2|U2_ENTCLD")
        ' The rewrite could keep the same write time, so that time is pushed a minute ahead to
        ' force a reload.
        File.SetLastWriteTime(CfgFileName, Now.AddMinutes(1))
        Assert.True(ReadCfg())
        ' NumApp counts apps across all units: 2 in U1 plus 1 in U2 gives 3.
        Assert.Equal("STOP|3|True", Mdls(0).RunStop & "|" & NumApp & "|" & firstCreateWritebufferFileFlag)
        ' Each unit writes its own global tags once (U2 is an ENTCLD unit, U1 has none).
        Assert.Equal("MASCOT\U2_STS.L4", tagList4WriteBufferEachcycle(0).Split(","c)(20))
        ' Null entries are dropped before comparing, leaving the unit-level tags first and then
        ' each app's STATUS.HH.
        Assert.Equal("U1\WB_STATUS.L5,U1\WB_STATUS.LL,U2\WB_STATUS.L5,U2\WB_STATUS.LL,MASCOT\U2_STS.HH,MASCOT\U2_STS.L5,U1\FAN_STATUS.HH,U1\PUMP_STATUS.HH,U2\ENTCLD_STATUS.HH",
                     String.Join(",", tagList4WriteBufferOnce(0).Split(","c).Where(Function(x) x <> "Null")))
    End Sub
End Class
