Option Compare Text
Imports System
Imports System.Object
Imports System.IO
Imports System.Net.Mail
Imports System.ServiceProcess
Imports Microsoft.VisualBasic.FileIO

Public Class Form1
    ''' <summary>
    ''' One application of a unit. ReadPtnEngineCfg fills the name, the four paths and NumInput.
    ''' ReadDataCollectCfg sets Scan later, so Scan stays 0 for a model with no matching
    ''' NAME=/SCAN_RATE= pair.
    ''' </summary>
    Structure Mdl_Strct
        Public Name As String
        Public NumInput As Integer
        Public SourceMdlFile As String          'Source model file name
        Public DestMdlFile As String          'Destination model file name
        Public SourceExptFile As String          'Source Expert file name
        Public DestExptFile As String          'Destination Expert file name
        Public Scan As Integer
    End Structure
    ''' <summary>
    ''' One unit, in the order its UNITNAME= line appears in PMPtnEngine.cfg. NumMdl is held as text
    ''' and converted implicitly wherever it is used as a count or an array bound. The contact,
    ''' group and shift fields come from PMPtnRate.cfg.
    ''' </summary>
    Structure Unit_Strct
        Public Name As String
        Public NumMdl As String
        Public Mdl() As Mdl_Strct
        Public ContactEmail As String
        Public GrpName As String
        Public NumShiftPerDay As Integer
    End Structure
    ''' <summary>
    ''' Snapshot of one service, refreshed by CheckServiceStatus. When the service is absent, Status
    ''' holds 0, which is none of the ServiceControllerStatus members.
    ''' </summary>
    Structure PMService
        Public Name As String
        Public bIsExisted As Boolean
        Public Status As System.ServiceProcess.ServiceControllerStatus
    End Structure

    ''' <summary>
    ''' Indices 0 to 4 match NumMyService = 5. Button1_Start_Click relies on the engine service
    ''' being at index 1 and the expert service at index 2.
    ''' </summary>
    Public MyServices(4) As PMService
    ''' <summary>
    ''' Replaced on each CheckServiceStatus call, and the previous controllers are disposed first.
    ''' ServiceIsExisted searches it, so it has to be filled before that search runs.
    ''' </summary>
    Public SystemServices() As ServiceController
    Public Const NumMyService As Integer = 5
    Public RootPath As String
    Public FullPrjFileName As String = ""
    Public PrjFilePath As String = ""

    ' The deploy root: setting DestRootPath in PMMngrDeploy.exe.config, relative to this program's folder.
    Public Shared DestRootPath As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(System.Configuration.ConfigurationManager.AppSettings("DestRootPath"), "C:\Program Files (x86)\SYTEVEL\WormBox\")))
    ''' <summary>
    ''' Set only from REMOTESERVERIP, REMOTESERVERPORT and DEBUG= in PMDataCollect.cfg, and used
    ''' only in the summary that ReadPMprj shows.
    ''' </summary>
    Public SvrIP As String
    Public SvrPort As Integer
    Public SimuEnable As Boolean

    ''' <summary>
    ''' Reset to 0 at the start of ReadPtnEngineCfg and increased by each NUMAPPLICATIONS= value.
    ''' </summary>
    Public NumApps As Integer   ' Total number of Models/Apps
    ''' <summary>
    ''' Set from NUMUNITS=, and it gives the size of Units. Every loop over units uses it as its
    ''' bound.
    ''' </summary>
    Public NumUnits As Integer      ' Total number of Models/Apps
    Public ProjectName As String    ' Project Name
    ''' <summary>
    ''' Used three ways: as the 10-character length of the "SCAN_RATE=" prefix, as the factor that
    ''' turns SCAN_RATE into Scan, and as the margin in ShowMsg before the message box is cleared.
    ''' </summary>
    Public Const Interval As Integer = 10

    ''' <summary>
    ''' The source copies are these names inside the project folder. ReadPMprj writes the same names
    ''' literally for the copies under DestRootPath\Bin.
    ''' </summary>
    Public Const DataCollectCfgFileName As String = "PMDataCollect.cfg"    ' DataCollection Cfg file name
    Public Const PtnEngineCfgFileName As String = "PMPtnEngine.cfg"             ' PtnEngine Cfg file name
    Public Const PtnExpertCfgFileName As String = "PMPtnExpert.cfg"     ' PtnEngine Cfg file name
    Public Const PtnRateCfgFileName As String = "PMPtnRate.cfg"          ' PtnEngine Cfg file name
    Public Const PtnSimuCfgFileName As String = "PMPtnSimu.cfg"          ' PtnEngine Cfg file name

    Public SourceDataCollectCfgFile As String    ' Source DataCollection Cfg file name
    Public DestDataCollectCfgFile As String    ' Dest DataCollection Cfg file name
    Public SourceEngineCfgFile As String             ' Source PtnEngine Cfg file name
    Public DestEngineCfgFile As String             ' Dest PtnEngine Cfg file name
    Public SourceExpertCfgFile As String     ' Source PtnEngine Cfg file name
    Public DestExpertCfgFile As String     ' Dest PtnEngine Cfg file name
    Public SourceRateCfgFile As String          ' Source PtnEngine Cfg file name
    Public DestRateCfgFile As String          ' Dest PtnEngine Cfg file name
    Public SourceSimuCfgFile As String          ' Source PtnEngine Cfg file name
    Public DestSimuCfgFile As String          ' Dest PtnEngine Cfg file name

    ''' <summary>
    ''' Rebuilt without Preserve on each NUMUNITS= line, so reading another project drops the
    ''' previous units.
    ''' </summary>
    Public Units() As Unit_Strct
    ''' <summary>
    ''' Needed because ShowMsg and the copy loops call Application.DoEvents, which can deliver
    ''' another Start click while a deployment is still running.
    ''' </summary>
    Private Deploying As Boolean

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub

    ''' <summary>
    ''' Adds group, shift and contact data to units that already exist. Lines are matched by prefix,
    ''' and each value goes to the unit named by the most recent UNITNAME line. Index_UnitName holds
    ''' a 1-based index, so the stores subtract 1.
    ''' </summary>
    Private Function ReadPtnRateCfg(fileName As String) As Boolean
        Dim Buf As String = ""
        Dim AllLine() As String
        Dim SubLine() As String
        Dim SubSubLine() As String
        Dim i, j, k As Integer
        Dim CurrentUnit As String = ""
        Dim Index_UnitName As Integer = 0

        Try
            Buf = My.Computer.FileSystem.ReadAllText(fileName)
            AllLine = Split(Buf, vbCrLf)        ' Split into lines
            For i = 0 To UBound(AllLine)
                If Microsoft.VisualBasic.Left(AllLine(i), 8) = "UNITNAME" Then
                    SubLine = Split(AllLine(i), "=")
                    ' Only the text before the first comma is the unit name. For example,
                    ' "UNITNAME=U1,x" looks up "U1".
                    SubSubLine = Split(SubLine(1), ",")
                    ' If the unit name is not found, Index_UnitName is -1 and the unit's lines
                    ' are skipped. Lines before any UNITNAME throw.
                    Index_UnitName = -1
                    For j = 0 To NumUnits - 1
                        If Units(j).Name = SubSubLine(0) Then
                            Index_UnitName = j + 1
                            Exit For
                        End If
                    Next
                ElseIf Microsoft.VisualBasic.Left(AllLine(i), 9) = "NUMGROUPS" AndAlso Index_UnitName <> -1 Then
                    SubLine = Split(AllLine(i), "=")
                    ' The group names are the text after the second "=". For example,
                    ' "NUMGROUPS=3=GrpA" gives "GrpA"; "NUMGROUPS=0" gives no name.
                    Units(Index_UnitName - 1).GrpName = If(UBound(SubLine) > 1, SubLine(2), "")
                ElseIf Microsoft.VisualBasic.Left(AllLine(i), 15) = "NUMSHIFTSPERDAY" AndAlso Index_UnitName <> -1 Then
                    SubLine = Split(AllLine(i), "=")
                    ' A value that is not a number makes CInt throw. The catch below then reports
                    ' the error, and the whole read fails.
                    Units(Index_UnitName - 1).NumShiftPerDay = CInt(SubLine(1))
                ElseIf Microsoft.VisualBasic.Left(AllLine(i), 18) = "MailToReceiverList" AndAlso Index_UnitName <> -1 Then
                    SubLine = Split(AllLine(i), "=")
                    ' Only the first recipient, the part before the first semicolon, is kept as
                    ' the contact.
                    SubSubLine = Split(SubLine(1), ";")
                    Units(Index_UnitName - 1).ContactEmail = SubSubLine(0)
                End If
            Next
            Return True
        Catch ex As Exception
            ' A False result makes ReadPMprj stop and leave Start disabled.
            ShowMsg(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the project name, the units and their applications from PMPtnEngine.cfg, as PMMnge
    ''' writes it. Each application's model and expert files come from the project folder and go to
    ''' APP\name\MDL under the deploy root; its inputs are the tags on the model file's first line.
    ''' </summary>
    Private Function ReadPtnEngineCfg(fileName As String) As Boolean
        Dim Buf As String = ""
        Dim AllLine() As String
        Dim SubLine() As String
        Dim i As Integer
        Dim U As Integer = 0
        Dim M As Integer = 0

        Try
            Buf = My.Computer.FileSystem.ReadAllText(fileName)
            AllLine = Split(Buf, vbCrLf)        ' Split into lines
            ' NumUnits is not reset here. It changes only when a NUMUNITS= line is read.
            NumApps = 0
            For i = 0 To UBound(AllLine)
                ' Every line is split, but only the prefixes below are used. The value is always
                ' the text between the first and second "=".
                SubLine = Split(AllLine(i), "=")
                If Microsoft.VisualBasic.Left(AllLine(i), 8) = "PRJNAME=" Then
                    ProjectName = SubLine(1)
                ElseIf Microsoft.VisualBasic.Left(AllLine(i), 9) = "NUMUNITS=" Then
                    NumUnits = CInt(SubLine(1))
                    ' NUMUNITS=0 gives an empty array, so the unit loops elsewhere do nothing.
                    ReDim Units(NumUnits - 1)
                ElseIf Microsoft.VisualBasic.Left(AllLine(i), 9) = "UNITNAME=" Then
                    ' Units are filled in file order. A UNITNAME line beyond NUMUNITS, or a
                    ' NUMAPPLICATIONS/MDLNAME line before any UNITNAME, indexes outside the array
                    ' and fails the read.
                    U = U + 1
                    Units(U - 1).Name = SubLine(1)
                ElseIf Microsoft.VisualBasic.Left(AllLine(i), 16) = "NUMAPPLICATIONS=" Then
                    Units(U - 1).NumMdl = SubLine(1)
                    ReDim Units(U - 1).Mdl(Units(U - 1).NumMdl - 1)
                    NumApps = NumApps + Units(U - 1).NumMdl
                    ' M restarts so that each unit's MDLNAME lines fill its own Mdl array from
                    ' index 0.
                    M = 0
                ElseIf Microsoft.VisualBasic.Left(AllLine(i), 7) = "MDLNAME" Then
                    M = M + 1
                    With Units(U - 1).Mdl(M - 1)
                        .Name = SubLine(1)
                        ' PrjFilePath already ends with a separator. DestRootPath is joined by
                        ' plain concatenation, so it must end with one too for these paths to fall
                        ' inside the deploy root.
                        .SourceMdlFile = PrjFilePath & .Name & ".mdl"
                        .DestMdlFile = DestRootPath & "APP\" & .Name & "\MDL\" & .Name & ".mdl"
                        .SourceExptFile = PrjFilePath & .Name & ".expt"
                        .DestExptFile = DestRootPath & "APP\" & .Name & "\MDL\" & .Name & ".expt"
                        ' The model file is read now, so a missing .mdl fails the whole project
                        ' read. NumInput is the number of commas on the first line. For example,
                        ' "Time,T1,T2,T3" gives UBound 3.
                        .NumInput = UBound(Split(Split(My.Computer.FileSystem.ReadAllText(.SourceMdlFile), vbCrLf)(0), ","))
                    End With
                End If
            Next
            Return True
        Catch ex As Exception
            ShowMsg(ex.Message)
            Return False
        End Try
    End Function

    Private Function ReadDataCollectCfg(fileName As String) As Boolean
        Dim Buf As String = ""
        Dim AllLine() As String
        Dim SubLine() As String
        Dim SubSubLine() As String
        Dim U As Integer = 0
        Dim M As Integer
        Dim CurrentUnit As String = ""
        Dim CurrentMdl As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ipLine As String
        Dim portLine As String
        Dim debugLine As String
        Dim modelLine As String

        M = 0
        Try
            'read all text from fileName
            Buf = My.Computer.FileSystem.ReadAllText(fileName)
            AllLine = Split(Buf, vbCrLf)        ' Split into lines
            SvrIP = ""
            SvrPort = 0
            SimuEnable = False

            ' Find the server IP address
            For Each ipLine In AllLine
                If Microsoft.VisualBasic.Left(ipLine, 14) = "REMOTESERVERIP" Then
                    SubLine = Split(ipLine, "=")
                    SvrIP = SubLine(1)
                    Exit For
                End If
            Next
            ' Find the server Port
            For Each portLine In AllLine
                If Microsoft.VisualBasic.Left(portLine, 16) = "REMOTESERVERPORT" Then
                    SubLine = Split(portLine, "=")
                    ' CLng is assigned to an Integer field, so a port beyond the Integer range
                    ' throws, and the read returns False.
                    SvrPort = CLng(SubLine(1))
                    Exit For
                End If
            Next

            For Each debugLine In AllLine
                If Microsoft.VisualBasic.Left(debugLine, 6) = "DEBUG=" Then
                    SubLine = Split(debugLine, "=")
                    ' The comparison follows Option Compare Text, so "t" also turns on the
                    ' simulation mode shown in the summary.
                    SimuEnable = IIf(SubLine(1) = "T", True, False)
                    Exit For
                End If
            Next
            For Each modelLine In AllLine
                If Microsoft.VisualBasic.Left(modelLine, 5) = "NAME=" Then
                    SubLine = Split(modelLine, "=")
                    ' The unit is the text before the first underscore of the model name. For
                    ' example, "NAME=U1_Pump" finds unit "U1", and then the model named "U1_Pump"
                    ' in that unit, which sets the 1-based U and M.
                    SubSubLine = Split(SubLine(1), "_")
                    For i = 0 To NumUnits - 1
                        If Units(i).Name = SubSubLine(0) Then
                            U = i + 1
                            For j = 0 To Units(U - 1).NumMdl - 1
                                If Units(U - 1).Mdl(j).Name = SubLine(1) Then
                                    M = j + 1
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                ElseIf Microsoft.VisualBasic.Left(modelLine, Interval) = "SCAN_RATE=" Then
                    SubLine = Split(modelLine, "=")
                    ' For example, SCAN_RATE=6 stores Scan = 60, which the summary shows as
                    ' seconds. U and M are then cleared, so a SCAN_RATE line without a matched
                    ' NAME= line just before it indexes -1 and fails the read.
                    Units(U - 1).Mdl(M - 1).Scan = Interval * CInt(SubLine(1))
                    U = 0
                    M = 0
                End If
            Next

            Return True
        Catch ex As Exception
            ' No message is shown here. ReadPMprj reports only the file name.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Linear search of the SystemServices snapshot, case-insensitive under Option Compare Text.
    ''' </summary>
    Private Function ServiceIsExisted(ByVal serviceName As String) As Boolean
        Dim s As ServiceController
        For Each s In SystemServices
            If s.ServiceName = serviceName Then
                Return True
            End If
        Next
        Return False
    End Function

    ' Check the services are exist or not ?
    ' The services are running or not
    Public Sub CheckServiceStatus()
        Dim i As Integer

        Try
            ' The names are assigned on every call. Their order fixes the indices that
            ' Button1_Start_Click uses for the engine and expert services.
            MyServices(0).Name = "PMPtnData"
            MyServices(1).Name = "PMPtnEngine"
            MyServices(2).Name = "PMPtnExpert"
            MyServices(3).Name = "PMPtnRate"
            MyServices(4).Name = "PMPtnSimu"

            If SystemServices IsNot Nothing Then
                For Each s As ServiceController In SystemServices
                    s.Dispose()
                Next
            End If
            SystemServices = Nothing
            SystemServices = ServiceController.GetServices      ' Read all services on a given machine
            For i = 0 To NumMyService - 1
                MyServices(i).bIsExisted = ServiceIsExisted(MyServices(i).Name)
                If MyServices(i).bIsExisted = True Then
                    ' A fresh controller gives the current status rather than the status held in
                    ' the snapshot.
                    Using sc As New ServiceController(MyServices(i).Name)
                        MyServices(i).Status = sc.Status
                    End Using
                Else
                    ' 0 matches neither Running, Paused nor Stopped, so the stop and restart steps
                    ' in Button1_Start_Click pass over a service that is missing.
                    MyServices(i).Status = 0
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    Public Function ShowMsg(ByVal msg As String) As Boolean
        ' Each message is appended on its own line, and the box scrolls to the end.
        TextBox2_Msg.Text = TextBox2_Msg.Text & msg & vbCrLf
        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
        TextBox2_Msg.ScrollToCaret()
        ' When the text comes within 10 characters of MaxLength, the whole log is cleared rather
        ' than trimmed.
        If TextBox2_Msg.TextLength > TextBox2_Msg.MaxLength - Interval Then
            TextBox2_Msg.Text = ""
        End If
        ' Each message pauses 100 ms and then lets the form repaint and handle pending input,
        ' which is why callers must guard against re-entry.
        Threading.Thread.Sleep(100)
        Application.DoEvents()
        Return True
    End Function

    Private Sub Button1_Start_Click(sender As Object, e As EventArgs) Handles Button1_Start.Click
        Dim SourceFile As String = ""
        Dim DestFile As String = ""
        Dim UnitIndex As Integer
        Dim ModelIndex As Integer
        Dim Buf As String
        ' Progress percentage. The unit loops below add a fixed step for each unit, up to a cap
        ' for each phase.
        Dim i As Integer = 1
        ' Five slots, of which only indices 1 and 2 are used.
        Dim sysSvc() As ServiceController = New ServiceController(NumMyService - 1) {}
        If Deploying Then Exit Sub
        Deploying = True
        ' Locks the project selection until the Finally block releases it.
        ComboBox1.Enabled = False
        Try
            ShowMsg(vbCrLf & "Start deploying " & ProjectName & " .." & vbTab & Now.ToString)
            ShowMsg("  Completed .. 2%")

            CheckServiceStatus()        ' Check the services are exist or not ?
            ShowMsg("  Completed .. 6%")

            ' j runs from 1 to 2, so only PMPtnEngine and PMPtnExpert are stopped. PMPtnData,
            ' PMPtnRate and PMPtnSimu are left as they are. Each stop is waited for until the
            ' service reports Stopped, for at most 30 s, after which the deployment fails.
            For j = 1 To NumMyService - 3
                sysSvc(j) = New ServiceController(MyServices(j).Name)
                ' A service in any state other than Running, for example Paused, is not stopped.
                If MyServices(j).Status = ServiceControllerStatus.Running Then
                    sysSvc(j).Stop()
                    sysSvc(j).WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                End If
            Next
            ShowMsg("  Completed .. 10%")

            ' Creat model directories
            System.IO.Directory.CreateDirectory(DestRootPath & "\" & "APP")
            Threading.Thread.Sleep(1000)
            ShowMsg("  Completed .. 15%")

            i = 15
            For UnitIndex = 0 To NumUnits - 1
                For ModelIndex = 0 To Units(UnitIndex).NumMdl - 1
                    ' CreateDirectory also creates missing parents and does nothing if the folder
                    ' exists. MDL has to exist before the copies below, because File.Copy does not
                    ' create folders.
                    System.IO.Directory.CreateDirectory(DestRootPath & "\" & "APP" & "\" & Units(UnitIndex).Mdl(ModelIndex).Name & "\MDL")
                    System.IO.Directory.CreateDirectory(DestRootPath & "\" & "APP" & "\" & Units(UnitIndex).Mdl(ModelIndex).Name & "\DataSrc")
                    System.IO.Directory.CreateDirectory(DestRootPath & "\" & "APP" & "\" & Units(UnitIndex).Mdl(ModelIndex).Name & "\Output")
                    Threading.Thread.Sleep(300)
                    Application.DoEvents()
                Next
                ' Each unit adds 4, capped at 25, and a message is shown only while the value is
                ' below 25. For example, with 3 units the values are 19 and 23, and then 25 is not
                ' shown.
                i = CInt(IIf(i + 4 > 25, 25, i + 4))
                If i < 25 Then
                    ShowMsg("  Completed .. " & i & "%")
                End If
            Next

            ' Run Model File
            For UnitIndex = 0 To NumUnits - 1
                For ModelIndex = 0 To Units(UnitIndex).NumMdl - 1
                    SourceFile = Units(UnitIndex).Mdl(ModelIndex).SourceMdlFile
                    DestFile = Units(UnitIndex).Mdl(ModelIndex).DestMdlFile
                    ' An existing destination file is overwritten.
                    If SourceFile <> "" AndAlso DestFile <> "" Then System.IO.File.Copy(SourceFile, DestFile, True) ' Copy Model File
                    ' Clearing both paths after each copy means the catch block prints only the
                    ' pair whose copy failed. After a failure outside a copy, it prints empty
                    ' lines.
                    SourceFile = ""
                    DestFile = ""
                    Threading.Thread.Sleep(300)
                    Application.DoEvents()
                Next
                ' Continues from the value the previous phase reached, adding 5 for each unit up
                ' to 50. For example, from 23 the values are 28 and 33.
                i = CInt(IIf(i + 5 > 50, 50, i + 5))
                If i < 50 Then
                    ShowMsg("  Completed .. " & i & "%")
                End If
            Next


            ' Run Expert File
            For UnitIndex = 0 To NumUnits - 1
                For ModelIndex = 0 To Units(UnitIndex).NumMdl - 1
                    SourceFile = Units(UnitIndex).Mdl(ModelIndex).SourceExptFile
                    DestFile = Units(UnitIndex).Mdl(ModelIndex).DestExptFile
                    If SourceFile <> "" AndAlso DestFile <> "" Then System.IO.File.Copy(SourceFile, DestFile, True) ' Copy Expert File
                    SourceFile = ""
                    DestFile = ""
                    Threading.Thread.Sleep(300)
                    Application.DoEvents()
                Next
                ' Same pattern as the model phase, with a cap of 75.
                i = CInt(IIf(i + 5 > 75, 75, i + 5))
                If i < 75 Then
                    ShowMsg("  Completed .. " & i & "%")
                End If
            Next

            ' Create datacollect file
            Buf = My.Computer.FileSystem.ReadAllText(SourceDataCollectCfgFile)
            ' Every occurrence, in any letter case, is replaced in the deployed copy only. The
            ' source file in the project folder is not changed.
            Buf = Replace(Buf, "UPDATE=F", "UPDATE=T", 1, -1, vbTextCompare)
            My.Computer.FileSystem.WriteAllText(DestDataCollectCfgFile, Buf, False)
            Threading.Thread.Sleep(200)

            ' Create PtnEngine file
            Buf = My.Computer.FileSystem.ReadAllText(SourceEngineCfgFile)
            ' The other four configuration files are copied unchanged, and each overwrites its
            ' destination.
            My.Computer.FileSystem.WriteAllText(DestEngineCfgFile, Buf, False)
            Threading.Thread.Sleep(200)

            ' Create PtnExpert file
            Buf = My.Computer.FileSystem.ReadAllText(SourceExpertCfgFile)
            My.Computer.FileSystem.WriteAllText(DestExpertCfgFile, Buf, False)
            Threading.Thread.Sleep(200)

            ' Create Rate file
            Buf = My.Computer.FileSystem.ReadAllText(SourceRateCfgFile)
            My.Computer.FileSystem.WriteAllText(DestRateCfgFile, Buf, False)
            Threading.Thread.Sleep(200)

            ' Create Simulation file
            Buf = My.Computer.FileSystem.ReadAllText(SourceSimuCfgFile)
            My.Computer.FileSystem.WriteAllText(DestSimuCfgFile, Buf, False)

            Threading.Thread.Sleep(2000)
            i = 80
            ShowMsg("  Completed .. " & i & "%")


            'Check system services again
            CheckServiceStatus()
            i = 84
            ShowMsg("  Completed .. " & i & "%")
            sysSvc(1) = Nothing
            sysSvc(1) = New ServiceController(MyServices(1).Name)
            ' Only a Paused or Stopped engine service is continued or started. Any other state,
            ' including 0 for a missing service, is left alone.
            If MyServices(1).Status = ServiceControllerStatus.Paused Or MyServices(1).Status = ServiceControllerStatus.Stopped Then
                If MyServices(1).Status = ServiceControllerStatus.Paused Then sysSvc(1).Continue() Else sysSvc(1).Start()
                ' A fixed 8-second pause, not a wait for the Running status, separates the engine
                ' start from the expert start.
                Threading.Thread.Sleep(8000)
            End If
            ' 84 + 8 + 8 brings the final message to 100.
            i = i + 8
            ShowMsg("  Completed .. " & i & "%")

            sysSvc(2) = Nothing
            sysSvc(2) = New ServiceController(MyServices(2).Name)
            If MyServices(2).Status = ServiceControllerStatus.Paused Or MyServices(2).Status = ServiceControllerStatus.Stopped Then
                If MyServices(2).Status = ServiceControllerStatus.Paused Then sysSvc(2).Continue() Else sysSvc(2).Start()
            End If
            i = i + 8
            ShowMsg("  Completed .. " & i & "%")

            ShowMsg("The project " & ProjectName & " has been deployed successfully. " & Now.ToString)

        Catch ex As Exception
            ' Disables Start after a failure. It is enabled again only by a successful ReadPMprj,
            ' through the combo box.
            ShowMsg(vbCrLf & ex.Message)
            ShowMsg(SourceFile)
            ShowMsg(DestFile)
            ShowMsg("The project " & ProjectName & " deployment FAILED !! " & vbTab & Now.ToString)
            Button1_Start.Enabled = False
        Finally
            Deploying = False
            ComboBox1.Enabled = True
        End Try
    End Sub

    'To Show Open File Dialog
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 1 opens the file dialog. The chosen path replaces entry 0, and the selection
        ' returns to 0 whether or not a file was chosen. That change raises this event again, but
        ' index 0 does nothing here.
        If ComboBox1.SelectedIndex = 1 Then
            Me.OpenFileDialog1.FileName = ""
            FullPrjFileName = ""
            If Me.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                ComboBox1.Items(0) = OpenFileDialog1.FileName
                FullPrjFileName = CStr(ComboBox1.Items(0))
                If ReadPMprj(FullPrjFileName) = True Then
                    Button1_Start.Enabled = True
                Else
                    Button1_Start.Enabled = False
                End If
                ComboBox1.SelectedIndex = 0
            Else
                ComboBox1.SelectedIndex = 0
            End If
        End If
    End Sub
    Private Sub ComboBox1_DropDown(sender As Object, e As EventArgs) Handles ComboBox1.DropDown
        ' Keeps entry 0 equal to whatever is typed in the box before the list opens.
        ComboBox1.Items(0) = ComboBox1.Text
    End Sub
    ' Read data from a PMEng project file
    Private Function ReadPMprj(ByVal FullFileName As String) As Boolean
        Dim Buf As String = ""
        Dim AllLine() As String
        Dim SubLine() As String
        Dim i, j, k As Integer
        ShowMsg(vbCrLf & "--------   PM Project Deployment   --------")
        ' Shows the field rather than the parameter. On both call paths the field is set to the
        ' same value just before the call.
        ShowMsg("Project File Name : " & FullPrjFileName)

        If FullFileName = "" Then
            ShowMsg("Project File does NOT exist !")
            Return False
        End If
        Try
            ' The project folder is the path minus its last segment. For example, "D:\Prj\A.PMPrj"
            ' gives "D:\Prj\". A path with no separator is rejected.
            SubLine = Split(FullFileName, IO.Path.DirectorySeparatorChar)
            If UBound(SubLine) < 1 Then
                ShowMsg("Project File does NOT exist !")
                Return False
            End If
            ' Rebuilds the path from every segment except the last, each followed by a separator,
            ' so PrjFilePath always ends with a separator.
            For i = 0 To UBound(SubLine) - 1
                Buf = Buf & SubLine(i) & IO.Path.DirectorySeparatorChar
            Next
            PrjFilePath = Buf
            '-----------------------------------------------------------------------
            ' Read config files
            '-----------------------------------------------------------------------
            SourceDataCollectCfgFile = PrjFilePath & DataCollectCfgFileName
            SourceEngineCfgFile = PrjFilePath & PtnEngineCfgFileName
            SourceExpertCfgFile = PrjFilePath & PtnExpertCfgFileName
            SourceRateCfgFile = PrjFilePath & PtnRateCfgFileName
            SourceSimuCfgFile = PrjFilePath & PtnSimuCfgFileName

            ' The destinations are fixed file names in DestRootPath\Bin, whatever the source
            ' folder is.
            DestDataCollectCfgFile = DestRootPath & "Bin\PMDataCollect.cfg"
            DestEngineCfgFile = DestRootPath & "Bin\PMPtnEngine.cfg"
            DestExpertCfgFile = DestRootPath & "Bin\PMPtnExpert.cfg"
            DestRateCfgFile = DestRootPath & "Bin\PMPtnRate.cfg"
            DestSimuCfgFile = DestRootPath & "Bin\PMPtnSimu.cfg"

            ' The engine file is read first because it builds Units. The data-collection and rate
            ' files only add to units and models already found. The first read that fails ends the
            ' load.
            If ReadPtnEngineCfg(SourceEngineCfgFile) = False Then
                ShowMsg("Read configuration file FAILD : " & vbCrLf & SourceEngineCfgFile)
                Return False
            End If
            If ReadDataCollectCfg(SourceDataCollectCfgFile) = False Then
                ShowMsg("Read configuration file FAILD : " & vbCrLf & SourceDataCollectCfgFile)
                Return False
            End If
            If ReadPtnRateCfg(SourceRateCfgFile) = False Then
                ShowMsg("Read configuration file FAILD : " & vbCrLf & SourceRateCfgFile)
                Return False
            End If

            ' The mode is "Emulational" when DEBUG=T was found in PMDataCollect.cfg.
            ShowMsg(vbCrLf & "Wormbox Server " & SvrIP & " : " & SvrPort & vbCrLf & _
                    "Prject: " & ProjectName & vbCrLf & _
                    "Mode: " & IIf(SimuEnable = True, "Emulational", "Actual"))
            ShowMsg("Total number of applications: " & NumApps & vbCrLf & _
                    "Total number of units: " & NumUnits)

            For i = 0 To NumUnits - 1
                ShowMsg(vbCrLf & "Unit " & i + 1 & " : " & Units(i).Name & _
                        vbTab & "Applications : " & Units(i).NumMdl & _
                        vbTab & "Groups : " & Units(i).GrpName & _
                        vbTab & "Shifts/day : " & Units(i).NumShiftPerDay & _
                        vbTab & "Contact : " & Units(i).ContactEmail)
                For j = 0 To Units(i).NumMdl - 1
                    ShowMsg("  App " & j + 1 & " : " & Units(i).Mdl(j).Name & vbTab & _
                            "Scan(seconds) : " & Units(i).Mdl(j).Scan & vbTab & _
                            "Inputs : " & Units(i).Mdl(j).NumInput)
                Next
            Next
            ShowMsg(vbCrLf & "Please verify all configuraiton before carrying on deployment !! ")

            ' True is what enables the Start button in both callers.
            Return True
        Catch ex As Exception
            ShowMsg(ex.Message & vbCrLf)
            Return False
        End Try
    End Function

    Public Event ReadPMprjEvent(ByVal FullFileName As String)
    ''' <summary>
    ''' Raised from Form1_Load and handled by this same form, so ReadPMprj runs synchronously during
    ''' load.
    ''' </summary>
    Public Sub ReadEngFiles(ByVal FullFileName As String) Handles Me.ReadPMprjEvent
        If ReadPMprj(FullFileName) = True Then
            Button1_Start.Enabled = True
        Else
            Button1_Start.Enabled = False
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Shows the form before the project is read, so the messages from ReadPMprj appear as they
        ' are written.
        Me.Show()
        ' Only the first command-line argument is taken as the project file. With no argument,
        ' ReadPMprj reports the missing file and Start stays disabled.
        If My.Application.CommandLineArgs.Count > 0 Then
            FullPrjFileName = My.Application.CommandLineArgs.Item(0)
        Else
            FullPrjFileName = ""
        End If
        ComboBox1.Items(0) = FullPrjFileName
        ' Selecting index 0 raises SelectedIndexChanged, which acts only on index 1.
        ComboBox1.SelectedIndex = 0
        ' Keeps the tab-separated summary rows on single lines.
        TextBox2_Msg.WordWrap = False

        RootPath = System.Windows.Forms.Application.StartupPath() & "\"

        RaiseEvent ReadPMprjEvent(FullPrjFileName)
        Application.DoEvents()

    End Sub

End Class
