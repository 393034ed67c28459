Imports System.ServiceProcess
Imports System.IO
Imports System.Threading
Imports System.Configuration.Install
Imports EncryptTopClass

''' <summary>
''' A Windows service whose work is done in Timer1_Elapsed. Each tick stops the timer and restarts
''' it when done, so ticks never overlap.
''' </summary>
Public Class PMPtnRate
    Inherits System.ServiceProcess.ServiceBase

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New PMPtnRate()}

        ' Run blocks until the service stops.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)

    End Sub

    ' Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        Me.Timer1 = New System.Timers.Timer()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 20000
        '
        'Service1
        '
        Me.ServiceName = "Service1"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Friend WithEvents Timer1 As System.Timers.Timer
    Private ServiceStopping As Boolean = False

    Protected Overrides Sub OnStart(ByVal args() As String)
        ServiceStopping = False
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "service start")
        EventLog1.WriteEntry("In onstart sub of PMPtnRate Service")

        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "record service start event.")

    End Sub

    Protected Overrides Sub OnStop()
        ServiceStopping = True
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "service stop")
        EventLog1.WriteEntry("In onStop sub of PMPtnRate Service")
        Timer1.Stop()
    End Sub

    ''' <summary>
    ''' One cycle runs a licence check, a one-time setup on the first tick, scoring every sixth
    ''' tick, then reports and statistics. Every exit restarts the timer except the End branches.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        Dim i, j, k As Integer
        Dim TotalPieces As Integer
        Dim ParentPathStrings() As String
        Dim EncryptLicCode As Long

        'The cycle timer is triggered. Once the execution is completed,
        'the timer will be started.
        Timer1.Stop()
        If ServiceStopping Then Exit Sub
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Cycle begin: ")

        ' From here on, any runtime error jumps to Timer1_Elapsed_Error, which restarts the timer.
        ' The stop and log lines above are not covered.
        On Error GoTo Timer1_Elapsed_Error

        EncryptLicCode = PMPtnRateFuncs.EncryptLic.VerifyLics()
        ' Any other result skips the whole cycle, including the counter step, but restarts the
        ' timer so the check repeats on every tick.
        If EncryptLicCode <> 100100 Then
            PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: License is not valid !! reference no. " & CStr(EncryptLicCode))
            Timer1.Start()
            Exit Sub
        End If

        ' The counter wraps to 0 after 99999999. Since 99999999 Mod 6 is 3, the tick at 0 runs the
        ' scoring pass only four ticks after the one at 99999996, not six. The count is taken
        ' before the first-run check, so the setup tick uses one count too.
        PMPtnRateFuncs.TimerCounter = If(PMPtnRateFuncs.TimerCounter >= PMPtnRateFuncs.MaxTimerCount, 0, PMPtnRateFuncs.TimerCounter + 1)

        'PreSet system initialization
        'It is performed at the first time timer is triggered.
        'It is excuted only once.
        If PMPtnRateFuncs.FirstRun Then
            If Not My.Computer.FileSystem.DirectoryExists(PMPtnRateFuncs.HtmPath) Then
                My.Computer.FileSystem.CreateDirectory(PMPtnRateFuncs.HtmPath)
            End If

            If PMPtnRateFuncs.EFC21Dll.DbCommOcxFC7 Is Nothing Then
                PMPtnRateFuncs.EFC21Dll.DbCommOcxFC7 = PMPtnRateFuncs.DbCom
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "New DB object is created.")
            End If

            'Root Path is the parent path of PMService executable file (PreSet.exe)
            'e.q. If  PreSet.exe location is c:\appm\presetconfig\bin\preset.exe
            'Root Path is c:\appm
            ParentPathStrings = Split(PMPtnRateFuncs.ParentPath, IO.Path.DirectorySeparatorChar)
            PMPtnRateFuncs.RootPath = ""
            ' When ParentPath ends in a backslash, the split's last piece is empty, so dropping
            ' two pieces removes it and the last folder. For example, "C:\appm\presetconfig\bin\"
            ' gives "C:\appm\presetconfig\".
            TotalPieces = UBound(ParentPathStrings) - 2
            PMPtnRateFuncs.RootPath = ParentPathStrings(0)
            For i = 1 To TotalPieces
                PMPtnRateFuncs.RootPath = PMPtnRateFuncs.RootPath & IO.Path.DirectorySeparatorChar & ParentPathStrings(i)
            Next
            PMPtnRateFuncs.RootPath = PMPtnRateFuncs.RootPath & IO.Path.DirectorySeparatorChar
            PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "RootPath= " & PMPtnRateFuncs.RootPath)

            If Not PMPtnRateFuncs.ReadCfg() Then
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: First time read cfg file failed!!")
            Else
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "First time read cfg file success.")

                'Remote DB server is connected.
                PMPtnRateFuncs.EFC21Dll.EFC21_Init(PMPtnRateFuncs.RemoteSvrIP, PMPtnRateFuncs.RemoteSvrPort, _
                            PMPtnRateFuncs.LocalIP, _
                            PMPtnRateFuncs.LocalPort, PMPtnRateFuncs.FirstRun, PMPtnRateFuncs.TimerCounter)
                ' This holds the thread 5 s before the connection check. The timer is stopped, so
                ' no tick fires meanwhile.
                Thread.Sleep(5000)
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "DB object is updated. Referene No. :" & PMPtnRateFuncs.TimerCounter)

                PMPtnRateFuncs.CheckEFC21Connect()
                ' A count of 0 means connected, and the cycle goes on. Above 5000 the count is
                ' held at 5001 and End ends the process at once, without restarting the timer. Any
                ' other count skips the rest of this cycle until the next tick.
                Select Case PMPtnRateFuncs.EFC21ConnectCount
                    Case Is = 0
                    Case Is > PMPtnRateFuncs.MaxConnectTry
                        'No too many reRead for a long time.
                        PMPtnRateFuncs.EFC21ConnectCount = PMPtnRateFuncs.MaxConnectTry + 1
                        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: DB server re-connect times reach max limit!")
                        End
                    Case Else
                        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: DB server disconnected. Re-connecting times: " & PMPtnRateFuncs.EFC21ConnectCount)
                        Timer1.Start()
                        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Exit and wait for next cycle..." & vbCrLf)
                        Exit Sub
                End Select


                For i = 0 To PMPtnRateFuncs.NumUnits - 1
                    'EFC21 library function calls initiate AE action.
                    'Write setting in Pattern Rating Alg control variables
                    'to PreSet system, So Preset system can relay these
                    'setting to Pattern Rating system.
                    PMPtnRateFuncs.EFC21_WriteSetting(i)
                Next
            End If

            ' This is reached whether or not the cfg read succeeded. The first-run tick never
            ' scores, builds reports or updates statistics.
            PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "First time run: Initialization completed.")
            Timer1.Start()
            Exit Sub
        End If

        'Power System measurement is read every ReadCycle.
        k = 6
        'Pattern Rating Alg is execute until the deviations are integrated and read.
        If PMPtnRateFuncs.TimerCounter Mod k = 0 Then

            'Re-read configuration file  in case it is updated.
            If PMPtnRateFuncs.ReadCfg() Then
                ' This runs on ticks where TimerCounter is a multiple of 6. With the 10 s interval
                ' set in New and the timer stopped while a cycle runs, that is about once a minute
                ' plus run time. If the re-read fails, the init and setting writes are skipped,
                ' but scoring below still runs.
                PMPtnRateFuncs.EFC21Dll.EFC21_Init(PMPtnRateFuncs.RemoteSvrIP, PMPtnRateFuncs.RemoteSvrPort, PMPtnRateFuncs.LocalIP, _
                                      PMPtnRateFuncs.LocalPort, PMPtnRateFuncs.FirstRun, PMPtnRateFuncs.TimerCounter)
                Thread.Sleep(5000)
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "DB object is updated. Referene No. :" & PMPtnRateFuncs.TimerCounter)

                For i = 0 To PMPtnRateFuncs.NumUnits - 1
                    'EFC21 library function calls initiate AE action.
                    'Write setting in Pattern Rating Alg control variables
                    'to PreSet system, So Preset system can relay these
                    'setting to Pattern Rating system.
                    PMPtnRateFuncs.EFC21_WriteSetting(i)
                Next
            End If

            ' A null DB object is replaced and re-initialised, and the connection check is skipped
            ' for this cycle. Scoring still runs.
            If PMPtnRateFuncs.EFC21Dll.DbCommOcxFC7 Is Nothing Then
                'Remote DB server is connected.
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: DB object is Null.")
                PMPtnRateFuncs.EFC21Dll.DbCommOcxFC7 = PMPtnRateFuncs.DbCom
                PMPtnRateFuncs.EFC21Dll.EFC21_Init(PMPtnRateFuncs.RemoteSvrIP, PMPtnRateFuncs.RemoteSvrPort, PMPtnRateFuncs.LocalIP, _
                                      PMPtnRateFuncs.LocalPort, PMPtnRateFuncs.FirstRun, PMPtnRateFuncs.TimerCounter)
                Thread.Sleep(5000)

                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "New DB object is created. Referene No. :" & PMPtnRateFuncs.TimerCounter)

            Else
                PMPtnRateFuncs.CheckEFC21Connect()
                Select Case PMPtnRateFuncs.EFC21ConnectCount
                    Case Is = 0
                    Case Is > PMPtnRateFuncs.MaxConnectTry
                        'No too many reRead for a long time.
                        PMPtnRateFuncs.EFC21ConnectCount = PMPtnRateFuncs.MaxConnectTry + 1
                        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: DB server re-connect times reach max limit!")
                        End
                    Case Else
                        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: DB server disconnected. Re-connecting times: " & PMPtnRateFuncs.EFC21ConnectCount)
                        Timer1.Start()
                        Exit Sub
                End Select
            End If

            For j = 0 To PMPtnRateFuncs.NumUnits - 1
                'Read power sytem measurements and convert into processing variables.
                PMPtnRateFuncs.PtnScoreCalc(j)
                'It alerts PMAlarm that PatternRate is done reading measurement data for current cycle. The computing is starting.
                PMPtnRateFuncs.EFC21Dll.DbCommOcxFC7.SetData(PMPtnRateFuncs.Units(j).Rpts.ReadyStsTag, 0)
            Next

            PMPtnRateFuncs.CheckTimelyMsg()
        End If

        'Create rpt and send these reports into special folders. Generate webpage and send to server.
        For j = 0 To PMPtnRateFuncs.NumUnits - 1
            ' Reports are built on every tick, not only on scoring ticks.
            If PMPtnRateFuncs.CreateRpt(j) Then
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Create Rpt successfully: " & PMPtnRateFuncs.Units(j).NameUnit)
            Else
                PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: Create Rpt failed: " & PMPtnRateFuncs.Units(j).NameUnit)
            End If
        Next

        'It calculates the ranking at current cycle.
        'It shows the value of how many times a unit is redline scheduled since starting.
        'It shows the value of how many times a unit is greenline scheduled since starting.
        PMPtnRateFuncs.global_statistic()

        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Exit and wait for next cycle..." & vbCrLf)
        Timer1.Start()
        Exit Sub

Timer1_Elapsed_Error:
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Error: Timer sub exit abnormally.")
        ' Restarting here keeps one failed cycle from stopping the service. The next tick starts
        ' again from the licence check.
        Timer1.Start()

    End Sub

    Public Sub New()
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

        'The configuration file and msg file are located at the current directory.
        'For example, if PreSet.exe runs at C:\PM\Bin,
        'then the configuration file and msg file are at the same directory.
        PMPtnRateFuncs.ParentPath = System.AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' This prefixes the field in place, so it depends on New running once per process. A
        ' second instance would add the path twice.
        PMPtnRateFuncs.MsgFileName = PMPtnRateFuncs.ParentPath & PMPtnRateFuncs.MsgFileName
        'Read Cfg file name and its full path.
        PMPtnRateFuncs.CfgFileName = PMPtnRateFuncs.ParentPath & PMPtnRateFuncs.CfgFileName
        PMPtnRateFuncs.EncryptLic.RootPath = PMPtnRateFuncs.ParentPath
        'Delimiter is for better readbility.
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, vbCrLf)
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "======   Start up  =======")
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Msg File = " & PMPtnRateFuncs.MsgFileName)
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Pattern Rating System cfg File = " & PMPtnRateFuncs.CfgFileName)


        'Definition of event log in debug run, it does not exist. Have to create a new one.
        If System.Diagnostics.EventLog.SourceExists("PMPtnRate") = False Then
            PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "PMPtnRate Event log does not exit.")
            ' Creating an event source needs administrator rights.
            System.Diagnostics.EventLog.CreateEventSource("PMPtnRate", "PMPtnRateLog")
        End If

        ' Source and Log must be set before the WriteEntry calls here and in OnStart.
        EventLog1.Source = "PMPtnRate"
        EventLog1.Log = "PMPtnRateLog"

        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Event Log = " & EventLog1.Log)
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "Setting event log done.")
        EventLog1.WriteEntry("PMPtnRate Service event log ready.")

        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "First event log done.")

        ' This replaces the 20000 ms set in InitializeComponent. The timer runs from construction,
        ' not from OnStart.
        Timer1.Interval = PMPtnRateFuncs.TimerInterval
        Timer1.Enabled = True
        PMPtnRateFuncs.PMDll.WriteMsgFile(PMPtnRateFuncs.MsgFileName, "waiting for timer start...." & vbCrLf)

    End Sub


End Class
