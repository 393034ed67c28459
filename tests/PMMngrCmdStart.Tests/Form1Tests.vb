Imports System.ServiceProcess
Imports System.Windows.Forms
Imports PMMngrCmdStart

' The service window over the mono-service stand-in, in a temp folder holding PMPtnEngine.exe
' (copied from WormBox/Bin) or no service at all. Form1_Load reads PMPtnEngine.cfg beside the
' process's exe (here the SDK's test host), so Open does the rest of what it does.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own Guid-named folder that ends in a slash, so later paths are
    ''' built by plain concatenation.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "pmcmd" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' Both ServiceController folders point at Dir, which is where InstallEngine copies the
        ' engine and where Dispose looks for lock files.
        ServiceController.Folder = Dir
        ServiceController.LockFolder = Dir
    End Sub

    ' The engine service and the libraries it loads, as built into WormBox/Bin.
    Private Sub InstallEngine()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(bin, "WormBox", "Bin"))
            ' TrimEnd drops the trailing slash so that GetDirectoryName returns the parent:
            ' "/a/b/" becomes "/a/b", then "/a".
            bin = Path.GetDirectoryName(bin.TrimEnd("/"c))
        Loop
        bin = Path.Combine(bin, "WormBox", "Bin")
        ' Copies every DLL plus PMPtnEngine.exe and each file whose name starts with it. File.Copy
        ' throws if the target exists, so this runs at most once per test.
        For Each f As String In Directory.GetFiles(bin, "*.dll").Concat(Directory.GetFiles(bin, "PMPtnEngine.exe*"))
            File.Copy(f, Dir & Path.GetFileName(f))
        Next
    End Sub

    Private Shared Function Open() As Form1
        Dim f As New Form1()
        ' ReDim gives NumMyService+1 slots, but only the first five are named here. RefreshForm
        ' then reads each named service's state onto the labels and buttons.
        ReDim f.MyServices(Form1.NumMyService)
        Dim names() As String = {"PMPtnData", "PMPtnEngine", "PMPtnExpert", "PMPtnRate", "PMPtnSimu"}
        For i As Integer = 0 To 4
            f.MyServices(i).Name = names(i)
        Next
        f.RefreshForm()
        Return f
    End Function

    Private Shared Function Ctl(f As Form1, name As String) As Control
        Return f.Controls(name)
    End Function

    Private Shared Sub Click(f As Form1, handler As String)
        ' Calls the private handler by reflection with a Nothing sender, so neither showing the
        ' form nor an enabled button is needed.
        GetType(Form1).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ShowsStatusAndStartsAndStopsOneService()
        InstallEngine()
        Dim f As Form1 = Open()
        ' The engine starts out Stopped. The first call of the same handler starts it and the
        ' second stops it, so the handler acts on the current state.
        Assert.Equal("Stopped", Ctl(f, "Label2_EngineSts").Text)
        Click(f, "Button2_Engine_Click")
        Assert.Equal("Engine Service started", Ctl(f, "Label6_Note").Text)
        Assert.Equal("Running", Ctl(f, "Label2_EngineSts").Text)
        Click(f, "Button2_Engine_Click")
        Assert.Equal("Engine Service stopped", Ctl(f, "Label6_Note").Text)
        Assert.Equal("Stopped", Ctl(f, "Label2_EngineSts").Text)
    End Sub

    <Fact>
    Public Sub StartAllAndStopAll()
        InstallEngine()
        Dim f As Form1 = Open()
        Click(f, "Button2_StartAll_Click")
        Assert.Equal("Running", Ctl(f, "Label2_EngineSts").Text)
        Click(f, "Button2_StopAll_Click")
        Assert.Equal("Stopped", Ctl(f, "Label2_EngineSts").Text)
    End Sub

    <Fact>
    Public Sub TurnOnProjectSetsUpdate()
        Dim f As Form1 = Open()
        ' The data-collect path is set directly to a file in Dir.
        f.FullPreprocessingCfgFileName = Dir & "PMDataCollect.cfg"
        File.WriteAllText(f.FullPreprocessingCfgFileName, "DEBUG=F" & vbCrLf & "UPDATE=F" & vbCrLf)
        Click(f, "Button5_StartPrj_Click")
        ' Only UPDATE flips from F to T; the DEBUG line and the CRLF endings stay exactly as
        ' written.
        Assert.Equal("DEBUG=F" & vbCrLf & "UPDATE=T" & vbCrLf, File.ReadAllText(f.FullPreprocessingCfgFileName))
        Assert.Equal("The project is turned ON", Ctl(f, "Label6_Note").Text)
    End Sub

    <Fact>
    Public Sub ServiceNotInstalledCannotBeStarted()
        Dim f As Form1 = Open()
        ' No engine files are in Dir yet, so the status reads Not Exist and both the engine and
        ' the project-start buttons are disabled.
        Assert.Equal("Not Exist", Ctl(f, "Label2_EngineSts").Text)
        Assert.False(Ctl(f, "Button2_Engine").Enabled)
        Assert.False(Ctl(f, "Button5_StartPrj").Enabled)
        ' Installed later, it is offered again at the next refresh.
        InstallEngine()
        f.RefreshForm()
        Assert.True(Ctl(f, "Button2_Engine").Enabled)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each lock file holds a process id, and kill ends that process so that Delete can remove
        ' the folder.
        For Each lockFile As String In Directory.GetFiles(Dir, "*.lock")
            Process.Start("kill", File.ReadAllText(lockFile)).WaitForExit()
        Next
        Directory.Delete(Dir, True)
    End Sub
End Class
