Imports System.ServiceProcess
Imports PMMngrDeploy

' The deploy tool over a temp WormBox tree: Bin holds the engine and expert services copied from
' WormBox/Bin, run through the mono-service stand-in; prj holds a project as PMMnge saves it.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Root ends in a slash and Bin and prj hang off it. Form1.DestRootPath is set to Root, so
    ''' deployed APP folders land under it.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "pmdep" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly Bin As String = Root & "Bin/"
    Private ReadOnly Prj As String = Root & "prj/"

    Public Sub New()
        Directory.CreateDirectory(Bin)
        Directory.CreateDirectory(Prj)
        ' ServiceController starts and finds services in Bin, and its lock files are written there
        ' too.
        ServiceController.Folder = Bin
        ServiceController.LockFolder = Bin
        Form1.DestRootPath = Root
    End Sub

    Private Sub SaveProject()
        ' Lines are joined with CRLF. head is the header that every service cfg below starts with.
        Dim n As String = vbCrLf
        Dim head As String = "PRJNAME=Demo" & n & "REMOTESERVERIP=127.0.0.1" & n & "REMOTESERVERPORT=5000" & n & "LOCALIP=127.0.0.1" & n & "LOCALPORT=5001" & n & "NUMUNITS=1" & n & "debugShowMsg=F"
        ' Demo.PMPrj stays empty. ReadEngFiles reads the cfg files in the same folder, as the
        ' missing-folder test's message with none/PMPtnEngine.cfg shows.
        File.WriteAllText(Prj & "Demo.PMPrj", "")
        File.WriteAllText(Prj & "PMPtnEngine.cfg", head & n & n & "[UNIT]" & n & "UNITNAME=U1" & n & "NUMAPPLICATIONS=1" & n & "MDLNAME1=U1_A=Y,C,N,N" & n & n & n & n & "[END]")
        File.WriteAllText(Prj & "PMPtnExpert.cfg", head & n & n & "[UNIT]" & n & "UNITNAME=U1" & n & "NUMAPPLICATIONS=1" & n & "MDLNAME1=U1_A" & n & n & n & n & "[END]")
        ' NUMGROUPS=0 leaves the Groups field empty in the summary, and only the first address of
        ' MailToReceiverList shows as Contact.
        File.WriteAllText(Prj & "PMPtnRate.cfg", head & n & n & "[UNIT]" & n & "UNITNAME=U1,Unit one" & n & "NUMPOSITIONS=0" & n & "NUMAPPLICATIONS=1" & n & "NUMGROUPS=0" & n & "NUMSHIFTSPERDAY=3" & n & "MailToReceiverList=a@b.c;d@e.f" & n & n & n & n & "[END]")
        ' SCAN_RATE=6 appears as "Scan(seconds) : 60" in the summary. The two tags after Tag in
        ' U1_A.mdl give "Inputs : 2".
        File.WriteAllText(Prj & "PMDataCollect.cfg", "[GENERAL]" & n & "UPDATE=F" & n & "DEBUG=F" & n & n & n & "[MODEL]" & n & "NAME=U1_A" & n & "SCAN_RATE=6" & n)
        File.WriteAllText(Prj & "PMPtnSimu.cfg", head)
        File.WriteAllText(Prj & "U1_A.mdl", "Tag,U1\T1.PV,U1\T2.PV" & n & "X Means,1,2")
        File.WriteAllText(Prj & "U1_A.expt", "expt")
        Dim wb As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(wb, "WormBox", "Bin"))
            wb = Path.GetDirectoryName(wb.TrimEnd("/"c))
        Loop
        wb = Path.Combine(wb, "WormBox", "Bin")
        ' Copies the DLLs and both service executables, with their companion files, into Bin.
        For Each f As String In Directory.GetFiles(wb, "*.dll").Concat(Directory.GetFiles(wb, "PMPtnEngine.exe*")).Concat(Directory.GetFiles(wb, "PMPtnExpert.exe*"))
            File.Copy(f, Bin & Path.GetFileName(f))
        Next
    End Sub

    ''' <summary>
    ''' Polls up to 50 times, 200 ms apart (about ten seconds), for the lock file. It returns the
    ''' file's contents, the process id, or an empty string if the file never appears.
    ''' </summary>
    Private Function Pid(lockName As String) As String
        For t As Integer = 1 To 50
            If File.Exists(Bin & lockName) Then Return File.ReadAllText(Bin & lockName)
            Threading.Thread.Sleep(200)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub DeploysProjectAndRestartsServices()
        SaveProject()
        ' The engine is started before the deploy, so that a restart shows up as a changed process
        ' id.
        Call New ServiceController("PMPtnEngine").Start()
        Dim enginePid As String = Pid("PMPtnEngine.lock")
        Dim f As New Form1()
        f.ReadEngFiles(Prj & "Demo.PMPrj")
        ' The message text is passed as the assert's failure message, so a refused project reports
        ' why.
        Assert.True(f.Controls("Button1_Start").Enabled, f.Controls("TextBox2_Msg").Text)
        Assert.Contains("Applications : 1" & vbTab & "Groups : " & vbTab & "Shifts/day : 3" & vbTab & "Contact : a@b.c", f.Controls("TextBox2_Msg").Text)
        Assert.Contains("Scan(seconds) : 60" & vbTab & "Inputs : 2", f.Controls("TextBox2_Msg").Text)

        ' Runs the deploy handler by reflection with a Nothing sender, since the form is never
        ' shown.
        GetType(Form1).GetMethod("Button1_Start_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
        Assert.Contains("The project Demo has been deployed successfully.", f.Controls("TextBox2_Msg").Text)
        Assert.Equal("Tag,U1\T1.PV,U1\T2.PV" & vbCrLf & "X Means,1,2", File.ReadAllText(Root & "APP/U1_A/MDL/U1_A.mdl"))
        ' The model gets APP/U1_A/MDL holding its .mdl and .expt, plus sibling DataSrc and Output
        ' folders.
        Assert.True(File.Exists(Root & "APP/U1_A/MDL/U1_A.expt") And Directory.Exists(Root & "APP/U1_A/DataSrc") And Directory.Exists(Root & "APP/U1_A/Output"))
        Assert.Contains("UPDATE=T", File.ReadAllText(Bin & "PMDataCollect.cfg"))
        ' All four service cfg files reach Bin byte for byte.
        Assert.All({"PMPtnEngine", "PMPtnExpert", "PMPtnRate", "PMPtnSimu"}, Sub(c) Assert.Equal(File.ReadAllText(Prj & c & ".cfg"), File.ReadAllText(Bin & c & ".cfg")))
        ' A new pid shows the engine was restarted. The expert was never started by the test, yet
        ' it has a lock file afterwards.
        Assert.NotEqual(enginePid, Pid("PMPtnEngine.lock"))
        Assert.NotEqual("", Pid("PMPtnEngine.lock"))
        Assert.NotEqual("", Pid("PMPtnExpert.lock"))
    End Sub

    <Fact>
    Public Sub ProjectFileThatDoesNotExistIsRefused()
        Dim f As New Form1()
        ' A path into a missing folder and then an empty path both leave Start disabled, and the
        ' text box keeps messages from both calls.
        f.ReadEngFiles(Prj & "none/Demo.PMPrj")
        Assert.False(f.Controls("Button1_Start").Enabled)
        f.ReadEngFiles("")
        Assert.False(f.Controls("Button1_Start").Enabled)
        Assert.Contains("Read configuration file FAILD : " & vbCrLf & Prj & "none/PMPtnEngine.cfg", f.Controls("TextBox2_Msg").Text)
        Assert.Contains("Project File does NOT exist !", f.Controls("TextBox2_Msg").Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each lockFile As String In Directory.GetFiles(Bin, "*.lock")
            Process.Start("kill", File.ReadAllText(lockFile)).WaitForExit()
        Next
        ' The pause after kill gives the processes time to exit before the tree under Root is
        ' deleted.
        Threading.Thread.Sleep(1000)
        Directory.Delete(Root, True)
    End Sub
End Class
