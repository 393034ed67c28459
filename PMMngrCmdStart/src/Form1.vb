' Shows and controls five system services by name, plus a project switch kept in a config file.
' Form1_Load builds the config paths from the startup folder and calls RefreshForm. RefreshForm
' takes a fresh ServiceController snapshot, stores each service's existence and status in
' MyServices, and then has SetLableFeature repaint the labels and buttons. Each button handler
' starts or stops services on the UI thread, blocking while it waits, then calls RefreshForm so
' the screen and MyServices match the services again. Button captions written by SetLableFeature
' decide what the next click does, and Option Compare Text makes those caption and service-name
' comparisons case-insensitive.
Option Compare Text

Imports System.ServiceProcess

Public Class Form1

    ''' <summary>
    ''' Per-service record kept by RefreshForm. Status is set to 0 when the service is not
    ''' installed; 0 is not a member of ServiceControllerStatus, whose values start at Stopped = 1,
    ''' so SetLableFeature can read it as "Not Exist".
    ''' </summary>
    Structure PMService
        Public Name As String
        Public bIsExisted As Boolean
        Public Status As ServiceProcess.ServiceControllerStatus
    End Structure

    'This variable keep the status of all services. Note the services declared in the sequence, in order to execute start/stop services in this sequence
    Public MyServices() As PMService
    ''' <summary>
    ''' Snapshot of every installed service, replaced on each RefreshForm call and searched by
    ''' ServiceIsExisted; it stays Nothing until the first RefreshForm.
    ''' </summary>
    Public SystemServices() As ServiceController

    ''' <summary>
    ''' Sets the upper bound of MyServices. The start-all and stop-all loops run to NumMyService -
    ''' 2, which is 3, so they handle indices 0 to 3 only and never touch PMPtnSimu at index 4.
    ''' </summary>
    Public Const NumMyService As Integer = 5

    'To store the application path, that is supposed to contain all required config & executable files
    Public RootPath As String

    Public Const PreprocessingCfgFileName As String = "PMDataCollect.cfg"
    ''' <summary>
    ''' Set in Form1_Load to the startup folder plus the file name; Button5_StartPrj_Click edits
    ''' this file's UPDATE switch.
    ''' </summary>
    Public FullPreprocessingCfgFileName As String

    Public Const PMPtnEngineCfgFileName As String = "PMPtnEngine.cfg"
    ''' <summary>
    ''' Set in Form1_Load; only the first line of this file is read, to build the project button
    ''' caption.
    ''' </summary>
    Public FullPMPtnEngineCfgFileName As String

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    ''' <summary>
    ''' Turns the project on by editing the preprocessing config only; no service is started or
    ''' stopped here. SetLableFeature enables this button only while the first three services show
    ''' Running.
    ''' </summary>
    Private Sub Button5_StartPrj_Click(sender As Object, e As EventArgs) Handles Button5_StartPrj.Click

        Label6_Note.Text = "The project is turning ON ..."
        ' Lets the form repaint the note before the file work begins.
        Application.DoEvents()

        Try


            'Turn on the simulation switch
            Dim txtLine As String = My.Computer.FileSystem.ReadAllText(FullPreprocessingCfgFileName)

            ' Replaces every occurrence, so "UPDATE=F" becomes "UPDATE=T" wherever it appears. If
            ' the text holds no "UPDATE=F", it is written back unchanged and the note still says
            ' the project is ON.
            txtLine = Replace(txtLine, "UPDATE=F", "UPDATE=T")

            ' Passing False overwrites the file instead of appending to it.
            My.Computer.FileSystem.WriteAllText(FullPreprocessingCfgFileName, txtLine, False)

        Catch ex As Exception
            ' Any read or write failure, such as a missing file, lands here and skips the success
            ' message.
            Label6_Note.Text = "The project can NOT be turned ON. Pls try again"
            Exit Sub
        End Try
        Label6_Note.Text = "The project is turned ON"

    End Sub

    ''' <summary>
    ''' Sends a stop request and then waits for the service to reach Stopped, checking once a second
    ''' for at most 30 checks (about 30 seconds). It returns True on Stopped and False on timeout or
    ''' on a failed request. The wait blocks the UI thread, so callers call DoEvents first to show
    ''' their note.
    ''' </summary>
    Private Function StopService(ByVal serviceName As String) As Boolean


        Dim SecondCount As Integer = 0

        Using objService As New System.ServiceProcess.ServiceController(serviceName)
            Try
                ' Any failure of Stop shows its own message and returns False.
                objService.Stop()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
                Return False
            End Try


            ' SecondCount runs 0 to 29. The check at 29 returns False, so the loop never ends by
            ' its own condition.
            While SecondCount < 30
                ' Refresh drops the cached status, so the Status read after the one-second sleep
                ' comes from the service again.
                objService.Refresh()
                System.Threading.Thread.Sleep(1000)

                If objService.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    ' Jumping out of the Using block still disposes objService before True is
                    ' returned.
                    GoTo SUCCESS
                ElseIf SecondCount = 29 Then
                    Return False
                End If

                SecondCount += 1
                ' Loop back
            End While
        End Using
SUCCESS:
        Return True

    End Function

    ''' <summary>
    ''' Mirrors StopService but waits for Running: a request, then up to 30 one-second checks. It
    ''' returns False on timeout or when the request throws.
    ''' </summary>
    Private Function StartService(ByVal serviceName As String) As Boolean
        Dim SecondCount As Integer = 0
        Using objService As New System.ServiceProcess.ServiceController(serviceName)
            Try
                ' Any failure of Start or Continue, whatever its cause, shows the administrator
                ' message and returns False. A paused service is resumed rather than started.
                If objService.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                    objService.Continue()
                Else
                    objService.Start()
                End If
            Catch ex As Exception
                MsgBox("Please run as administrator!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
                Return False
            End Try

            ' Same bound as in StopService: a service still not Running at the check with
            ' SecondCount 29 gives False.
            While SecondCount < 30
                objService.Refresh()
                System.Threading.Thread.Sleep(1000)
                If objService.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    GoTo SUCCESS
                ElseIf SecondCount = 29 Then
                    Return False
                End If

                SecondCount += 1
                ' Loop back
            End While
        End Using
SUCCESS:

        Return True
    End Function

    ''' <summary>
    ''' Order matters here. The paths must exist before the config file is read, and the five names
    ''' must be filled in before RefreshForm looks them up.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' ReDim with upper bound NumMyService makes indices 0 to 5; the code fills and reads
        ' indices 0 to 4.
        ReDim Me.MyServices(NumMyService)
        RootPath = Application.StartupPath & "\"
        FullPreprocessingCfgFileName = RootPath & PreprocessingCfgFileName
        FullPMPtnEngineCfgFileName = RootPath & PMPtnEngineCfgFileName

        ' A missing engine config throws here, and Load has no handler around it.
        Dim txtLine As String = My.Computer.FileSystem.ReadAllText(FullPMPtnEngineCfgFileName)

        ' Takes the first CRLF-separated line and splits it on "=". If the file has no CRLF, the
        ' whole text counts as the first line. A first line with no "=" leaves varString with one
        ' element, and varString(1) then throws.
        Dim varString() As String = Split(Split(txtLine, vbCrLf)(0), "=")

        ' The value on the first line becomes the caption suffix. For example, "PRJNAME=7"
        ' gives "Turn ON WB Project 7".
        Button5_StartPrj.Text = "Turn ON WB Project " & varString(1)
        'Put the name of system services here
        MyServices(0).Name = "PMPtnData"
        MyServices(1).Name = "PMPtnEngine"
        MyServices(2).Name = "PMPtnExpert"
        MyServices(3).Name = "PMPtnRate"
        MyServices(4).Name = "PMPtnSimu"
        Me.RefreshForm()


    End Sub

    'Function check whether the service is existed or not
    Private Function ServiceIsExisted(ByVal serviceName As String) As Boolean

        For Each svc As ServiceController In Me.SystemServices
            If svc.ServiceName = serviceName Then
                Return True
            End If
        Next
        Return False
    End Function

    'Function get the status of all system services
    Public Sub RefreshForm()

        ' Disposes the controllers from the previous snapshot before GetServices returns a new
        ' set.
        If Me.SystemServices IsNot Nothing Then
            For Each svc As ServiceController In Me.SystemServices
                svc.Dispose()
            Next
        End If
        Me.SystemServices = Nothing
        Me.SystemServices = ServiceController.GetServices

        ' The bound is fixed at 4, matching the five names set in Form1_Load.
        For i As Integer = 0 To 4
            MyServices(i).bIsExisted = Me.ServiceIsExisted(MyServices(i).Name)

            If MyServices(i).bIsExisted Then
                ' A separate controller reads the current status; it is disposed as soon as the
                ' value is copied into MyServices.
                Using svcCtrl As New ServiceController(MyServices(i).Name)
                    MyServices(i).Status = svcCtrl.Status
                End Using
            Else
                MyServices(i).Status = 0
            End If

        Next

        Me.SetLableFeature()

    End Sub
    'Prepare all feature for labels and buttons
    Private Sub SetLableFeature()

        'For each service, change the userface properly 
        Dim serviceNum As Integer = 0
        ' Receives each service's Status in turn; each of the five blocks below maps it the same
        ' way, only for a different label and button.
        Dim controStatus As ServiceProcess.ServiceControllerStatus

        '################################################################
        '     PRE_PROCESS The Pre Process status
        controStatus = MyServices(serviceNum).Status
        ' Reset on every refresh so a button disabled as "NA" works again once its service exists.
        Me.Button1_PreProc.Enabled = True
        'Services is running
        If controStatus = ServiceProcess.ServiceControllerStatus.Running Then
            Me.Label1_PreProcSts.Text = "Running"
            Me.Label1_PreProcSts.ForeColor = Color.Blue
            Me.Button1_PreProc.Text = "Stop"
            Me.Button1_PreProc.Show()

        'Services is Stopped
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Stopped Then
            Me.Label1_PreProcSts.Text = "Stopped"
            Me.Label1_PreProcSts.ForeColor = Color.Red
            Me.Button1_PreProc.Text = "Start"
            Me.Button1_PreProc.Show()

        'Services is not exist
        ElseIf controStatus = 0 Then
            Me.Label1_PreProcSts.Text = "Not Exist"
            Me.Label1_PreProcSts.ForeColor = Color.DarkGray
            Me.Button1_PreProc.Text = "NA"
            ' Enabled is set back to True before each status check, so a button disabled here
            ' is re-enabled once the service is installed.
            Me.Button1_PreProc.Enabled = False

        'Service is paused (it mean when user push ctrl+c on service console)
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Paused Then
            Me.Label1_PreProcSts.Text = "Paused"
            Me.Label1_PreProcSts.ForeColor = Color.Red
            Me.Button1_PreProc.Text = "Start"
            Me.Button1_PreProc.Show()

        'In other case, otherwise it would be unknow
        Else
            Me.Label1_PreProcSts.Text = "Unkown"
            Me.Label1_PreProcSts.ForeColor = Color.Red
            Me.Button1_PreProc.Text = "Stop"
            Me.Button1_PreProc.Show()
        End If


        '################################################################
        '     Engine status
        controStatus = MyServices(1).Status
        Me.Button2_Engine.Enabled = True
        'Services is running
        If controStatus = ServiceProcess.ServiceControllerStatus.Running Then
            Me.Label2_EngineSts.Text = "Running"
            Me.Label2_EngineSts.ForeColor = Color.Blue
            Me.Button2_Engine.Text = "Stop"
            Me.Button2_Engine.Show()

        'Services is Stopped
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Stopped Then
            Me.Label2_EngineSts.Text = "Stopped"
            Me.Label2_EngineSts.ForeColor = Color.Red
            Me.Button2_Engine.Text = "Start"
            Me.Button2_Engine.Show()

        'Services is not exist
        ElseIf controStatus = 0 Then
            Me.Label2_EngineSts.Text = "Not Exist"
            Me.Label2_EngineSts.ForeColor = Color.DarkGray
            Me.Button2_Engine.Text = "NA"
            Me.Button2_Engine.Enabled = False

        'Service is paused (it mean when user push ctrl+c on service console)
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Paused Then
            Me.Label2_EngineSts.Text = "Paused"
            Me.Label2_EngineSts.ForeColor = Color.Red
            Me.Button2_Engine.Text = "Start"
            Me.Button2_Engine.Show()

        'In other case, otherwise it would be unknow
        Else
            Me.Label2_EngineSts.Text = "Unkown"
            Me.Label2_EngineSts.ForeColor = Color.Red
            Me.Button2_Engine.Text = "Stop"
            Me.Button2_Engine.Show()
        End If
        '################################################################
        '     Expert status
        controStatus = MyServices(2).Status
        Me.Button3_Expert.Enabled = True
        'Services is running
        If controStatus = ServiceProcess.ServiceControllerStatus.Running Then
            Me.Label3_ExpertSts.Text = "Running"
            Me.Label3_ExpertSts.ForeColor = Color.Blue
            Me.Button3_Expert.Text = "Stop"
            Me.Button3_Expert.Show()

        'Services is Stopped
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Stopped Then
            Me.Label3_ExpertSts.Text = "Stopped"
            Me.Label3_ExpertSts.ForeColor = Color.Red
            Me.Button3_Expert.Text = "Start"
            Me.Button3_Expert.Show()

        'Services is not exist
        ElseIf controStatus = 0 Then
            Me.Label3_ExpertSts.Text = "Not Exist"
            Me.Label3_ExpertSts.ForeColor = Color.DarkGray
            Me.Button3_Expert.Text = "NA"
            Me.Button3_Expert.Enabled = False

        'Service is paused (it mean when user push ctrl+c on service console)
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Paused Then
            Me.Label3_ExpertSts.Text = "Paused"
            Me.Label3_ExpertSts.ForeColor = Color.Red
            Me.Button3_Expert.Text = "Start"
            Me.Button3_Expert.Show()

        'In other case, otherwise it would be unknow
        Else
            Me.Label3_ExpertSts.Text = "Unkown"
            Me.Label3_ExpertSts.ForeColor = Color.Red
            Me.Button3_Expert.Text = "Stop"
            Me.Button3_Expert.Show()
        End If


        '################################################################
        '      Rate status
        controStatus = MyServices(3).Status
        Me.Button4_Rate.Enabled = True
        'Services is running
        If controStatus = ServiceProcess.ServiceControllerStatus.Running Then
            Me.Label4_RateSts.Text = "Running"
            Me.Label4_RateSts.ForeColor = Color.Blue
            Me.Button4_Rate.Text = "Stop"
            Me.Button4_Rate.Show()

        'Services is Stopped
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Stopped Then
            Me.Label4_RateSts.Text = "Stopped"
            Me.Label4_RateSts.ForeColor = Color.Red
            Me.Button4_Rate.Text = "Start"
            Me.Button4_Rate.Show()

        'Services is not exist
        ElseIf controStatus = 0 Then
            Me.Label4_RateSts.Text = "Not Exist"
            Me.Label4_RateSts.ForeColor = Color.DarkGray
            Me.Button4_Rate.Text = "NA"
            Me.Button4_Rate.Enabled = False

        'Service is paused (it mean when user push ctrl+c on service console)
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Paused Then
            Me.Label4_RateSts.Text = "Paused"
            Me.Label4_RateSts.ForeColor = Color.Red
            Me.Button4_Rate.Text = "Start"
            Me.Button4_Rate.Show()

        'In other case, otherwise it would be unknow
        Else
            Me.Label4_RateSts.Text = "Unkown"
            Me.Label4_RateSts.ForeColor = Color.Red
            Me.Button4_Rate.Text = "Stop"
            Me.Button4_Rate.Show()
        End If

        '################################################################
        '      Simulation status
        controStatus = MyServices(4).Status
        Me.Button5_Simu.Enabled = True
        'Services is running
        If controStatus = ServiceProcess.ServiceControllerStatus.Running Then
            Me.Label5_SimuSts.Text = "Running"
            Me.Label5_SimuSts.ForeColor = Color.Blue
            Me.Button5_Simu.Text = "Stop"
            Me.Button5_Simu.Show()

        'Services is Stopped
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Stopped Then
            Me.Label5_SimuSts.Text = "Stopped"
            Me.Label5_SimuSts.ForeColor = Color.Red
            Me.Button5_Simu.Text = "Start"
            Me.Button5_Simu.Show()

        'Services is not exist
        ElseIf controStatus = 0 Then
            Me.Label5_SimuSts.Text = "Not Exist"
            Me.Label5_SimuSts.ForeColor = Color.DarkGray
            Me.Button5_Simu.Text = "NA"
            Me.Button5_Simu.Enabled = False

        'Service is paused (it mean when user push ctrl+c on service console)
        ElseIf controStatus = ServiceProcess.ServiceControllerStatus.Paused Then
            Me.Label5_SimuSts.Text = "Paused"
            Me.Label5_SimuSts.ForeColor = Color.Red
            Me.Button5_Simu.Text = "Start"
            Me.Button5_Simu.Show()

        'In other case, otherwise it would be unknow
        Else
            Me.Label5_SimuSts.Text = "Unkown"
            Me.Label5_SimuSts.ForeColor = Color.Red
            Me.Button5_Simu.Text = "Stop"
            Me.Button5_Simu.Show()
        End If

        ' Reads the label texts set above, so those strings are part of the logic. For example,
        ' Running, Running and Stopped for the first three services disables the project button,
        ' whatever the rate and simulation services show.
        If (Me.Label1_PreProcSts.Text = "Running" And Me.Label2_EngineSts.Text = "Running" And Me.Label3_ExpertSts.Text = "Running") Then
            Me.Button5_StartPrj.Enabled = True
        Else
            Me.Button5_StartPrj.Enabled = False
        End If

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Every call returns True after about three seconds, because the Try block holds no statements
    ''' and its Catch cannot run. StartType appears only in the failure message; each caller passes
    ''' "delayed-auto" and ignores the result.
    ''' </summary>
    Private Function SetServiceStartType(ByVal ServiceName As String, ByVal StartType As String) As Boolean
        Try
            ' sc.exe does not exist here and mono-service keeps no start type, so there is nothing
            ' to set: "sc config <name> start= <type>" has no counterpart.

        Catch ex As Exception
            MsgBox("Can NOT set start type of " & ServiceName & " " & StartType, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            Return False
        End Try
        ' A pause before RefreshForm reads service state again.
        System.Threading.Thread.Sleep(3000)
        Return True
    End Function

    ''' <summary>
    ''' The button caption chooses the action. "Start", shown for Stopped or Paused, calls
    ''' StartService; any other enabled caption, including "Stop" shown for pending states, calls
    ''' StopService. Afterwards the start-type call adds a three-second pause, and RefreshForm
    ''' redraws the form.
    ''' </summary>
    Private Sub Button1_PreProc_Click(sender As Object, e As EventArgs) Handles Button1_PreProc.Click

        Dim result As Boolean

        ' Case-insensitive under Option Compare Text, so "START" would also match.
        If Me.Button1_PreProc.Text = "Start" Then

            Me.Label6_Note.Text = "Preprocessing Service is starting ..."
            ' Repaints the note before StartService blocks for up to 30 seconds.
            Application.DoEvents()

            result = StartService(MyServices(0).Name)
            If result = True Then
                Me.Label6_Note.Text = "Preprocessing Service started"
            Else
                Me.Label6_Note.Text = "Preprocessing Service can NOT been started"
            End If
        Else
            Me.Label6_Note.Text = "Preprocessing Service is stopping ..."
            Application.DoEvents()
            result = StopService(MyServices(0).Name)
            If result = True Then
                Me.Label6_Note.Text = "Preprocessing Service stopped"
            Else
                Me.Label6_Note.Text = "Preprocessing Service can NOT been stopped"
            End If

        End If
        Me.SetServiceStartType(MyServices(0).Name, "delayed-auto")

        Me.RefreshForm()

    End Sub

    ''' <summary>
    ''' Same pattern as the preprocessing handler, applied to the engine service at index 1.
    ''' </summary>
    Private Sub Button2_Engine_Click(sender As Object, e As EventArgs) Handles Button2_Engine.Click

        Dim result As Boolean

        If Me.Button2_Engine.Text = "Start" Then

            Me.Label6_Note.Text = "Engine Service is starting ..."
            Application.DoEvents()
            result = StartService(MyServices(1).Name)
            If result = True Then
                Me.Label6_Note.Text = "Engine Service started"
            Else
                Me.Label6_Note.Text = "Engine Service can NOT been started"
            End If
        Else
            Me.Label6_Note.Text = "Engine Service is stopping ..."
            Application.DoEvents()
            result = StopService(MyServices(1).Name)
            If result = True Then
                Me.Label6_Note.Text = "Engine Service stopped"
            Else
                Me.Label6_Note.Text = "Engine Service can NOT been stopped"
            End If
        End If
        Me.SetServiceStartType(MyServices(1).Name, "delayed-auto")

        Me.RefreshForm()

    End Sub

    ''' <summary>
    ''' Same pattern, applied to the expert service at index 2.
    ''' </summary>
    Private Sub Button3_Expert_Click(sender As Object, e As EventArgs) Handles Button3_Expert.Click

        Dim result As Boolean

        If Me.Button3_Expert.Text = "Start" Then
            Me.Label6_Note.Text = "Expert Service is starting ..."
            Application.DoEvents()
            result = StartService(MyServices(2).Name)
            If result = True Then
                Me.Label6_Note.Text = "Expert Service started"
            Else
                Me.Label6_Note.Text = "Expert Service can NOT been started"
            End If
        Else
            Me.Label6_Note.Text = "Expert Service is stopping ..."
            Application.DoEvents()
            result = StopService(MyServices(2).Name)
            If result = True Then
                Me.Label6_Note.Text = "Expert Service stopped"
            Else
                Me.Label6_Note.Text = "Expert Service can NOT been stopped"
            End If
        End If
        Me.SetServiceStartType(MyServices(2).Name, "delayed-auto")

        Me.RefreshForm()

    End Sub

    ''' <summary>
    ''' Same pattern, applied to the rate service at index 3.
    ''' </summary>
    Private Sub Button4_Rate_Click(sender As Object, e As EventArgs) Handles Button4_Rate.Click

        Dim result As Boolean

        If Me.Button4_Rate.Text = "Start" Then

            Me.Label6_Note.Text = "Rate Service is starting ..."
            Application.DoEvents()
            result = StartService(MyServices(3).Name)
            If result = True Then
                Me.Label6_Note.Text = "Rate Service started"
            Else
                Me.Label6_Note.Text = "Rate Service can NOT been started"
            End If
        Else
            Me.Label6_Note.Text = "Rate Service is stopping ..."
            Application.DoEvents()
            result = StopService(MyServices(3).Name)
            If result = True Then
                Me.Label6_Note.Text = "Rate Service stopped"
            Else
                Me.Label6_Note.Text = "Rate Service can NOT been stopped"
            End If
        End If
        Me.SetServiceStartType(MyServices(3).Name, "delayed-auto")

        Me.RefreshForm()

    End Sub

    ''' <summary>
    ''' Same pattern, applied to the simulation service at index 4, which this handler alone can
    ''' start or stop; the all-service handlers skip it.
    ''' </summary>
    Private Sub Button5_Simu_Click(sender As Object, e As EventArgs) Handles Button5_Simu.Click

        Dim result As Boolean

        If Me.Button5_Simu.Text = "Start" Then

            Me.Label6_Note.Text = "Simulation Service is starting ..."
            Application.DoEvents()
            result = StartService(MyServices(4).Name)
            If result = True Then
                Me.Label6_Note.Text = "Simulation Service started"
            Else
                Me.Label6_Note.Text = "Simulation Service can NOT been started"
            End If
        Else
            Me.Label6_Note.Text = "Simulation Service is stopping ..."
            Application.DoEvents()
            result = StopService(MyServices(4).Name)
            If result = True Then
                Me.Label6_Note.Text = "Simulation Service stopped"
            Else
                Me.Label6_Note.Text = "Simulation Service can NOT been stopped"
            End If
        End If
        Me.SetServiceStartType(MyServices(4).Name, "delayed-auto")

        Me.RefreshForm()

    End Sub

    ''' <summary>
    ''' Restarts services 0 to 3 in index order. Each Running or Paused service is stopped first;
    ''' then each one that reads Stopped is started, with a fixed sleep after each request in place
    ''' of status polling. With all four services running, that is 4 × 5 + 4 × 6 = 44 seconds of
    ''' sleep, plus the final three-second start-type pause.
    ''' </summary>
    Private Sub Button2_StartAll_Click(sender As Object, e As EventArgs) Handles Button2_StartAll.Click

        ' Upper bound NumMyService - 2 = 3 gives four controllers, for indices 0 to 3.
        Dim tmpServices(NumMyService - 2) As ServiceController

        Try
            Me.RefreshForm()

            Me.Label6_Note.Text = MyServices(0).Name & " is starting ..."
            Application.DoEvents()

            For i As Integer = 0 To NumMyService - 2
                tmpServices(i) = New ServiceController(MyServices(i).Name)
                ' A service that does not exist has Status 0, so it is neither stopped here nor
                ' started below.
                If (MyServices(i).Status = ServiceProcess.ServiceControllerStatus.Paused Or MyServices(i).Status = ServiceProcess.ServiceControllerStatus.Running) Then
                    tmpServices(i).Stop()
                    System.Threading.Thread.Sleep(5000)
                End If
            Next

            ' A service still not Stopped at this refresh, such as one in StopPending, fails the
            ' check below and is not started.
            Me.RefreshForm()

            For i As Integer = 0 To NumMyService - 2
                Me.Label6_Note.Text = MyServices(i).Name & " is starting ..."
                Application.DoEvents()
                If MyServices(i).Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    tmpServices(i).Start()
                    System.Threading.Thread.Sleep(6000)
                End If

                ' Refreshes after each service so the labels, and the project button's enabled
                ' state, follow progress while the loop runs.
                Me.RefreshForm()
            Next


            Me.Label6_Note.Text = "Starting all services process completed."
            SetServiceStartType(MyServices(0).Name, "delayed-auto")


        Catch ex As Exception
            Me.Label6_Note.Text = "Starting all services process failed."
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Stops services 0 to 3 in index order, leaving the simulation service alone. Only services
    ''' reading Running are stopped; Paused ones are left as they are. Each stop is followed by a
    ''' fixed five-second sleep and a refresh.
    ''' </summary>
    Private Sub Button2_StopAll_Click(sender As Object, e As EventArgs) Handles Button2_StopAll.Click

        Dim tmpServices(NumMyService - 2) As ServiceController

        Try

            Me.RefreshForm()


            For i As Integer = 0 To NumMyService - 2
                Me.Label6_Note.Text = MyServices(i).Name & " is stopping ..."
                Application.DoEvents()
                tmpServices(i) = New ServiceController(MyServices(i).Name)
                If (MyServices(i).Status = ServiceProcess.ServiceControllerStatus.Running) Then
                    tmpServices(i).Stop()
                    System.Threading.Thread.Sleep(5000)
                    ' Refreshes only after an actual stop, so the status checked for later indices
                    ' comes from the latest refresh.
                    Me.RefreshForm()
                End If
            Next

            Me.Label6_Note.Text = "Stopping all services process completed."
            SetServiceStartType(MyServices(0).Name, "delayed-auto")

        Catch ex As Exception
            Me.Label6_Note.Text = "Stopping all services process failed."
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
