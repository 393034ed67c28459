Imports System.ServiceProcess
Imports System.Timers
Imports EncryptTopClass
Imports System.Xml
Imports PMLib
Imports PMEFCLib
Imports System.Configuration

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class PMPtnEngine
    Inherits System.ServiceProcess.ServiceBase

    ' The main entry point for the process
    <System.MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New PMPtnEngine}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ' Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Timer1 = New System.Timers.Timer
        Me.EventLog1 = New System.Diagnostics.EventLog
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 20000
        '
        'PMPtnEngine
        '
        Me.ServiceName = "PMPtnEngine"
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Timer1 As System.Timers.Timer
    Private ServiceStopping As Boolean = False
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog

    ' Overrides dispose to clean up the component list.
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


    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed

        Dim a, i, L As Integer
        Dim st As Date
        Dim flg As Long
        Dim ParentPathAry() As String

        ' The tick stops the timer so a slow run cannot overlap the next Elapsed event; every exit
        ' path below restarts it.
        Timer1.Stop()
        If ServiceStopping Then Exit Sub

        st = Now

        ' Any runtime error from here jumps to L1, which notes the failure and restarts the timer.
        On Error GoTo L1
        flg = EncryptLic.VerifyLics()

        msgStr = msgStr & "Timer start : " & st & vbCrLf

        ' is {App Var} valid?
        If flg <> 100100 Then                    ' Has to protect a folder which contains lic_new.txt from deleting
            msgStr = msgStr & "Error: License is not valid !! reference no. " & flg & vbCrLf
            For L = 0 To NumUnits - 1
                Units(L).WBDBSts = 2
            Next
            PMDll.WriteMsgFile(MsgFileName, msgStr)
            msgStr = vbCrLf
            Timer1.Start()
            Return
        Else
        End If

        ' The counter wraps to 0 after 99999999, so it never overflows.
        If TimerCounter >= MaxTimerCount Then TimerCounter = 0 Else TimerCounter += 1

        If FirstRun Then
            ' BaseDirectory ends with "\", so the last array element is empty. For example,
            ' "C:\A\B\bin\" gives {"C:","A","B","bin",""}, i = 2 and RootPath = "C:\A\B\", one
            ' folder above the executable.
            ParentPathAry = Split(ParentPath, IO.Path.DirectorySeparatorChar)
            RootPath = ""
            i = UBound(ParentPathAry) - 2
            RootPath = ParentPathAry(0)
            For a = 1 To i
                RootPath = RootPath & IO.Path.DirectorySeparatorChar & ParentPathAry(a)
            Next
            RootPath = RootPath & IO.Path.DirectorySeparatorChar

            msgStr = msgStr & "RootPath= " & RootPath & vbCrLf

            ' FirstRun stays True while ReadCfg fails, so the first-run setup repeats on each tick
            ' until it succeeds.
            If Not ReadCfg() Then
                msgStr = msgStr & "Error: First time read cfg file failed!" & vbCrLf
            Else
                FirstRun = False
                msgStr = msgStr & "First time read cfg file succeeded! Counter :" & TimerCounter & vbCrLf
                CfgFileDate = Now
            End If

            msgStr = msgStr & "First time run: Initialization process completed." & vbCrLf

            Timer1.Start()
            Return
        Else
        End If

        If ReadCfg() Then
            msgStr = msgStr & "Read cfg file succeeded! Counter :" & TimerCounter & vbCrLf
        Else
        End If

        If Not ReadBufferFile() Then
            For L = 0 To NumUnits - 1
                Units(L).WBDBSts = 1
            Next
            PMDll.WriteMsgFile(MsgFileName, msgStr)
            msgStr = vbCrLf
            Timer1.Start()
            Return
        Else
            For L = 0 To NumUnits - 1
                Units(L).WBDBSts = 3
            Next
        End If

        ' Calc new Princ_Coeff for each App
        For a = 0 To NumApp - 1
            If PCA_calc(a) Then
                ' Contributions are computed only for an application whose coefficients were
                ' computed.
                If Contrbt_calc(a) Then
                Else
                    msgStr = msgStr & "Error: calc contributions failed. App: " & Mdls(a).NameMdl & vbCrLf
                End If
            Else
                msgStr = msgStr & "Error: Calc new PC faild. App: " & Mdls(a).NameMdl & vbCrLf
            End If
        Next

        ' Statuses are set only after every application has been calculated, and the system status
        ' after that.
        For a = 0 To NumApp - 1
            If Not SetMdlSts(a) Then
                msgStr = msgStr & "Error: setting application status failed. App name: " & Mdls(a).NameMdl & vbCrLf
            Else
            End If
        Next
        SetSysSts()

        'Perform global statistic
        Global_Statistic()

        'Creating output XML file: writebuffer.xml
        If Not CreateBufferFile4Expert() Then
            PMDll.WriteMsgFile(MsgFileName, msgStr)
            msgStr = vbCrLf
            Timer1.Start()
            Return
        Else
            If Not CreateWritebufferFile() Then
                msgStr = msgStr & "Error: Data output process failed. " & vbCrLf
            Else
                msgStr = msgStr & "Data output process comleted. " & vbCrLf
            End If
        End If

        PMDll.WriteMsgFile(MsgFileName, msgStr)

        ' The log is reset after each write, so every message block starts on a new line.
        msgStr = vbCrLf

        Timer1.Start()
        Return
L1:
        msgStr = msgStr & "Error: Timer sub exit abnormally." & vbCrLf
        Timer1.Start()
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Add code here to start your service. Your service will start
        ' running in this method.
        ServiceStopping = False
        EventLog1.WriteEntry("In onstart sub of PMPtnEngine Service")

    End Sub

    Protected Overrides Sub OnStop()
        ' Add code here to perform any tear-down necessary to stop your service.
        ServiceStopping = True
        EventLog1.WriteEntry("In onStop sub of PMPtnEngine Service")
        Timer1.Stop()
    End Sub


    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        ' Creating an event source needs administrator rights; it is done only once.
        If Not EventLog.SourceExists("PMPtnEngine") Then
            EventLog.CreateEventSource("PMPtnEngine", "PMPtnEngineLog")
        End If

        EventLog1.Source = "PMPtnEngine"
        EventLog1.Log = "PMPtnEngineLog"

        ParentPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' The constructor runs once, so the base directory is prefixed only once.
        MsgFileName = ParentPath & MsgFileName
        CfgFileName = ParentPath & CfgFileName
        PMPtnEngineFuncs.EncryptLic.RootPath = ParentPath            ' root path of License DLL

        msgStr = vbCrLf + vbCrLf + "  ======   Start up  =======  " + vbCrLf + vbCrLf
        ' This replaces the 20000 ms set in InitializeComponent, so ticks come every second.
        Timer1.Interval = 1000
        Timer1.Enabled = True
        'Add any initialization after the InitializeComponent() call.

    End Sub


End Class
