' Runs a small Windows Forms panel that watches and controls five Windows services. On load it
' builds two config file paths from the startup folder, puts a project name from one file into the
' "Turn ON" caption, and fills in the five service names. RefreshForm takes a fresh snapshot of
' installed services and records each service's status, then SetLableFeature paints labels and
' buttons from those records. Each service button starts or stops its service according to its
' caption, sets the service to delayed-auto start and refreshes. The "Turn ON" button rewrites
' UPDATE=F to UPDATE=T in the other config file, and Option Compare Text makes every string "="
' here case-insensitive.
Option Compare Text

Public Class Form1
    ''' <summary>
    ''' One record per service; index 0 to 4 pairs with Button1..Button5 and Label1..Label5 in
    ''' SetLableFeature and the click handlers.
    ''' </summary>
    Public MyServices() As PMService
    ''' <summary>
    ''' Snapshot of all installed services, replaced on each RefreshForm; ServiceIsExisted searches
    ''' it, so it must be filled before that is called.
    ''' </summary>
    Public SystemServices() As System.ServiceProcess.ServiceController

    ''' <summary>
    ''' Status holds 0 when the service is not installed, which cannot clash with a real status
    ''' because ServiceControllerStatus starts at Stopped = 1.
    ''' </summary>
    Public Structure PMService
        Dim Name As String
        Dim bIsExisted As Boolean
        Dim Status As ServiceProcess.ServiceControllerStatus
    End Structure


    ''' <summary>
    ''' Loops run from 0 to NumMyService - 1, i.e. indexes 0 through 4.
    ''' </summary>
    Public Const NumMyService As Integer = 5
    ''' <summary>
    ''' Ends in a backslash so bare file names can be appended directly.
    ''' </summary>
    Public RootPath As String

    ''' <summary>
    ''' The file the "Turn ON" button edits.
    ''' </summary>
    Public Const PreprocessingCfgFileName As String = "PMDataCollect.cfg"
    Public FullPreprocessingCfgFileName As String
 
    ''' <summary>
    ''' Read once at load, only to build the "Turn ON" button caption.
    ''' </summary>
    Public Const PMPtnEngineCfgFileName As String = "PMPtnEngine.cfg"
    Public FullPMPtnEngineCfgFileName As String

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    Private Sub Button5_StartPrj_Click(sender As System.Object, e As System.EventArgs) Handles Button5_StartPrj.Click
        ' DoEvents lets the label repaint before the file work blocks the UI thread.
        Label6_Note.Text = "The project is turning ON ..."
        Application.DoEvents()
        Try
            Dim fileReader As String
            fileReader = My.Computer.FileSystem.ReadAllText(FullPreprocessingCfgFileName)

            ' Start 1 keeps the whole text, and the omitted count means every match is replaced;
            ' with text comparison "update=f" also becomes "UPDATE=T". If nothing matches, the
            ' file is rewritten unchanged and "turned ON" is still shown.
            fileReader = Replace(fileReader, "UPDATE=F", "UPDATE=T", 1, , CompareMethod.Text)
            ' False overwrites the file rather than appending.
            My.Computer.FileSystem.WriteAllText(FullPreprocessingCfgFileName, fileReader, False)

        Catch ex As Exception
            ' Any read or write failure lands here and skips the success message.
            Label6_Note.Text = "The project can NOT be turned ON. Pls try again"
            Exit Sub
        End Try

        Label6_Note.Text = "The project is turned ON"
    End Sub

    ''' <summary>
    ''' Returns True once the service reports Stopped within 30 one-second polls, and False if Stop
    ''' throws or the 30th poll (ic = 29) still sees another status. That gives a worst case of
    ''' about 30 seconds on the UI thread, and Using disposes the controller on every return path.
    ''' </summary>
    Private Function StopService(ByVal serviceName As String) As Boolean
        Dim ic As Integer = 0

        Using sc As New ServiceProcess.ServiceController(serviceName)

            Try
                ' Any exception from Stop is shown with its own message.
                sc.Stop()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
                Return False
            End Try
            Do While ic < 30
                ' Refresh drops the cached status so the next Status read queries the service
                ' again.
                sc.Refresh()
                Threading.Thread.Sleep(1000)

                If sc.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    Exit Do
                Else
                    If ic = 29 Then
                        Return False
                    End If
                End If
                ic = ic + 1

            Loop
        End Using

        Return True

    End Function

    ''' <summary>
    ''' Same polling scheme as StopService, waiting for Running instead of Stopped.
    ''' </summary>
    Private Function StartService(ByVal serviceName As String) As Boolean
        Dim ic As Integer = 0

        Using sc As New ServiceProcess.ServiceController(serviceName)
            Try
                sc.Start()
            Catch ex As Exception
                ' Every Start exception, whatever its cause, gets this same administrator prompt.
                MsgBox("Please run as administrator!", MsgBoxStyle.Information)
                Return False
            End Try

            Do While ic < 30
                sc.Refresh()
                Threading.Thread.Sleep(1000)

                If sc.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Exit Do
                Else
                    If ic = 29 Then
                        Return False
                    End If
                End If
                ic = ic + 1

            Loop
        End Using

        Return True

    End Function


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Upper bound NumMyService gives indexes 0 through 5; the names and loops use 0 through 4.
        ' It must run before the names are assigned below.
        ReDim MyServices(NumMyService)
        RootPath = Application.StartupPath & "\"
        FullPreprocessingCfgFileName = RootPath & PreprocessingCfgFileName
        FullPMPtnEngineCfgFileName = RootPath & PMPtnEngineCfgFileName
        Dim fileReader As String
        ' Load has no Try, so a missing or unreadable file throws out of the form's Load handler.
        fileReader = My.Computer.FileSystem.ReadAllText(FullPMPtnEngineCfgFileName)
        ' Temp(1) is the text between the first and second "=". For example, "NAME=Demo" gives
        ' "Demo", but "A=x" + newline + "B=y" gives "x", the newline and "B". A file with no "="
        ' has only Temp(0), and Temp(1) throws.
        Dim Temp() As String = Split(fileReader, "=")
        Button5_StartPrj.Text = "Turn ON Deployed Project " & Temp(1)

        MyServices(0).Name = "PMPtnData"
        MyServices(1).Name = "PMPtnEngine"
        MyServices(2).Name = "PMPtnExpert"
        MyServices(3).Name = "PMPtnRate"
        MyServices(4).Name = "PMPtnSimu"


        ' Runs last because it needs the names above.
        RefreshForm()

    End Sub

    ''' <summary>
    ''' Linear scan of the SystemServices snapshot, matching ServiceName (not display name) without
    ''' regard to case.
    ''' </summary>
    Private Function ServiceIsExisted(ByVal serviceName As String) As Boolean

        Dim oService As ServiceProcess.ServiceController

        For Each oService In SystemServices
            If oService.ServiceName = serviceName Then Return True

        Next

        Return False

    End Function
    ''' <summary>
    ''' The existence check comes first because reading Status on a controller for a service that is
    ''' not installed throws InvalidOperationException. Each installed service gets its own
    ''' short-lived controller for a current status.
    ''' </summary>
    Public Sub RefreshForm()
        SystemServices = Nothing
        SystemServices = ServiceProcess.ServiceController.GetServices


        For i As Integer = 0 To NumMyService - 1
            If ServiceIsExisted(MyServices(i).Name) Then
                MyServices(i).bIsExisted = True
                Using sc As New ServiceProcess.ServiceController(MyServices(i).Name)
                    MyServices(i).Status = sc.Status
                End Using
            Else
                MyServices(i).bIsExisted = False
                ' 0 is the marker SetLableFeature shows as "Not Exist".
                MyServices(i).Status = 0
            End If
        Next

        ' Repaints from the records just updated, so it must follow the loop.
        SetLableFeature()

    End Sub


    ''' <summary>
    ''' Five identical blocks, one per record index. Each button is re-enabled first so a service
    ''' that was missing earlier but now exists gets a usable button again. Case Else covers pending
    ''' and paused states; it labels them "Unkown" with a "Stop" caption, so a click calls
    ''' StopService.
    ''' </summary>
    Private Sub SetLableFeature()

        Button1_PreProc.Enabled = True
        Select Case MyServices(0).Status

            Case ServiceProcess.ServiceControllerStatus.Running
                Label1_PreProcSts.Text = "Running"
                Label1_PreProcSts.ForeColor = System.Drawing.Color.Blue
                Button1_PreProc.Text = "Stop"
                Button1_PreProc.Show()
            Case ServiceProcess.ServiceControllerStatus.Stopped
                Label1_PreProcSts.Text = "Stopped"
                Label1_PreProcSts.ForeColor = System.Drawing.Color.Red
                Button1_PreProc.Text = "Start"
                Button1_PreProc.Show()
            ' Only services RefreshForm found missing reach this case; the button is disabled, so
            ' the "NA" caption never reaches a click handler.
            Case 0
                Label1_PreProcSts.Text = "Not Exist"
                Label1_PreProcSts.ForeColor = System.Drawing.Color.DarkGray
                Button1_PreProc.Text = "NA"
                Button1_PreProc.Enabled = False
            Case Else
                Label1_PreProcSts.Text = "Unkown"
                Label1_PreProcSts.ForeColor = System.Drawing.Color.Red
                Button1_PreProc.Text = "Stop"
                Button1_PreProc.Show()
        End Select

        Button2_Engine.Enabled = True
        Select Case MyServices(1).Status

            Case ServiceProcess.ServiceControllerStatus.Running
                Label2_EngineSts.Text = "Running"
                Label2_EngineSts.ForeColor = System.Drawing.Color.Blue
                Button2_Engine.Text = "Stop"
                Button2_Engine.Show()
            Case ServiceProcess.ServiceControllerStatus.Stopped
                Label2_EngineSts.Text = "Stopped"
                Label2_EngineSts.ForeColor = System.Drawing.Color.Red
                Button2_Engine.Text = "Start"
                Button2_Engine.Show()
            Case 0
                Label2_EngineSts.Text = "Not Exist"
                Label2_EngineSts.ForeColor = System.Drawing.Color.DarkGray
                Button2_Engine.Text = "NA"
                Button2_Engine.Enabled = False
            Case Else
                Label2_EngineSts.Text = "Unkown"
                Label2_EngineSts.ForeColor = System.Drawing.Color.Red
                Button2_Engine.Text = "Stop"
                Button2_Engine.Show()
        End Select

        Button3_Expert.Enabled = True
        Select Case MyServices(2).Status

            Case ServiceProcess.ServiceControllerStatus.Running
                Label3_ExpertSts.Text = "Running"
                Label3_ExpertSts.ForeColor = System.Drawing.Color.Blue
                Button3_Expert.Text = "Stop"
                Button3_Expert.Show()
            Case ServiceProcess.ServiceControllerStatus.Stopped
                Label3_ExpertSts.Text = "Stopped"
                Label3_ExpertSts.ForeColor = System.Drawing.Color.Red
                Button3_Expert.Text = "Start"
                Button3_Expert.Show()
            Case 0
                Label3_ExpertSts.Text = "Not Exist"
                Label3_ExpertSts.ForeColor = System.Drawing.Color.DarkGray
                Button3_Expert.Text = "NA"
                Button3_Expert.Enabled = False
            Case Else
                Label3_ExpertSts.Text = "Unkown"
                Label3_ExpertSts.ForeColor = System.Drawing.Color.Red
                Button3_Expert.Text = "Stop"
                Button3_Expert.Show()
        End Select

        Button4_Rate.Enabled = True
        Select Case MyServices(3).Status

            Case ServiceProcess.ServiceControllerStatus.Running
                Label4_RateSts.Text = "Running"
                Label4_RateSts.ForeColor = System.Drawing.Color.Blue
                Button4_Rate.Text = "Stop"
                Button4_Rate.Show()
            Case ServiceProcess.ServiceControllerStatus.Stopped
                Label4_RateSts.Text = "Stopped"
                Label4_RateSts.ForeColor = System.Drawing.Color.Red
                Button4_Rate.Text = "Start"
                Button4_Rate.Show()
            Case 0
                Label4_RateSts.Text = "Not Exist"
                Label4_RateSts.ForeColor = System.Drawing.Color.DarkGray
                Button4_Rate.Text = "NA"
                Button4_Rate.Enabled = False
            Case Else
                Label4_RateSts.Text = "Unkown"
                Label4_RateSts.ForeColor = System.Drawing.Color.Red
                Button4_Rate.Text = "Stop"
                Button4_Rate.Show()
        End Select

        Button5_Simu.Enabled = True
        Select Case MyServices(4).Status

            Case ServiceProcess.ServiceControllerStatus.Running
                Label5_SimuSts.Text = "Running"
                Label5_SimuSts.ForeColor = System.Drawing.Color.Blue
                Button5_Simu.Text = "Stop"
                Button5_Simu.Show()
            Case ServiceProcess.ServiceControllerStatus.Stopped
                Label5_SimuSts.Text = "Stopped"
                Label5_SimuSts.ForeColor = System.Drawing.Color.Red
                Button5_Simu.Text = "Start"
                Button5_Simu.Show()
            Case 0
                Label5_SimuSts.Text = "Not Exist"
                Label5_SimuSts.ForeColor = System.Drawing.Color.DarkGray
                Button5_Simu.Text = "NA"
                Button5_Simu.Enabled = False
            Case Else
                Label5_SimuSts.Text = "Unkown"
                Label5_SimuSts.ForeColor = System.Drawing.Color.Red
                Button5_Simu.Text = "Stop"
                Button5_Simu.Show()
        End Select

        ' Compares the label texts just set, so only services 0 to 2 gate the "Turn ON" button;
        ' the Rate and Simu states do not matter.
        If Label1_PreProcSts.Text = "Running" And Label2_EngineSts.Text = "Running" And Label3_ExpertSts.Text = "Running" Then
            Button5_StartPrj.Enabled = True
        Else
            Button5_StartPrj.Enabled = False
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Shell launches sc.exe and returns without waiting, so the Catch covers only a failed launch,
    ''' not sc's own result. True means the command was started, and the fixed 3-second sleep gives
    ''' sc time to finish before the caller refreshes.
    ''' </summary>
    Private Function SetServiceStartType(ByVal ServiceName As String, ByVal StartType As String) As Boolean
        Try
            ' sc needs the space after "start=", e.g. "sc config PMPtnEngine start= delayed-auto".
            Shell("sc config " & ServiceName & " start= " & StartType, AppWinStyle.MinimizedFocus)

        Catch ex As Exception
            MsgBox("Can NOT set start type of " & ServiceName & " " & StartType, MsgBoxStyle.Critical)
            Return False
        End Try

        Threading.Thread.Sleep(3000)
        Return True

    End Function
    ''' <summary>
    ''' Any caption other than "Start" means stop, which covers both "Stop" cases; afterwards the
    ''' start type is set to delayed-auto whether or not the start or stop worked. RefreshForm then
    ''' rereads every status, so captions come from the service state rather than from this click.
    ''' </summary>
    Private Sub Button1_PreProc_Click(sender As System.Object, e As System.EventArgs) Handles Button1_PreProc.Click
        If Button1_PreProc.Text = "Start" Then
            Label6_Note.Text = "Preprocessing Service is starting ..."
            Application.DoEvents()
            If StartService(MyServices(0).Name) = True Then
                Label6_Note.Text = "Preprocessing Service started"
            Else
                Label6_Note.Text = "Preprocessing Service can NOT been started"
            End If
        Else
            Label6_Note.Text = "Preprocessing Service is stopping ..."
            Application.DoEvents()
            If StopService(MyServices(0).Name) = True Then
                Label6_Note.Text = "Preprocessing Service stopped"
            Else
                Label6_Note.Text = "Preprocessing Service can NOT been stopped"
            End If
        End If
        SetServiceStartType(MyServices(0).Name, "delayed-auto")

        RefreshForm()

    End Sub

    ''' <summary>
    ''' Same flow as Button1_PreProc_Click, for record 1.
    ''' </summary>
    Private Sub Button2_Engine_Click(sender As System.Object, e As System.EventArgs) Handles Button2_Engine.Click
        If Button2_Engine.Text = "Start" Then
            Label6_Note.Text = "Engine Service is starting ..."
            Application.DoEvents()
            If StartService(MyServices(1).Name) = True Then
                Label6_Note.Text = "Engine Service started"
            Else
                Label6_Note.Text = "Engine Service can NOT been started"
            End If
        Else
            Label6_Note.Text = "Engine Service is stopping ..."
            Application.DoEvents()
            If StopService(MyServices(1).Name) = True Then
                Label6_Note.Text = "Engine Service stopped"
            Else
                Label6_Note.Text = "Engine Service can NOT been stopped"
            End If
        End If
        ' Runs after both branches, so the start type changes even when starting or stopping
        ' failed.
        SetServiceStartType(MyServices(1).Name, "delayed-auto")

        RefreshForm()
    End Sub

    ''' <summary>
    ''' Same flow as Button1_PreProc_Click, for record 2, which is one of the three services that
    ''' gate "Turn ON".
    ''' </summary>
    Private Sub Button3_Expert_Click(sender As System.Object, e As System.EventArgs) Handles Button3_Expert.Click
        If Button3_Expert.Text = "Start" Then
            Label6_Note.Text = "Expert Service is starting ..."
            Application.DoEvents()
            If StartService(MyServices(2).Name) = True Then
                Label6_Note.Text = "Expert Service started"
            Else
                Label6_Note.Text = "Expert Service can NOT been started"
            End If
        Else
            Label6_Note.Text = "Expert Service is stopping ..."
            Application.DoEvents()
            If StopService(MyServices(2).Name) = True Then
                Label6_Note.Text = "Expert Service stopped"
            Else
                Label6_Note.Text = "Expert Service can NOT been stopped"
            End If
        End If
        SetServiceStartType(MyServices(2).Name, "delayed-auto")

        RefreshForm()
    End Sub

    ''' <summary>
    ''' Same flow as Button1_PreProc_Click, for record 3; its state does not affect the "Turn ON"
    ''' button.
    ''' </summary>
    Private Sub Button4_Rate_Click(sender As System.Object, e As System.EventArgs) Handles Button4_Rate.Click
        If Button4_Rate.Text = "Start" Then
            Label6_Note.Text = "Rate Service is starting ..."
            Application.DoEvents()
            If StartService(MyServices(3).Name) = True Then
                Label6_Note.Text = "Rate Service started"
            Else
                Label6_Note.Text = "Rate Service can NOT been started"
            End If
        Else
            Label6_Note.Text = "Rate Service is stopping ..."
            Application.DoEvents()
            If StopService(MyServices(3).Name) = True Then
                Label6_Note.Text = "Rate Service stopped"
            Else
                Label6_Note.Text = "Rate Service can NOT been stopped"
            End If
        End If
        SetServiceStartType(MyServices(3).Name, "delayed-auto")

        RefreshForm()
    End Sub

    ''' <summary>
    ''' Same flow as Button1_PreProc_Click, for record 4; its state does not affect the "Turn ON"
    ''' button.
    ''' </summary>
    Private Sub Button5_Simu_Click(sender As System.Object, e As System.EventArgs) Handles Button5_Simu.Click
        If Button5_Simu.Text = "Start" Then
            Label6_Note.Text = "Simulation Service is starting ..."
            Application.DoEvents()
            If StartService(MyServices(4).Name) = True Then
                Label6_Note.Text = "Simulation Service started"
            Else
                Label6_Note.Text = "Simulation Service can NOT been started"
            End If
        Else
            Label6_Note.Text = "Simulation Service is stopping ..."
            Application.DoEvents()
            If StopService(MyServices(4).Name) = True Then
                Label6_Note.Text = "Simulation Service stopped"
            Else
                Label6_Note.Text = "Simulation Service can NOT been stopped"
            End If
        End If
        SetServiceStartType(MyServices(4).Name, "delayed-auto")

        ' The refresh also re-checks whether "Turn ON" should be enabled.
        RefreshForm()
    End Sub

End Class
