' Runs the service's code inside a test's own AppDomain, whose base folder (the service's own
' folder) and .config are in a temp folder. The licence record is set here, behind VerifyLics.
Public Class Work
    Inherits MarshalByRefObject

    Private Shared svc As Global.PMDataCollect.PMDataCollect

    Public Sub New()
        svc = New Global.PMDataCollect.PMDataCollect()
        CustomerInfo.LicenseIP = "127.0.0.1"
        CustomerInfo.MaxMdlNum = 2
        WebServiceClass.sleepPeriod = 1
    End Sub

    ' What the timer runs after the licence check; returns the engine's read-buffer file, if any.
    Public Function Tick() As String
        Global.PMDataCollect.PMDataCollect.CollectData()
        Dim f = binPath & "Read_BufferDataFileOfEngine.tmp"
        Return If(File.Exists(f), File.ReadAllText(f), Nothing)
    End Function

    Public Function Raw(ByVal inNo As Integer, ByVal slot As Integer) As Double
        Return MdlInput(0).ValueRaw(inNo, slot)
    End Function

    Public Function OprHiLmt(ByVal inNo As Integer) As Double
        Return MdlInput(0).OprHiLmt(inNo)
    End Function

    Public Function Load(ByVal licenseIP As String, ByVal maxMdlNum As Integer) As String
        CustomerInfo.LicenseIP = licenseIP
        CustomerInfo.MaxMdlNum = maxMdlNum
        msgStr = ""
        Return ReadCfg() & " " & msgStr
    End Function

    ' RocProcess on input inNo for each (last, current) raw pair in turn.
    Public Function Roc(ByVal inNo As Integer, ByVal pairs() As Double) As Double()
        Dim r(pairs.Length \ 2 - 1) As Double
        For i = 0 To r.Length - 1
            MdlInput(0).ValueRaw(inNo, 1) = pairs(2 * i)
            MdlInput(0).ValueRaw(inNo, 0) = pairs(2 * i + 1)
            r(i) = RocProcess(0, inNo)
        Next
        Return r
    End Function

    ' LpWmaHpProcess of value 8 on every input, with the last processed value 4 and raw history 6, 3.
    Public Function Filters() As Double()
        Dim r(MdlInput(0).NumInput - 1) As Double
        For i = 0 To r.Length - 1
            MdlInput(0).ValueProcessed(i, 0) = 4
            MdlInput(0).ValueRaw(i, 1) = 6
            MdlInput(0).ValueRaw(i, 2) = 3
            r(i) = LpWmaHpProcess(0, i, 8)
        Next
        Return r
    End Function

End Class
