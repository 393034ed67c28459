Imports System.Reflection

' The Central Control Platform, Set Emulation and the Online, System and Help menus, on the NewPrj
' template in a temp copy of the build's WormBox/Bin with the RTDB stand-in on a free loopback
' port. The copy leaves out the five service exes, so a deploy restarts no service; the programs
' PMMnge starts are the real ones in the copy, seen on the Xvfb display through xdotool.
Public Class CCPTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance works in its own folder under the temp path, named with a dash-free GUID
    ''' so parallel or repeated runs never share files; Dispose kills every process whose command
    ''' line mentions this path and then deletes the folder recursively.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "pmccp" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' CameUp matches processes against paths under Bin, and Deploy compares the cfg files that
    ''' land here with the project's copies.
    ''' </summary>
    Private ReadOnly Bin As String = Path.Combine(Dir, "WormBox", "Bin")
    Private ReadOnly Srv As New RTDBServer.Server()
    ''' <summary>
    ''' The default instance from My.Forms is taken in the field initializer, so it exists before
    ''' the constructor sets StartupPath and shows it.
    ''' </summary>
    Private ReadOnly f As Form1 = PMMnge.My.MyProject.Forms.Form1

    Public Sub New()
        Dim built As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs from the test's base directory one folder at a time until one holds WormBox/Bin;
        ' the trailing "/" is trimmed first because GetDirectoryName of "a/b/" returns "a/b"
        ' rather than "a".
        Do Until Directory.Exists(Path.Combine(built, "WormBox", "Bin"))
            built = Path.GetDirectoryName(built.TrimEnd("/"c))
        Loop
        My.Computer.FileSystem.CopyDirectory(Path.Combine(built, "WormBox", "Bin"), Bin)
        For Each svc In {"PMDataCollect", "PMPtnEngine", "PMPtnExpert", "PMPtnRate", "PMPtnSimu"}
            File.Delete(Path.Combine(Bin, svc & ".exe"))
        Next
        ' StartupPath must point at the copy before the first Show, because Show raises the form's
        ' Load.
        StartupPath = Bin
        f.Show()
        ' DoEvents lets the messages queued by Show, such as Load and the first paint, run before
        ' the test goes on.
        Application.DoEvents()
        ' The project's server setting points at the stand-in.
        Srv.Start(0, 0)
        GALLENEXSvrIP = "127.0.0.1"
        ' TcpPort is read only after Start, so it holds the port the server actually bound.
        GALLENEXSvrPort = Srv.TcpPort
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Assigning Nothing to a My.Forms default instance disposes it, so the next test's code
        ' gets a fresh MngrCCP.
        PMMnge.My.MyProject.Forms.MngrCCP = Nothing
        f.Close()
        Srv.Stop()
        ' Every program launched from the Bin copy, or given a path inside Dir, is killed before
        ' the folder is deleted, so no test leaves windows or processes behind.
        For Each p In Process.GetProcesses()
            If CmdLine(p).Contains(Dir) Then p.Kill()
        Next
        Directory.Delete(Dir, True)
    End Sub

    Private Sub Tag(name As String, value As Object)
        ' Every tag written this way is stamped with the current local time.
        Srv.Tags.SetValue(name, value, Now)
    End Sub

    Private Shared Function Run(o As Object, name As String) As Object
        ' Calls a private instance event handler by name, passing the object as sender and
        ' EventArgs.Empty; a misspelt name makes GetMethod return Nothing and the call throw.
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, {o, EventArgs.Empty})
    End Function

    ' The template saved as project P1 (SavePrj refuses the name NewPrj).
    Private Sub NameP1()
        ' All three module-level project fields are set together, and the folder is created,
        ' because saving writes into PrjPath under PrjCfgName.
        PrjName = "P1" : PrjCfgName = "P1.PMprj" : PrjPath = Path.Combine(Dir, "P1")
        Directory.CreateDirectory(PrjPath)
    End Sub

    Private Shared Function CmdLine(p As Process) As String
        Try
            ' /proc/<pid>/cmdline separates arguments with NUL; turning them into spaces lets
            ' callers search for a path as a substring. A process that exits or can't be read
            ' yields "" and so matches nothing.
            Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(vbNullChar, " ")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Shared Function Xdo(args As String) As String()
        ' Runs xdotool synchronously; stdout is read to its end before WaitForExit so a full pipe
        ' can't block the child.
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim out As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' Empty lines are dropped, so an empty array means xdotool matched no window.
            Return out.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ' The program started from the Bin copy as exe, once it has its X window, a window titled
    ' title is up, and it is still alive two seconds later.
    Private Function CameUp(exe As String, title As String) As Process
        ' Gives up after 300 rounds with a 200 ms pause each, about a minute plus scan time.
        For i = 1 To 300
            For Each p In Process.GetProcesses()
                ' The exe's full path in the copy must appear in the command line and that PID
                ' must own an X window, but the title search is anchored with ^ and $ and isn't
                ' tied to the PID, so the title must match exactly.
                If CmdLine(p).Contains(Path.Combine(Bin, exe)) AndAlso Xdo("search --pid " & p.Id).Length > 0 AndAlso Xdo("search --name ""^" & title & "$""").Length > 0 Then
                    ' The two-second wait, followed by the /proc check, rules out a program that
                    ' shows its window and then exits at once.
                    Threading.Thread.Sleep(2000)
                    If Directory.Exists("/proc/" & p.Id) Then Return p
                End If
            Next
            Threading.Thread.Sleep(200)
        Next
        Throw New Xunit.Sdk.XunitException(exe & " did not come up")
    End Function

    ' Presses Start Deployment in the deploy tool's form (1167 x 695; Button1_Start at 449,665,
    ' 249 x 30), waits until its last cfg file has landed in the deploy root's Bin, then ends it.
    Private Sub Deploy(p As Process)
        ' Several windows can carry the title PM Manager, so the one whose geometry reads 1167x695
        ' is taken; First throws if none does.
        Dim w = Xdo("search --name ""^PM Manager$""").First(Function(id) String.Join(" ", Xdo("getwindowgeometry " & id)).Contains("1167x695"))
        ' 573,680 is the button's centre: 449 + 249/2 ≈ 573 and 665 + 30/2 = 680.
        Xdo("mousemove --window " & w & " 573 680 click 1")
        For i = 1 To 150
            ' Polls up to 150 × 200 ms = 30 s for PMPtnSimu.cfg in Bin to equal the project's
            ' copy; the tool is killed whether or not the files matched.
            If File.Exists(Path.Combine(Bin, "PMPtnSimu.cfg")) AndAlso File.ReadAllText(Path.Combine(Bin, "PMPtnSimu.cfg")) = File.ReadAllText(Path.Combine(PrjPath, "PMPtnSimu.cfg")) Then Exit For
            Threading.Thread.Sleep(200)
        Next
        p.Kill()
    End Sub

    ' The template as project P1 on the stand-in's port, whose application has two inputs (every
    ' model column and IN/OUT line doubled).
    Private Function MakeP1() As String
        Dim p As String = Path.Combine(Dir, "P1")
        Directory.CreateDirectory(p)
        For Each src In Directory.GetFiles(Path.Combine(Bin, "NewPrj"))
            ' The number 1 in every "_NO=1" becomes 2, the name P1 replaces NewPrj, and the
            ' template's port 2006 becomes the server's real port.
            Dim t = File.ReadAllText(src).Replace("PRJNAME=NewPrj", "PRJNAME=P1").Replace("_NO=1", "_NO=2").Replace("PORT=2006", "PORT=" & Srv.TcpPort)
            ' With (?m), ^ matches at each line start, and [^\r]* stops before the CR of CRLF. For
            ' example, "IN1=A\r\n" becomes "IN1=A\r\nIN2=A\r\n", so each IN1/OUT1 line gains an
            ' input-2 twin.
            t = Text.RegularExpressions.Regex.Replace(t, "(?m)^(IN|OUT)1=([^\r]*)", "$&" & vbCrLf & "${1}2=$2")
            ' In .mdl files, the last field of each CR-ended line is repeated, so "X Means,50\r"
            ' becomes "X Means,50,50\r"; a final line without CR is left alone.
            If src.EndsWith(".mdl") Then t = Text.RegularExpressions.Regex.Replace(t, "(?m),([^,\r]*)\r$", ",$1,$1" & vbCr)
            File.WriteAllText(Path.Combine(p, Path.GetFileName(src).Replace("NewPrj", "P1")), t)
        Next
        Return Path.Combine(p, "P1.PMprj")
    End Function

    <Fact>
    Public Sub CentralControlPlatformShowsRefreshesSwitchesAndDownloads()
        ' Queued answers: the P1 path for the Open dialog, then Yes for each of the two Adds.
        Using New Answers(MakeP1(), "Yes", "Yes")
            f.OpenToolStripMenuItem.PerformClick()
            ' Add on a unit node adds an application (NewUnit1 gains a second one); Add on the
            ' root then adds NewUnit2. Both combos later rely on these extra entries.
            f.TreeView1Folder.SelectedNode = f.TreeView1Folder.Nodes(0).Nodes(0)
            f.AddToolStripMenuItem.PerformClick()
            f.TreeView1Folder.SelectedNode = f.TreeView1Folder.Nodes(0)
            f.AddToolStripMenuItem.PerformClick()
        End Using
        ' Index 1 is the second input; its ROC limit is checked later through the grid.
        Units(0).MdlPara(0).RocUpLmt(1) = 7
        Tag("NewUnit1\NewApp1_STATUS.PV", 2)
        Tag("NewUnit1\NewApp1_ALMIND.HH", 12.5)

        Dim c As New MngrCCP
        c.Show()
        Application.DoEvents()
        Assert.Equal("P1", c.Label25_PrjName.Text)
        ' Two points, because exactly two tags have been written so far.
        Assert.Equal("DB Points: 2", c.Label28_DbPtNum.Text)
        Assert.Equal("(A) NewApp1", c.ComboBox4_App.Items(0))
        Assert.Equal("Alarm", c.labelPtnSts.Text)
        Assert.Equal("Elapsed time (minutes): 12.5", c.Label22_ElapsedTime.Text)
        Assert.Equal("Process STUP status: Starting ...", c.Label9_STUPsts.Text)

        Tag("NewUnit1\NewApp1_ALMIND.HH", 0)
        ' Calls the timer's handler directly, so the panel refreshes at once instead of waiting
        ' for the timer.
        Run(c, "Timer1_Tick")
        Assert.Equal("Process STUP status: Started", c.Label9_STUPsts.Text)
        ' With a zero z border the side view still places the point at its y reading: 5 of 10.
        Units(0).MdlPara(0).BoxBorder = {10, 10, 0}
        Tag("NewUnit1\NewApp1_PC2.PV", 5)
        Run(c, "Timer1_Tick")
        Assert.Equal(c.SideviewCenter(1) - MngrCCP.YRadius \ 2 - 22, c.picBoxHd3D.Top)

        ' Selecting input 1 refills the input grid from that input's parameters, where RocUpLmt(1)
        ' was set to 7.
        c.ComboBox3_Input.SelectedIndex = 1
        Assert.Equal("7", c.DataGridView2_input.Item(1, 0).Value)
        ' The new application's tags are missing: the panel goes on past the elapsed time.
        c.ComboBox4_App.SelectedIndex = 1
        Assert.Equal("Elapsed time (minutes): -999", c.Label22_ElapsedTime.Text)
        Assert.Equal("Process Inputs: 1", c.Label21_OutNum.Text)
        c.ComboBox1_unit.SelectedIndex = 1
        Assert.StartsWith("Application: NewUnit2_", c.Label9_AppTitle.Text)

        c.ComboBox1_unit.SelectedIndex = 0
        ' Puts 8 into the first row of input 0's grid, which the download should carry into the
        ' deployed PMDataCollect.cfg.
        c.DataGridView2_input.Item(1, 0).Value = "8"
        ' Download waits for the deploy tool to exit.
        Dim deploying = Threading.Tasks.Task.Run(Sub() Deploy(CameUp("PMMngrDeploy.exe", "PM Manager")))
        c.Button1_download.PerformClick()
        deploying.Wait()
        Assert.Contains(",ROC,F,8,", File.ReadAllText(Path.Combine(Bin, "PMDataCollect.cfg")))
        c.Close()
    End Sub

    <Fact>
    Public Sub ReadDataGridViewInputTakesBackWhatFreshInputParaShows()
        Dim c As New MngrCCP
        With Units(0).MdlPara(0)
            .EnableROC(0) = "T" : .RocUpLmt(0) = 1.5 : .RocDwnLmt(0) = -2 : .RocDuration(0) = 3
            .EngHiLmt(0) = 100 : .EngLoLmt(0) = -5 : .EnableOprLmt(0) = "T" : .EnableStandardization(0) = "E"
            .OprHiLmt(0) = 80 : .OprLoLmt(0) = 10 : .OptVal(0) = 44 : .DelayTime(0) = 2 : .AlfaLP(0) = 0.25
            .AlfaHP(0) = 0.5 : .WmaTime(0) = 6 : .MaxWmaWeight(0) = 0.9 : .MinWmaWeight(0) = 0.1
        End With
        ' FreshInputPara fills the grid from the parameters just set; column 3 of row 1 shows the
        ' standardization flag.
        c.GetType().GetMethod("FreshInputPara", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, Nothing)
        Assert.Equal("E", c.DataGridView2_input.Item(3, 1).Value)
        Dim m As Object = Units(0).MdlPara(0)
        ' Every public array field of the parameter object is cleared (numbers to 0, strings to
        ' Nothing), so any value found after ReadDataGridViewInput must come from the grid.
        For Each fi In m.GetType().GetFields()
            If TypeOf fi.GetValue(m) Is Array Then Array.Clear(fi.GetValue(m), 0, fi.GetValue(m).Length)
        Next
        Dim readBack = c.GetType().GetMethod("ReadDataGridViewInput", BindingFlags.NonPublic Or BindingFlags.Instance)
        readBack.Invoke(c, Nothing)
        With Units(0).MdlPara(0)
            Assert.Equal({"T", "T", "E"}, {.EnableROC(0), .EnableOprLmt(0), .EnableStandardization(0)})
            Assert.Equal({1.5, -2, 3, 100, -5, 80, 10, 44, 2, 0.25, 0.5, 6, 0.9, 0.1}, {.RocUpLmt(0), .RocDwnLmt(0), .RocDuration(0), .EngHiLmt(0), .EngLoLmt(0), .OprHiLmt(0), .OprLoLmt(0), .OptVal(0), .DelayTime(0), .AlfaLP(0), .AlfaHP(0), .WmaTime(0), .MaxWmaWeight(0), .MinWmaWeight(0)})
        End With
        ' "N" in row 2, column 0 is read back as "F" for EnableOprLmt, and "L" replaces the
        ' standardization flag.
        c.DataGridView2_input.Item(3, 1).Value = "L" : c.DataGridView2_input.Item(0, 2).Value = "N"
        readBack.Invoke(c, Nothing)
        Assert.Equal({"F", "L"}, {Units(0).MdlPara(0).EnableOprLmt(0), Units(0).MdlPara(0).EnableStandardization(0)})
        c.Dispose()
    End Sub

    <Fact>
    Public Sub SetEmulationFromEachSource()
        Dim d As New Emulation
        d.Show()
        d.TextBox1_GallenexPerct.Text = "10"
        Tag("Preprocessing Tag Name", 200)
        ' Source 0 uses the tag's current value: 200 ± 10 % gives 220 and 180, and the value is
        ' also written to NormalValue.data.
        d.CheckedListBox1.SetSelected(0, True)
        Using New Answers("Yes")
            d.Button1.PerformClick()
        End Using
        Assert.Equal({220.0, 180.0}, {Units(0).MdlPara(0).SimuAmp(0), Units(0).MdlPara(0).SimuAmpLo(0)})
        Assert.Contains("Preprocessing Tag Name,200", File.ReadAllText(Path.Combine(PrjPath, "NormalValue.data")))

        Units(0).MdlPara(0).OprHiLmt(0) = 80 : Units(0).MdlPara(0).OprLoLmt(0) = 20
        ' Source 1 uses the operating limits: the midpoint of 20 and 80 is 50, and ± 5 gives 55
        ' and 45.
        d.CheckedListBox1.SetSelected(1, True)
        d.Button1.PerformClick()
        Assert.Equal({55.0, 45.0}, {Units(0).MdlPara(0).SimuAmp(0), Units(0).MdlPara(0).SimuAmpLo(0)})

        File.WriteAllText(Path.Combine(PrjPath, "NormalValue.data"), "Tagname,NormalValue" & vbCrLf & "Preprocessing Tag Name,-50" & vbCrLf)
        ' Source 2 reads NormalValue.data: 10 % of |−50| is 5, so the high is −45 and the low is
        ' −55.
        d.CheckedListBox1.SetSelected(2, True)
        d.Button1.PerformClick()
        Assert.Equal({-45.0, -55.0}, {Units(0).MdlPara(0).SimuAmp(0), Units(0).MdlPara(0).SimuAmpLo(0)})
        ' Only the last selected source stays checked.
        Assert.Equal({2}, d.CheckedListBox1.CheckedIndices.Cast(Of Integer))
        d.Close()
    End Sub

    <Fact>
    Public Sub OnlineSystemAndHelpMenus()
        GALLENEXSvrIP = "0.0.0.0"
        f.InitMainContentPanel()
        Assert.False(f.OnlineToolStripMenuItem1.Enabled Or f.WBServerToolStripMenuItem.Enabled)
        GALLENEXSvrIP = Net.Dns.GetHostEntry(Net.Dns.GetHostName()).AddressList(0).ToString()
        f.InitMainContentPanel()
        Assert.True(f.OnlineToolStripMenuItem1.Enabled And f.WBServerToolStripMenuItem.Enabled)
        ' Loopback is restored so the later RTDB status call reaches the running server.
        GALLENEXSvrIP = "127.0.0.1"

        NameP1()
        f.DeployStripMenuItem3.PerformClick()
        Deploy(CameUp("PMMngrDeploy.exe", "PM Manager"))
        Assert.Equal(File.ReadAllText(Path.Combine(PrjPath, "PMPtnRate.cfg")), File.ReadAllText(Path.Combine(Bin, "PMPtnRate.cfg")))
        f.ValidationToolStripMenuItem.PerformClick()
        Dim validate = CameUp("PMMngrValidate.exe", "PM Manager")
        Assert.Contains(Path.Combine(PrjPath, "P1.PMprj"), CmdLine(validate))
        validate.Kill()
        ' The service window needs the cfg files that the deploy put beside it.
        f.WBServerStatusToolStripMenuItem.PerformClick()
        ' This title has a trailing space, which counts because the search is anchored.
        CameUp("PMMngrCmdStart.exe", "PM Manager ").Kill()
        f.LicenseManagementToolStripMenuItem.PerformClick()
        CameUp("GallenexUpdate.exe", "Gallenex License Update").Kill()

        ' One tag makes the RTDB status report exactly one point.
        Tag("X.PV", 1)
        f.RTDBStatusToolStripMenuItem1.PerformClick()
        Assert.Contains("RTDB is running. DB Points: 1", f.TextBox2_Msg.Text)

        File.WriteAllText(Path.Combine(Bin, "PMPtnEngine.cfg"), "PRJNAME=D")
        Directory.CreateDirectory(Path.Combine(Dir, "WormBox", "APP", "U1_A1", "MDL"))
        File.WriteAllText(Path.Combine(Dir, "WormBox", "APP", "U1_A1", "MDL", "U1_A1.mdl"), "m")
        ' The Save dialog gets the backup path and the About box gets Yes; Left = 0 proves both
        ' windows appeared.
        Using a As New Answers(Path.Combine(Dir, "B1.PMprj"), "Yes")
            f.BackupToolStripMenuItem.PerformClick()
            f.AboutToolStripMenuItem.PerformClick()
            Assert.Equal(0, a.Left)
        End Using
        ' The backup takes the deployed cfg from Bin and the model from WormBox/APP, and renames
        ' the project file's PRJNAME to B1.
        Assert.Equal("PRJNAME=D", File.ReadAllText(Path.Combine(Dir, "B1", "PMPtnEngine.cfg")))
        Assert.Equal("m", File.ReadAllText(Path.Combine(Dir, "B1", "APP", "U1_A1", "MDL", "U1_A1.mdl")))
        Assert.StartsWith("PRJNAME=B1", File.ReadAllText(Path.Combine(Dir, "B1", "B1.PMprj")))
    End Sub
End Class
