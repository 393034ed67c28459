Imports System.ServiceProcess
Imports System.Timers

''' <summary>
''' The data-collection service "PMPtnData" (002 and 006 start and stop it by that name). Each
''' tick stops the timer, checks the licence, runs CollectData and restarts the timer.
''' </summary>
Public Class PMDataCollect
    Inherits System.ServiceProcess.ServiceBase

    ' The main entry point for the process
    <System.MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New PMDataCollect}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    Friend WithEvents Timer1 As System.Timers.Timer
    Private ServiceStopping As Boolean = False

    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        Dim flg As Long

        Timer1.Stop()
        If ServiceStopping Then Exit Sub

        On Error GoTo L1
        flg = EncryptLic.VerifyLics()

        If flg <> 100100 Then
            PMDll.WriteMsgFile(MsgFileName, "Error: License is not valid !! reference no. " & flg)
            Timer1.Start()
            Return
        End If

        CollectData()

        Timer1.Start()
        Return
L1:
        PMDll.WriteMsgFile(MsgFileName, "Error: Timer sub exit abnormally.")
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' One cycle of work behind the licence check: reload the cfg when due, keep the web service
    ''' connected, read one scan group every scanCycleNum ticks and filter it into the read-buffer
    ''' file, then send every write-buffer file present to the RTDB.
    ''' </summary>
    Public Shared Sub CollectData()
        Dim MdlNo, i, k, inNo, catcount As Integer
        Dim ProcessVal As Double
        Dim readSts() As String
        Dim debugFlagChanged As Boolean = False

        If TimerCounter >= MaxTimerCount Then TimerCounter = 0 Else TimerCounter += 1

        ' Until a cfg load succeeds it is tried on every tick.
        If FirstRun Or TimerCounter Mod UpdateCfgRate = 0 Then
            If ReadCfg() Then
                FirstRun = False
                CreateRootDir()
                CreateDir4PPII()
                If EFC21Dll.DbCommOcxFC7 Is Nothing Then EFC21Dll.DbCommOcxFC7 = DbCom

                WebServiceClass.webServiceSvrIP = RemoteSvrIP
                WebServiceClass.webServicePort = gallenexWebServiceSvrPort
                WebServiceClass.webServiceDbCommSvrPort = RemoteSvrPort
                DisconnectWebService()
                pauseProcessing = Not ConnectWebService()
            End If
        End If

        If FirstRun Then
            PMDll.WriteMsgFile(MsgFileName, msgStr & "Waiting for a cfg file to load (UPDATE=T).")
            msgStr = ""
            Exit Sub
        End If

        ' A changed endpoint makes the first connect return False; the next call connects to it.
        If pauseProcessing Then pauseProcessing = Not ConnectWebService()

        If Not pauseProcessing And TimerCounter Mod scanCycleNum = 0 Then
            For i = 0 To scanGrpTagNum(scanPoint) - 1
                webTagA(i) = webTagArray(scanPoint, i)
            Next
            readSts = WebServiceClass.ReadRealTimeData(scanGrpTagNum(scanPoint), webTagA, webDataA)

            If readSts(0) <> "ok" Then
                msgStr &= "Error: read scan group " & CStr(scanPoint + 1) & " failed: " & readSts(0) & vbCrLf
            Else
                For i = 0 To scanGrpTagNum(scanPoint) - 1
                    webDataArray(scanPoint, i) = webDataA(i)
                Next
                If connectionMode = 1 Or connectionMode = 2 Then CheckEFC21Connect()

                ' Per model, in the order BuildTagDataArray lays out: outputs, debug flag, hi and
                ' lo limits in debug mode, then the fixed tags.
                catcount = 0
                For MdlNo = scanGrpMdlNo(scanPoint) + 1 To scanGrpMdlNo(scanPoint + 1)
                    k = catcount + MdlInput(MdlNo).NumOut
                    MdlInput(MdlNo).newOnlineDebugFlag = CInt(webDataArray(scanPoint, k))
                    k += 1
                    If MdlInput(MdlNo).OnlineDebugFlag = 1 Then
                        For i = 0 To MdlInput(MdlNo).NumOut - 1
                            MdlInput(MdlNo).OprHiLmt(MdlInput(MdlNo).OutMatchIn(i)) = CDbl(webDataArray(scanPoint, k + i))
                            MdlInput(MdlNo).OprLoLmt(MdlInput(MdlNo).OutMatchIn(i)) = CDbl(webDataArray(scanPoint, k + MdlInput(MdlNo).NumOut + i))
                        Next
                        k += 2 * MdlInput(MdlNo).NumOut
                    End If
                    For i = 0 To numDataInLineOthers4Engine - 1
                        MdlInput(MdlNo).array4Engine(i) = CDbl(webDataArray(scanPoint, k + i))
                    Next

                    If connectionMode = 1 Or connectionMode = 2 Then ReadMdlInput(MdlNo)

                    For i = 0 To MdlInput(MdlNo).NumOut - 1
                        inNo = MdlInput(MdlNo).OutMatchIn(i)
                        If connectionMode = 0 Then PushHistory(MdlInput(MdlNo).ValueRaw, inNo, CDbl(webDataArray(scanPoint, catcount + i)))

                        ProcessVal = LpWmaHpProcess(MdlNo, inNo, RocProcess(MdlNo, inNo))
                        PushHistory(MdlInput(MdlNo).ValueProcessed, inNo, ProcessVal)

                        MdlInput(MdlNo).RawValueOut(i) = MdlInput(MdlNo).ValueRaw(inNo, 0)
                        MdlInput(MdlNo).ValueOut(i) = If(MdlInput(MdlNo).EnableOprLmt(inNo) = "E", ExponentProcess(ProcessVal, MdlNo, inNo), ProcessVal)
                    Next

                    catcount += If(MdlInput(MdlNo).OnlineDebugFlag = 1, 3, 1) * MdlInput(MdlNo).NumOut + numDataInLineOthers4Engine + 1
                    If MdlInput(MdlNo).newOnlineDebugFlag <> MdlInput(MdlNo).OnlineDebugFlag Then
                        MdlInput(MdlNo).OnlineDebugFlag = MdlInput(MdlNo).newOnlineDebugFlag
                        debugFlagChanged = True
                    End If
                Next

                scanPoint += 1
                If scanPoint >= scanGrpNum Then
                    scanPoint = 0
                    initialCompleteFlag = True
                End If
                ' The debug flag changes the tags of a model, so the groups are built anew.
                If debugFlagChanged Then
                    BuildTagDataArray()
                    scanPoint = 0
                End If

                ' Once every group has been read, each scan renews the engine's read-buffer file.
                If initialCompleteFlag Then
                    buffer4Engine = ""
                    For MdlNo = 0 To NumApp
                        SaveAllBufferData(MdlNo)
                    Next
                    CreateAllReadbufferFile4Services()
                End If
            End If
        End If

        If Not pauseProcessing Then
            numExistWriteBufferFiles = CheckNumWritebufferFiles()
            For i = 0 To numOfFiles2DB - 1
                If fileExistFlag(i) = 1 Then WriteBufferFile2DB(i)
            Next
        End If

        PMDll.WriteMsgFile(MsgFileName, msgStr)
        msgStr = ""
    End Sub

    ' Moves the history of one input back by one place and puts newVal first.
    Private Shared Sub PushHistory(ByVal history(,) As Double, ByVal inNo As Integer, ByVal newVal As Double)
        For k = MaxHistoryNum - 1 To 1 Step -1
            history(inNo, k) = history(inNo, k - 1)
        Next
        history(inNo, 0) = newVal
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        ServiceStopping = False
        PMDll.WriteMsgFile(MsgFileName, "service start")
        Timer1.Start()
    End Sub

    Protected Overrides Sub OnStop()
        ServiceStopping = True
        PMDll.WriteMsgFile(MsgFileName, "service stop")
        Timer1.Stop()
    End Sub

    Public Sub New()
        MyBase.New()
        Me.ServiceName = "PMPtnData"
        Me.Timer1 = New System.Timers.Timer

        ' The cfg, the log and the licence sit in the service's own folder (binPath).
        MsgFileName = binPath & MsgFileName
        CfgFileName = binPath & CfgFileName
        EncryptLic.RootPath = binPath

        PMDll.WriteMsgFile(MsgFileName, "======   Start up  =======")
        Timer1.Interval = TimerInterval
    End Sub

End Class
