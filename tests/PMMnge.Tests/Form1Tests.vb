Imports System.Collections.Generic
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' PMMnge's main window under Xvfb, started as the program starts it: the default instance
' Form1 (the one the module talks to) on a temp StartupPath that holds the NewPrj template.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "pmmnge" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' f is set only by Start, so Dispose must allow for Nothing, and a test that exits has already
    ''' disposed it.
    ''' </summary>
    Private f As Form1

    Public Sub New()
        ' Each test gets a fresh template copy, so edits and saves never touch the build output.
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NewPrj"), Path.Combine(Dir, "NewPrj"))
        StartupPath = Dir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close()
        Directory.Delete(Dir, True)
    End Sub

    Private Sub Start()
        ' The My.Forms default instance is the one the module talks to; a new Form1 would leave
        ' the module's calls on a different window.
        f = PMMnge.My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
    End Sub

    ' Tree path by indexes under the root: Pick(0, 0, 1) is unit 1, app 1, Data Source.
    Private Function Pick(ParamArray idx() As Integer) As TreeNode
        ' Starts at the root, so Pick() with no indexes selects the root itself.
        Dim n As TreeNode = f.TreeView1Folder.Nodes(0)
        For Each i In idx
            n = n.Nodes(i)
        Next
        ' Setting SelectedNode raises the tree's selection events, which refill the panel grid for
        ' that node.
        f.TreeView1Folder.SelectedNode = n
        Return n
    End Function

    ' Types text into a panel row the way a user does, which ends in CellEndEdit.
    Private Sub Edit(row As Integer, text As String)
        Dim g As DataGridView = f.DataGridView1
        ' CurrentCell must be set first, because BeginEdit edits the current cell and
        ' EditingControl is Nothing until it does.
        g.CurrentCell = g("Col_Val", row)
        g.BeginEdit(False)
        g.EditingControl.Text = text
        g.EndEdit()
    End Sub

    Private Sub Invoke(handler As String)
        ' Calls a private Form1 handler with the form as sender.
        GetType(Form1).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartShowsTheNewProjectTree()
        Start()
        Dim root As TreeNode = f.TreeView1Folder.Nodes(0)
        Assert.Equal("NewUnit1", root.Nodes(0).Text)
        Assert.Equal("NewUnit1_NewApp1", root.Nodes(0).Nodes(0).Text)
        Assert.Equal({"Model", "Data Source", "Pattern", "Simulation"}, root.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal("NewPrj", f.DataGridView1("Col_Val", 0).Value)
        ' The title joins the folder and the project name with a backslash, whatever the platform
        ' separator.
        Assert.Contains(Dir & "\NewPrj", f.Text)
    End Sub

    ' A copy of the template renamed P1, as a user's project.
    Private Function MakeProject() As String
        Dim p As String = Path.Combine(Dir, "P1")
        Directory.CreateDirectory(p)
        For Each src In Directory.GetFiles(Path.Combine(Dir, "NewPrj"))
            ' Only the file names and PRJNAME change, unlike MakeP1 in the CCP tests, so P1 keeps
            ' the template's one input.
            File.WriteAllText(Path.Combine(p, Path.GetFileName(src).Replace("NewPrj", "P1")), File.ReadAllText(src).Replace("PRJNAME=NewPrj", "PRJNAME=P1"))
        Next
        Return Path.Combine(p, "P1.PMprj")
    End Function

    <Fact>
    Public Sub OpenEditSaveAndSaveAs()
        Start()
        Dim prj As String = MakeProject()
        Using New Answers(prj)
            f.OpenToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal("P1", f.DataGridView1("Col_Val", 0).Value)
        Pick(0, 0, 0)
        Dim sheet = f.ReoSheet.CurrentWorksheet
        ' Row 2, column 1 is the first X mean and row 3, column 1 its weight; a tag in row 1,
        ' column 2 adds a second input. The save therefore writes INPUT_NO=2 and 50 and 1 as the
        ' new input's defaults.
        sheet(2, 1) = 61
        sheet(3, 1) = 2
        sheet(1, 2) = "U1\NEW.PV"
        Invoke("ReoSheet_Enter")
        Pick(0, 0, 1)
        Assert.Equal("Engineering high limit", f.DataGridView1("Col_Desc", 7).Value)
        ' Row 7 of Data Source's panel is the engineering high limit, saved as "LIMIT,500," in
        ' PMDataCollect.cfg.
        Edit(7, "500")
        f.SaveToolStripMenuItem.PerformClick()
        Dim dir1 As String = Path.GetDirectoryName(prj)
        Assert.Contains("LIMIT,500,", File.ReadAllText(Path.Combine(dir1, "PMDataCollect.cfg")))
        Assert.Contains("X Means,61,50" & vbCrLf & "X Weights,2,1", File.ReadAllText(Path.Combine(dir1, "NewUnit1_NewApp1.mdl")))
        Assert.Contains("INPUT_NO=2", File.ReadAllText(Path.Combine(dir1, "PMDataCollect.cfg")))

        Using New Answers(Path.Combine(Dir, "P2.PMprj"))
            f.SaveAsToolStripMenuItem.PerformClick()
        End Using
        Assert.Contains("PRJNAME=P2", File.ReadAllText(Path.Combine(Dir, "P2", "P2.PMprj")))
        Assert.Contains("X Means,61", File.ReadAllText(Path.Combine(Dir, "P2", "NewUnit1_NewApp1.mdl")))
        Assert.Equal(Path.Combine(Dir, "P2"), PrjPath)
        For Each cfg In {"PMPtnEngine", "PMPtnExpert", "PMPtnRate", "PMPtnSimu"}
            ' The CRLF after the name shows that PRJNAME is exactly P2, not a longer name starting
            ' with it.
            Assert.Contains("PRJNAME=P2" & vbCrLf, File.ReadAllText(Path.Combine(Dir, "P2", cfg & ".cfg")))
        Next
        Using New Answers(Path.Combine(Dir, "P2", "P2.PMprj"))
            f.OpenToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal("P2", f.DataGridView1("Col_Val", 0).Value)
        ' Two empty columns close up, and the tag after them moves to column 3.
        Pick(0, 0, 0)
        f.ReoSheet.CurrentWorksheet(1, 5) = "U1\FAR.PV"
        Invoke("ReoSheet_Enter")
        Assert.Equal("U1\FAR.PV", f.ReoSheet.CurrentWorksheet(1, 3))
    End Sub

    <Fact>
    Public Sub AddAndRemoveUnitAndApplication()
        Start()
        ' Four Yes answers: add unit, add application, remove application, remove unit; Left = 0
        ' shows each dialog appeared.
        Using a As New Answers("Yes", "Yes", "Yes", "Yes")
            Pick()
            f.AddToolStripMenuItem.PerformClick()
            Assert.Equal("NewUnit2", f.TreeView1Folder.Nodes(0).Nodes(1).Text)
            Pick(1)
            f.AddToolStripMenuItem.PerformClick()
            Assert.Equal("NewUnit2_NewApp2", f.TreeView1Folder.Nodes(0).Nodes(1).Nodes(1).Text)
            Pick(1, 0)
            ' Removing NewUnit2's first application, the template's own, leaves only
            ' NewUnit2_NewApp2.
            f.RemoveToolStripMenuItem.PerformClick()
            Assert.Equal({"NewUnit2_NewApp2"}, f.TreeView1Folder.Nodes(0).Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Pick(0)
            f.RemoveToolStripMenuItem.PerformClick()
            Assert.Equal(0, a.Left)
        End Using
        Assert.Equal({"NewUnit2"}, f.TreeView1Folder.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal(1, NumUnit)
    End Sub

    <Fact>
    Public Sub CopyPasteExportAndFindTag()
        Start()
        Pick(0, 0)
        f.CopyToolStripMenuItem1.PerformClick()
        Pick(0)
        ' Pasting the copied application onto its unit adds it as that unit's second child with a
        ' "-Copy" suffix.
        f.PasteToolStripMenuItem1.PerformClick()
        Assert.Equal("NewUnit1_NewApp1-Copy", f.TreeView1Folder.Nodes(0).Nodes(0).Nodes(1).Text)

        ' The export writes the basic and history tag lists into the open project's folder.
        f.ExportTagListToolStripMenuItem.PerformClick()
        Dim basic As String = File.ReadAllText(Path.Combine(Dir, "NewPrj", "NewPrj_basic.csv"))
        Assert.Contains("NewUnit1\SCORE_STS,0,", basic)
        Assert.True(File.Exists(Path.Combine(Dir, "NewPrj", "NewPrj_his.csv")))

        ' The input box gets the tag name; the message then counts two matches.
        Using New Answers("Preprocessing Tag Name")
            f.FindTagToolStripMenuItem.PerformClick()
        End Using
        Assert.Contains("Found 2 tags", f.TextBox2_Msg.Text)
    End Sub

    <Fact>
    Public Sub ExitClosesAndEmptiesTemp()
        Start()
        Directory.CreateDirectory(Path.Combine(Dir, "Temp"))
        File.WriteAllText(Path.Combine(Dir, "Temp", "x.cfg"), "")
        ' Exit disposes the form and deletes every file in StartupPath's Temp folder.
        f.ExitToolStripMenuItem.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Empty(Directory.GetFiles(Path.Combine(Dir, "Temp")))
    End Sub

    <Fact>
    Public Sub PanelChecksRejectAndAccept()
        Start()
        Pick(0, 0)
        Edit(5, "6")
        Assert.Equal(0, Units(0).MdlPara(0).ScanOffset)
        Assert.Contains("Improper format of line 6", f.TextBox2_Msg.Text)
        Edit(5, "3")
        Assert.Equal(3, Units(0).MdlPara(0).ScanOffset)

        Pick(0, 0, 1)
        Edit(14, "1.5")
        Assert.Equal(0.0, Units(0).MdlPara(0).AlfaLP(0))
        Assert.Contains("Improper format of line 15", f.TextBox2_Msg.Text)
        Edit(14, "0.5")
        Assert.Equal(0.5, Units(0).MdlPara(0).AlfaLP(0))
    End Sub

    <Fact>
    Public Sub SaveThenLoadKeepsAllFiveCfgFiles()
        Start()
        With Units(0).MdlPara(0)
            .EngHiLmt(0) = 500          ' PMDataCollect.cfg
            .EnableRun = "RUN"          ' PMPtnEngine.cfg
            .AlertZero = 3              ' PMPtnExpert.cfg (.expt)
            .PositionWeight(1) = 25     ' PMPtnRate.cfg
            .SimuAmp(0) = 77            ' PMPtnSimu.cfg
        End With
        Units(0).UnitDesc = "Boiler"
        ' SavePrj returns "ok" on success; NewPrj then resets the model to defaults (EngHiLmt
        ' 999999), so the values checked after LoadPrj can only have come from the files.
        Assert.Equal("ok", SavePrj(PrjPath, PrjCfgName, PrjName, True))
        NewPrj()
        Assert.Equal(999999.0, Units(0).MdlPara(0).EngHiLmt(0))
        LoadPrj(True)
        With Units(0).MdlPara(0)
            Assert.Equal({500.0, 3, 25, 77}, {.EngHiLmt(0), .AlertZero, .PositionWeight(1), .SimuAmp(0)})
            Assert.Equal("RUN", .EnableRun)
        End With
        Assert.Equal("Boiler", Units(0).UnitDesc)
    End Sub

    ' A mean typed into the model sheet as a user does (click in, edit, commit) is undone by
    ' Recovery, so the next Save writes the stored value.
    <Fact>
    Public Sub RecoveryUndoesAModelSheetEdit()
        Start()
        Dim prj As String = MakeProject()
        Using New Answers(prj)
            f.OpenToolStripMenuItem.PerformClick()
        End Using
        Pick(0, 0, 0)
        ' The sheet's first child control is the grid a user types into.
        Dim v = CType(f.ReoSheet.Controls(0), DataGridView)
        Using New Answers("No", "No")   ' No to the create-model question each time the sheet is entered
            v.Focus()
            v.CurrentCell = v(1, 2)
            v.BeginEdit(False)
            v.EditingControl.Text = "99"
            v.EndEdit()
        End Using
        f.Button1_Recovery.PerformClick()
        ' Recovery restores the stored mean 50 in place of the typed 99, and the save then writes
        ' it.
        Assert.Equal(50.0, f.ReoSheet.CurrentWorksheet(2, 1))
        f.SaveToolStripMenuItem.PerformClick()
        Assert.Contains("X Means,50" & vbCrLf, File.ReadAllText(Path.Combine(Path.GetDirectoryName(prj), "NewUnit1_NewApp1.mdl")))
    End Sub
End Class
