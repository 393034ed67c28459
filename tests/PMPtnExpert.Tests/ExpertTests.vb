Imports PMPtnExpert.PMPtnExpertFuncs
Imports Svc = PMPtnExpert.PMPtnExpert

' One class: the service's state lives in module PMPtnExpertFuncs, so these tests run one at a time.
Public Class ExpertTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
    Private ReadOnly Bin As String = Root & "Bin" & Path.DirectorySeparatorChar

    ' PMPtnExpert.cfg and U1_P01.expt as 004 writes them, the service in <root>Bin, licence record set here.
    Public Sub New()
        Directory.CreateDirectory(Bin)
        Directory.CreateDirectory(Root & "APP/U1_P01/MDL")
        File.WriteAllText(Bin & "PMPtnExpert.cfg", Join({"PRJNAME=Prj", "REMOTESERVERIP=127.0.0.1", "REMOTESERVERPORT=9000",
            "LOCALIP=127.0.0.1", "LOCALPORT=0", "NUMUNITS=1", "debugShowMsg=N", "", "[UNIT]", "UNITNAME=U1",
            "NUMAPPLICATIONS=1", "MDLNAME1=U1_P01", "", "", "", "[END]"}, vbCrLf))
        File.WriteAllText(Root & "APP/U1_P01/MDL/U1_P01.expt", Join({"PredMaxTime,1000", "PredFilter,1", "PredDB,1",
            "PredTAlmLmt,100", "PredTPreAlmLmt,200", "AlertZero,0", "AlertFilter,0", "AlertComp,1", "AlertAlmLmt,60",
            "AlertPreAlmLmt,80", "SSFilter,0", "SSComp,1", "SSDB,0", "SSAlmLmt,60", "SSPreAlmLmt,80", "OPTFilter,0",
            "OPTComp,1", "OPTDB,0", "OPTX,-5", "OPTY,0", "OPTZ,0", "X,10", "Y,10", "Z,0", "StandardSpdFactor4PredT,0.8", "", ""}, vbCrLf))
        ParentPath = Bin
        CfgFileName = Bin & "PMPtnExpert.cfg"
        FirstRun = True
        CfgFileDate = Nothing
        CustomerInfo = New AppmCustomerInfo.Records With {.LicenseIP = "127.0.0.1", .LicenseName = "Prj", .MaxMdlNum = 1}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    ' First tick loads the cfg; the next one reads the line 005 wrote (name, RunningSts, x, y, z, init time).
    Private Sub TwoTicks(line As String)
        Svc.ExpertPass()
        File.WriteAllText(Bin & "ContributionFile4Expert.tmp", line & vbCrLf & vbCrLf)
        Svc.ExpertPass()
    End Sub

    Private Function Values(file As String) As Dictionary(Of String, String)
        Dim l = Split(IO.File.ReadAllText(file), vbCrLf)
        Return Split(l(0), ",").Zip(Split(l(1), ","), Function(t, v) (t, v)).ToDictionary(Function(p) p.t, Function(p) p.v)
    End Function

    <Fact>
    Public Sub TicksWriteLimitsOnceThenIndexesAndDeleteTheirInput()
        TwoTicks("U1_P01,2,5.00000,0.00000,0.00000,0.00000")
        Assert.Equal(Root, RootPath)
        Assert.False(File.Exists(Bin & "ContributionFile4Expert.tmp"))
        Assert.Equal("60.00000", Values(Bin & "WriteOnce_DataOfExpert.tmp")("U1\P01_PC1.L5"))
        File.Delete(Bin & "WriteOnce_DataOfExpert.tmp") ' taken by 011
        File.WriteAllText(Bin & "ContributionFile4Expert.tmp", "U1_P01,2,5.00000,0.00000,0.00000,0.00000" & vbCrLf & vbCrLf)
        Svc.ExpertPass()
        Assert.False(File.Exists(Bin & "ContributionFile4Expert.tmp"))
        Dim v = Values(Bin & "Write_BufferDataFileOfExpert.tmp")
        ' alert, SS, OPT, prediction, pattern index, model status, risk percent, unit pre-alarm count
        For Each e In {("U1\P01_ALMIND.H5", 75.0), ("U1\P01_ALMIND.H4", 75.0), ("U1\P01_ALMIND.H3", 50.0),
                       ("U1\P01_ALMIND.PV", 1000.0), ("U1\P01_PC1.HH", 66.67), ("U1\P01_STATUS.PV", 1.0),
                       ("U1\P01_X1.HH", 25.0), ("U1\WB_STATUS.L3", 1.0)}
            Assert.Equal(e.Item2, CDbl(v(e.Item1)), 2)
        Next
    End Sub

    <Theory>
    <InlineData("U1_P01,0,5,0,0,0", 3, 3, 100.0, 0, 3)>  ' not running: shut down, indexes reset, offline
    <InlineData("U1_P01,2,9,0,0,0", 2, 2, 19.0, 4, 2)>   ' alert and SS below their alarm limits
    <InlineData("U1_P01,2,9,0,0,1", 0, 0, 100.0, 0, 0)>  ' initialising: indexes held at their best
    Public Sub AlarmStatesFollowRunningStsInitTimeAndLimits(line As String, alertSts As Integer, ssSts As Integer,
                                                          alertPV As Double, fiveStar As Integer, mdlSts As Integer)
        TwoTicks(line)
        Assert.Equal({alertSts, ssSts, If(alertSts = 3, 3, 0), fiveStar, mdlSts},
                     {Mdls(0).AlertAlmSts, Mdls(0).SSAlmSts, Mdls(0).PredTAlmSts, Mdls(0).LocationFiveStar, Mdls(0).MdlSts})
        Assert.Equal(alertPV, Mdls(0).AlertPV, 2)
    End Sub

    <Theory>
    <InlineData("127.0.0.2", 1)> ' licence for another server
    <InlineData("127.0.0.1", 0)> ' more models than licensed
    Public Sub ReadCfgRefusesAnotherLicenceOrTooManyModelsAndRereads(ip As String, maxMdl As Integer)
        CustomerInfo.LicenseIP = ip
        CustomerInfo.MaxMdlNum = maxMdl
        Assert.False(ReadCfg())
        CustomerInfo = New AppmCustomerInfo.Records With {.LicenseIP = "127.0.0.1", .LicenseName = "Prj", .MaxMdlNum = 1}
        Assert.True(ReadCfg())
    End Sub

End Class
