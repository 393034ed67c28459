Imports System.IO

''' <summary>
''' The main window's project tree, message box and the File and Applications menu handlers
''' that join the module's project methods (NewPrj, LoadPrj, SavePrj, SaveasPrj, AddItem,
''' RemoveItem).
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one line to the message box under the panels.
    ''' </summary>
    Public Sub ShowMsg(ByVal msg As String)
        TextBox2_Msg.AppendText(msg & vbCrLf)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree: root, the units in ActUnit order, their applications and under each
    ''' application the four folders of LabelDesc; then selects the node of the current selection.
    ''' </summary>
    Public Sub InitTreePanel()
        Dim rootNode, unitNode, appNode As TreeNode
        Dim u, a, f As Integer

        TreeView1Folder.BeginUpdate()
        TreeView1Folder.Nodes.Clear()
        rootNode = TreeView1Folder.Nodes.Add("Node0", "GALLENEX Applications", 0, 0)
        For u = 0 To NumUnit - 1
            unitNode = rootNode.Nodes.Add("NodeUnit" & u, Units(ActUnit(u)).UnitName, 1, 1)
            For a = 0 To Units(ActUnit(u)).NumMdl - 1
                appNode = unitNode.Nodes.Add("NodeUnit" & u & "App" & a, Units(ActUnit(u)).MdlPara(a).NameMdl, 2, 2)
                For f = 0 To UBound(LabelDesc)
                    appNode.Nodes.Add("NodeApp" & a & "Folder" & f, LabelDesc(f), 3 + f, 3 + f)
                Next
            Next
            unitNode.Expand()
        Next
        rootNode.Expand()
        TreeView1Folder.EndUpdate()

        SetSelectedNode()
    End Sub

    ''' <summary>
    ''' Selects the tree node of SelectedUnitIndex / SelectedApp / SelectedChildFolder (the root
    ''' when no unit is selected) and keeps it in theLastNode.
    ''' </summary>
    Public Sub SetSelectedNode()
        Dim node As TreeNode = TreeView1Folder.Nodes(0)

        If SelectedRoot = False And SelectedUnitIndex >= 0 And SelectedUnitIndex < node.Nodes.Count Then
            node = node.Nodes(SelectedUnitIndex)
            If SelectedApp >= 0 And SelectedApp < node.Nodes.Count Then
                node = node.Nodes(SelectedApp)
                If SelectedChildFolder >= 0 And SelectedChildFolder < node.Nodes.Count Then node = node.Nodes(SelectedChildFolder)
            End If
        End If

        theLastNode = node
        TreeView1Folder.SelectedNode = node
        node.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Shows the current unit and application names in the tree (they are edited in the panels).
    ''' </summary>
    Public Sub RefreshTreePanel()
        Dim u, a As Integer
        Dim rootNode As TreeNode = TreeView1Folder.Nodes(0)

        For u = 0 To Math.Min(NumUnit, rootNode.Nodes.Count) - 1
            rootNode.Nodes(u).Text = Units(ActUnit(u)).UnitName
            For a = 0 To Math.Min(Units(ActUnit(u)).NumMdl, rootNode.Nodes(u).Nodes.Count) - 1
                rootNode.Nodes(u).Nodes(a).Text = Units(ActUnit(u)).MdlPara(a).NameMdl
            Next
        Next
        If TreeView1Folder.SelectedNode IsNot Nothing Then TreeView1Folder.SelectedNode.EnsureVisible()
    End Sub

    Private Sub TreeView1Folder_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1Folder.AfterSelect
        theLastNode = e.Node
        GetSelectedNode(e.Node)
        RefreshPanel()
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        ModifyPanel(e.RowIndex)
        RefreshTreePanel()
    End Sub

    ''' <summary>
    ''' Asks where to save the project (the name typed becomes the project name, PrjName by
    ''' default) and creates the project folder, named as the project, there. Sets newPrjPath,
    ''' newPrjName and newPrjCfgName; False when the user cancels or the folder can't be made.
    ''' </summary>
    Public Function CreateNewFolder() As Boolean
        PrjSaveFileDialog.FileName = PrjName & ".PMprj"
        If PrjSaveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False

        Try
            newPrjName = Path.GetFileNameWithoutExtension(PrjSaveFileDialog.FileName)
            newPrjPath = Path.Combine(Path.GetDirectoryName(PrjSaveFileDialog.FileName), newPrjName)
            newPrjCfgName = newPrjName & ".PMprj"
            My.Computer.FileSystem.CreateDirectory(newPrjPath)
            Return True
        Catch ex As Exception
            ShowMsg("Can NOT create project folder " & newPrjPath & " : " & ex.Message)
            Return False
        End Try
    End Function

    ' The window opens on a new project, as File > New makes one.
    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Me.Load, NewToolStripMenuItem.Click
        NewPrj()
        InitTreePanel()
        RefreshPanel()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        LoadPrj(False)
        InitTreePanel()
        GetSelectedNode(theLastNode)
        RefreshPanel()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        SavePrj(PrjPath, PrjCfgName, PrjName, False)
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveasPrj()
        RefreshPanel()
    End Sub

    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        AddItem()
        InitTreePanel()
        GetSelectedNode(theLastNode)
        RefreshPanel()
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        RemoveItem()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ClearTempFolder()
        Catch ex As Exception
        End Try
    End Sub

End Class
