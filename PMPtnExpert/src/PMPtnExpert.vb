''' <summary>
''' Runs as a Windows service whose timer, on each tick, checks a licence, runs one analysis pass
''' over the configured models and appends the outcome to a shared message string. At the end of
''' each tick that string is written to the message file. The constructor builds the file paths
''' under the executable's folder, sets up the event log and starts the timer. Each tick stops the
''' timer, runs the licence check and then ExpertPass, writes msgStr, clears it and restarts the
''' timer. Only one pass is in flight at a time. ExpertPass initialises on its first successful run
''' and only processes engine data on later ticks.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class PMPtnExpert
    Inherits System.ServiceProcess.ServiceBase

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class dispose even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New PMPtnExpert}

        ' Run blocks for the life of the service process, handing control to the service
        ' controller.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Timer1 = New System.Timers.Timer()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 20000.0R
        '
        'PMPtnExpert
        '
        Me.ServiceName = "PMPtnExpert"
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    ''' <summary>
    ''' Fires every TimerInterval milliseconds. The designer's 20000 is overwritten in the
    ''' constructor.
    ''' </summary>
    Friend WithEvents Timer1 As System.Timers.Timer
    ''' <summary>
    ''' Set by OnStop and read at the start of each tick. A tick that sees it True returns without
    ''' restarting the timer.
    ''' </summary>
    Private ServiceStopping As Boolean = False
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Private Sub Timer1_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        ' Stopping first keeps a long pass from overlapping the next Elapsed event, since
        ' System.Timers.Timer raises events on pool threads.
        Timer1.Stop()
        If ServiceStopping Then Exit Sub
        ' go timer1 main sub

        On Error GoTo ErrorHandler

        Dim Sts As Long
        Sts = EncryptLic.VerifyLics()
        ' Only status 100100 counts as a valid licence. On any other status the pass is skipped,
        ' and the message is written at Jumpout.
        If Sts <> 100100 Then
            msgStr = msgStr & "Error: License is not valid !! reference no. " & CStr(Sts) & vbCrLf
            GoTo Jumpout
        End If
        ExpertPass()
Jumpout:
        ' Every path that completes without an error ends here: licence failure, a pass abandoned
        ' at its own Jumpout, or a finished pass. The whole accumulated message is flushed, then
        ' msgStr is reset to a bare line break.
        PMPtnExpertFuncs.PMDll.WriteMsgFile(MsgFileName, msgStr)
        msgStr = vbCrLf
        Timer1.Start()
        Exit Sub
' The error line and its details are written to the log here.
ErrorHandler:
        msgStr = msgStr + "Error: Timer sub exit abnormally. " & CStr(Err.Number) & " " & Err.Description & vbCrLf
        ' The timer is restarted before the message is written, so a failing tick does not stop
        ' later ticks.
        Timer1.Start()
        PMPtnExpertFuncs.PMDll.WriteMsgFile(MsgFileName, msgStr)
        msgStr = vbCrLf
    End Sub

    ' The tick's work behind the licence check; an error here goes to the tick's ErrorHandler.
    Public Shared Sub ExpertPass()
        Dim iApp As Integer
        Dim jApp As Integer
        Dim kApp As Integer
        Dim IApps As Integer
        ' A wrapping tick counter. For example, with MaxTimerCount 5 it goes 4 to 5, then 5 back
        ' to 0.
        TimerCounter = CType(IIf(TimerCounter >= MaxTimerCount, 0, TimerCounter + 1), Long)
        Dim RetnStc As PMLib32.PMLib.PMReturn_Struct
        If FirstRun Then
            ' ParentPath always ends with a separator, so Split yields an empty last element.
            Dim RootPathAray As String() = Split(ParentPath, IO.Path.DirectorySeparatorChar)
            RootPath = ""
            ' Subtracting 2 drops that empty element and the last folder name. For C:\A\B\bin\ the
            ' parts are C:, A, B, bin and an empty string, so UBound is 4 and IApps is 2. RootPath
            ' becomes C:\A\B\, the parent of the executable's folder.
            IApps = UBound(RootPathAray) - 2
            RootPath = RootPathAray(0)
            For jApp = 1 To IApps
                RootPath = RootPath & IO.Path.DirectorySeparatorChar & RootPathAray(jApp)
            Next jApp
            RootPath = RootPath & IO.Path.DirectorySeparatorChar
            msgStr = msgStr & "RootPath= " & RootPath & vbCrLf
            If EFC21Dll.DbCommOcxFC7 Is Nothing Then EFC21Dll.DbCommOcxFC7 = DbCom
            If ReadCfg() = False Then
                msgStr = msgStr & "Error: First time read prj cfg file failed!!" & vbCrLf
                ' No file has Date.MinValue as its write time, so the next tick reads the file again.
                FirstRun = True
                CfgFileDate = Date.MinValue
                GoTo Jumpout
            Else
                msgStr = msgStr & "First time read expert prj cfg file success." & vbCrLf
                If PtnInit() = False Then
                    msgStr = msgStr & "Error: Initialization Not completed." & vbCrLf
                    ' FirstRun stays True, so the next tick repeats the whole first-run path,
                    ' including ReadCfg and PtnInit.
                    FirstRun = True
                    CfgFileDate = CfgFileDate.AddYears(-10)
                    GoTo Jumpout
                End If
            End If
            ' Reached only when ReadCfg and PtnInit both succeed. A successful first-run tick
            ' initialises but processes no engine data; that starts on the next tick.
            FirstRun = False
            msgStr = msgStr & "First time run: Initialization completed." & vbCrLf
        Else

            ' On later ticks PtnInit runs again only when ReadCfg returns True.
            If ReadCfg() = True Then
                If PtnInit() = False Then
                    msgStr = msgStr & "Error: PtnInit initailization faild." & vbCrLf
                    GoTo Jumpout
                End If
            End If
            '************************** Start Point ********************************* 
            If ReadBufferFileFromEngine() Then
                For iApp = 0 To NumApp - 1
                    ' The returned structure carries two results: Retn1 becomes the alert value
                    ' and RetnSts the angle of view.
                    RetnStc = Alert_Index(Mdls(iApp).X_Length, Mdls(iApp).Y_Length, Mdls(iApp).Z_Length, Mdls(iApp).PMCoordinate(0), Mdls(iApp).PMCoordinate(1), Mdls(iApp).PMCoordinate(2), Mdls(iApp).LastAlert, Mdls(iApp).AlertFilter, Mdls(iApp).AlertComp, Mdls(iApp).AlertZero)
                    Mdls(iApp).AlertPV = RetnStc.Retn1
                    Mdls(iApp).AngleOfView = RetnStc.RetnSts

                    ' While InitElapesdTime is above the tolerance, the model reports a neutral
                    ' 100 instead of the computed value.
                    If Mdls(iApp).InitElapesdTime > 0.0001 Then
                        Mdls(iApp).AlertPV = 100.0#
                    End If
                    ' The stored value, which includes the override, is fed back into Alert_Index
                    ' on the next tick.
                    Mdls(iApp).LastAlert = Mdls(iApp).AlertPV

                    If Mdls(iApp).runningSts = CInt(PMMdlRunSts.EenabledByHMI) Then
                        ' Lower values are worse. The Alarm limit is tested first, so with AlmLmt
                        ' 40 and PreAlmLmt 60, a value of 50 gives Warning and 30 gives Alarm.
                        If Mdls(iApp).AlertPV < Mdls(iApp).AlertAlmLmt Then
                            Mdls(iApp).AlertAlmSts = PMAlertLevel.Alarm
                        Else
                            If Mdls(iApp).AlertPV < Mdls(iApp).AlertPreAlmLmt Then
                                Mdls(iApp).AlertAlmSts = PMAlertLevel.Warning
                            Else
                                Mdls(iApp).AlertAlmSts = PMAlertLevel.Normall
                            End If
                        End If
                    Else
                        Mdls(iApp).AlertAlmSts = PMAlertLevel.Shutdown 'shutdown for study
                    End If
                    Mdls(iApp).PredTime = Pred_Time(Mdls(iApp).AlertPV, Mdls(iApp).LastUnchangedAlert, Mdls(iApp).LastUnchangedTime, Mdls(iApp).LastPredTime, Mdls(iApp).PredFilter, Mdls(iApp).PredMaxTime, Mdls(iApp).PredDB, Mdls(iApp).standardSpd, Mdls(iApp).standardFactor)
                    If Mdls(iApp).InitElapesdTime > 0.0001 Then
                        Mdls(iApp).PredTime = Mdls(iApp).PredMaxTime
                    End If
                    Mdls(iApp).LastPredTime = Mdls(iApp).PredTime
                    If Mdls(iApp).runningSts = CInt(PMMdlRunSts.EenabledByHMI) Then
                        ' Same banding as the alert value: a shorter predicted time is worse.
                        If Mdls(iApp).PredTime < Mdls(iApp).PredTAlmLmt Then
                            Mdls(iApp).PredTAlmSts = PMAlertLevel.Alarm
                        Else
                            If Mdls(iApp).PredTime < Mdls(iApp).PredTPreAlmLmt Then
                                Mdls(iApp).PredTAlmSts = PMAlertLevel.Warning
                            Else
                                Mdls(iApp).PredTAlmSts = PMAlertLevel.Normall
                            End If
                        End If
                    Else
                        Mdls(iApp).PredTAlmSts = PMAlertLevel.Shutdown 'shutdown for study 
                    End If
                    ' Compares the current coordinates with the oldest stored column
                    ' (NumInterval4SS - 1). It must run before the history shift below overwrites
                    ' that column.
                    Mdls(iApp).SsIndex = SS_Index(Mdls(iApp).X_Length, Mdls(iApp).Y_Length, Mdls(iApp).Z_Length, Mdls(iApp).PMCoordinate(0), Mdls(iApp).PMCoordinate(1), Mdls(iApp).PMCoordinate(2), Mdls(iApp).LastPMCoord(0, NumInterval4SS - 1), Mdls(iApp).LastPMCoord(1, NumInterval4SS - 1), Mdls(iApp).LastPMCoord(2, NumInterval4SS - 1), Mdls(iApp).LastSS, Mdls(iApp).SSFilter, Mdls(iApp).SSComp, Mdls(iApp).SSDb)
                    If Mdls(iApp).InitElapesdTime > 0.0001 Then
                        Mdls(iApp).SsIndex = 100
                    End If
                    Mdls(iApp).LastSS = Mdls(iApp).SsIndex

                    For jApp = 0 To 2
                        ' Moves every column one step older, dropping the oldest, then stores the
                        ' current coordinates in column 0. With NumInterval4SS 3, columns [c0, c1,
                        ' c2] become [current, c0, c1].
                        For kApp = NumInterval4SS - 1 To 1 Step -1
                            Mdls(iApp).LastPMCoord(jApp, kApp) = Mdls(iApp).LastPMCoord(jApp, kApp - 1)
                        Next kApp
                        Mdls(iApp).LastPMCoord(jApp, 0) = Mdls(iApp).PMCoordinate(jApp)
                    Next jApp

                    If Mdls(iApp).runningSts = CInt(PMMdlRunSts.EenabledByHMI) Then
                        If Mdls(iApp).SsIndex < Mdls(iApp).SSAlmLmt Then
                            Mdls(iApp).SSAlmSts = PMAlertLevel.Alarm
                        Else
                            If Mdls(iApp).SsIndex < Mdls(iApp).SSPreAlmLmt Then
                                Mdls(iApp).SSAlmSts = PMAlertLevel.Warning
                            Else
                                Mdls(iApp).SSAlmSts = PMAlertLevel.Normall
                            End If
                        End If
                    Else
                        Mdls(iApp).SSAlmSts = PMAlertLevel.Shutdown 'shutdown for study
                    End If
                    Mdls(iApp).OptIndex = OPT_Index(Mdls(iApp).X_Length, Mdls(iApp).Y_Length, Mdls(iApp).Z_Length, Mdls(iApp).PMCoordinate(0), Mdls(iApp).PMCoordinate(1), Mdls(iApp).PMCoordinate(2), Mdls(iApp).OPT_X, Mdls(iApp).OPT_Y, Mdls(iApp).OPT_Z, Mdls(iApp).LastOpt, Mdls(iApp).OPTFilter, Mdls(iApp).OPTComp, Mdls(iApp).OPTDb)
                    If Mdls(iApp).InitElapesdTime > 0.0001 Then
                        Mdls(iApp).OptIndex = 100
                    End If
                    Mdls(iApp).LastOpt = Mdls(iApp).OptIndex

                    ' Plain mean of the three indexes. For example, SS 90, alert 60 and optimum 75
                    ' give 75.
                    Mdls(iApp).PtnIndex = (Mdls(iApp).SsIndex + Mdls(iApp).AlertPV + Mdls(iApp).OptIndex) / 3
                    ' Called before the neutral overrides below, so it sees the computed values of
                    ' every model.
                    SetLocationFiveStar(iApp)
                    ' Models not enabled by the HMI are shown with neutral values. Their Last*
                    ' history, already stored above, keeps the computed values.
                    If Mdls(iApp).runningSts <> PMMdlRunSts.EenabledByHMI Then
                        Mdls(iApp).AlertPV = 100
                        Mdls(iApp).AngleOfView = 0
                        Mdls(iApp).PredTime = Mdls(iApp).PredMaxTime
                        Mdls(iApp).SsIndex = 100
                        Mdls(iApp).OptIndex = 100
                        Mdls(iApp).PtnIndex = 100
                    Else
                        ' keep the above value
                    End If
                    ' A failure here abandons the pass. The remaining models, system status,
                    ' statistics and output are skipped for this tick.
                    If SetMdlSts(iApp) = False Then GoTo Jumpout
                Next iApp

                If SetSysSts() = False Then GoTo Jumpout
                If global_statistic() = False Then GoTo Jumpout
            Else
                GoTo Jumpout
            End If

            If CreateWritebufferFile() = True Then
                ' The engine's input file is deleted only after the output file has been created;
                ' on failure it is kept.
                My.Computer.FileSystem.DeleteFile(readBufferFileName)
                msgStr = msgStr + "Data output process comleted. " & vbCrLf
            Else
                msgStr = msgStr + "Error: Data output process failed. " & vbCrLf
            End If
        End If
' Leaving here returns to the tick handler, which writes msgStr.
Jumpout:
    End Sub

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' TrimEnd followed by appending gives exactly one trailing separator, whatever
        ' BaseDirectory ends with.
        ParentPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' Both names are prefixed with ParentPath here, so they must hold bare file names before
        ' construction.
        MsgFileName = ParentPath & MsgFileName
        CfgFileName = ParentPath & CfgFileName
        EncryptLic.RootPath = ParentPath

        ' Add any initialization after the InitializeComponent() call.
        msgStr &= vbCrLf & "======   Start up  =======" & vbCrLf
        msgStr &= "Msg File = " & MsgFileName & vbCrLf
        msgStr &= "Pattern Expert cfg File = " & CfgFileName & vbCrLf
        msgStr &= "Setting event log ..." & vbCrLf
        ' The source is registered under its own log, PMPtnExpertsLog, only when it does not yet
        ' exist.
        If Not EventLog.SourceExists("PMPtnExperts") Then
            msgStr &= "PMPtnExperts does not exit." & vbCrLf
            EventLog.CreateEventSource("PMPtnExperts", "PMPtnExpertsLog")
        End If
        EventLog1.Source = "PMPtnExperts"
        EventLog1.Log = "PMPtnExpertsLog"
        msgStr &= "Event Log = " & EventLog1.Log & vbCrLf

        EventLog1.WriteEntry("PMPtnExpert Service event log ready.")
        ' The timer is enabled here in the constructor; OnStart only clears the stop flag and
        ' logs.
        Timer1.Interval = TimerInterval
        Timer1.Enabled = True

    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Add code here to start your service. OnStart must set
        ' running = True for your service to run.
        ' Put a log entry here
        ServiceStopping = False
        msgStr += "service start" & vbCrLf
        EventLog1.WriteEntry("In onstart sub of PMPtnExpert Service")
    End Sub

    Protected Overrides Sub OnStop()
        ' The flag is set before the timer is stopped, so any tick that begins after this point
        ' exits without restarting the timer.
        ServiceStopping = True
        msgStr += "service stop" & vbCrLf
        EventLog1.WriteEntry("In onStop sub of PMPtnExpert Service")
        Timer1.Stop()
    End Sub

End Class
