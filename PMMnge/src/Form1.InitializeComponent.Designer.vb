Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Model", 3, 3)
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Data Source", 4, 4)
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Pattern", 5, 5)
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Simulation", 6, 6)
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("App1", 2, 2, New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4})
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Unit1", 1, 1, New System.Windows.Forms.TreeNode() {TreeNode5})
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("GALLENEX Applications", 0, 0, New System.Windows.Forms.TreeNode() {TreeNode6})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TreeView1Folder = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Button2_Previous = New System.Windows.Forms.Button()
        Me.Button1_Next = New System.Windows.Forms.Button()
        Me.Button1_Recovery = New System.Windows.Forms.Button()
        Me.ReoSheet = New unvell.ReoGrid.ReoGridControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.PrjOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.PrjSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindTagToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportTagListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportDataForEmulationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValidationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeployStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WBServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RTDBStatusToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WBServerStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseManagementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextBox2_Msg = New System.Windows.Forms.TextBox()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Col_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Val = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1Folder
        '
        Me.TreeView1Folder.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TreeView1Folder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1Folder.FullRowSelect = True
        Me.TreeView1Folder.HideSelection = False
        Me.TreeView1Folder.ImageIndex = 0
        Me.TreeView1Folder.ImageList = Me.ImageList1
        Me.TreeView1Folder.Location = New System.Drawing.Point(3, 5)
        Me.TreeView1Folder.Name = "TreeView1Folder"
        TreeNode1.ImageIndex = 3
        TreeNode1.Name = "NodeApp0Mdl"
        TreeNode1.NodeFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode1.SelectedImageIndex = 3
        TreeNode1.Text = "Model"
        TreeNode2.ImageIndex = 4
        TreeNode2.Name = "NodeApp0Data"
        TreeNode2.NodeFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode2.SelectedImageIndex = 4
        TreeNode2.Text = "Data Source"
        TreeNode3.ImageIndex = 5
        TreeNode3.Name = "NodeApp0Ptn"
        TreeNode3.NodeFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode3.SelectedImageIndex = 5
        TreeNode3.Text = "Pattern"
        TreeNode4.ImageIndex = 6
        TreeNode4.Name = "NodeApp0Simu"
        TreeNode4.NodeFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode4.SelectedImageIndex = 6
        TreeNode4.Text = "Simulation"
        TreeNode5.ImageIndex = 2
        TreeNode5.Name = "NodeUnit0App0"
        TreeNode5.NodeFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode5.SelectedImageIndex = 2
        TreeNode5.Text = "App1"
        TreeNode6.ImageIndex = 1
        TreeNode6.Name = "NodeUnit0"
        TreeNode6.NodeFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode6.SelectedImageIndex = 1
        TreeNode6.Text = "Unit1"
        TreeNode7.ImageIndex = 0
        TreeNode7.Name = "Node0"
        TreeNode7.NodeFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode7.SelectedImageIndex = 0
        TreeNode7.Text = "GALLENEX Applications"
        Me.TreeView1Folder.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode7})
        Me.TreeView1Folder.SelectedImageIndex = 0
        Me.TreeView1Folder.Size = New System.Drawing.Size(320, 452)
        Me.TreeView1Folder.TabIndex = 2
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "GALLENEX_Icon.png")
        Me.ImageList1.Images.SetKeyName(1, "UnitImage.PNG")
        Me.ImageList1.Images.SetKeyName(2, "Application.png")
        Me.ImageList1.Images.SetKeyName(3, "BigDataModel.png")
        Me.ImageList1.Images.SetKeyName(4, "DataPreprocess.png")
        Me.ImageList1.Images.SetKeyName(5, "Pattern.png")
        Me.ImageList1.Images.SetKeyName(6, "Simulation.ico")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1Folder)
        Me.SplitContainer1.Panel1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button2_Previous)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button1_Next)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button1_Recovery)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ReoSheet)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.Size = New System.Drawing.Size(1298, 464)
        Me.SplitContainer1.SplitterDistance = 330
        Me.SplitContainer1.TabIndex = 3
        '
        'Button2_Previous
        '
        Me.Button2_Previous.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button2_Previous.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.Button2_Previous.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2_Previous.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2_Previous.Location = New System.Drawing.Point(720, 5)
        Me.Button2_Previous.Name = "Button2_Previous"
        Me.Button2_Previous.Size = New System.Drawing.Size(25, 22)
        Me.Button2_Previous.TabIndex = 13
        Me.Button2_Previous.Text = "<"
        Me.Button2_Previous.UseVisualStyleBackColor = False
        '
        'Button1_Next
        '
        Me.Button1_Next.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1_Next.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.Button1_Next.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1_Next.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1_Next.Location = New System.Drawing.Point(760, 5)
        Me.Button1_Next.Name = "Button1_Next"
        Me.Button1_Next.Size = New System.Drawing.Size(25, 22)
        Me.Button1_Next.TabIndex = 12
        Me.Button1_Next.Text = ">"
        Me.Button1_Next.UseVisualStyleBackColor = False
        '
        'Button1_Recovery
        '
        Me.Button1_Recovery.BackColor = System.Drawing.Color.YellowGreen
        Me.Button1_Recovery.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.Button1_Recovery.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1_Recovery.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1_Recovery.Location = New System.Drawing.Point(714, 5)
        Me.Button1_Recovery.Name = "Button1_Recovery"
        Me.Button1_Recovery.Size = New System.Drawing.Size(77, 22)
        Me.Button1_Recovery.TabIndex = 11
        Me.Button1_Recovery.Text = "Recovery"
        Me.Button1_Recovery.UseVisualStyleBackColor = False
        '
        'ReoSheet
        '
        Me.ReoSheet.BackColor = System.Drawing.Color.White
        Me.ReoSheet.ColumnHeaderContextMenuStrip = Nothing
        Me.ReoSheet.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReoSheet.LeadHeaderContextMenuStrip = Nothing
        Me.ReoSheet.Location = New System.Drawing.Point(10, 33)
        Me.ReoSheet.Name = "ReoSheet"
        Me.ReoSheet.RowHeaderContextMenuStrip = Nothing
        Me.ReoSheet.Script = Nothing
        Me.ReoSheet.SheetTabContextMenuStrip = Nothing
        Me.ReoSheet.SheetTabNewButtonVisible = True
        Me.ReoSheet.SheetTabVisible = True
        Me.ReoSheet.SheetTabWidth = 60
        Me.ReoSheet.ShowScrollEndSpacing = True
        Me.ReoSheet.Size = New System.Drawing.Size(944, 424)
        Me.ReoSheet.TabIndex = 10
        Me.ReoSheet.Text = "ReoGridControl1_Mdl"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(532, 19)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "GALLENEX Applications Management System 先进过程模式化应用管理系统"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_No, Me.Col_Val, Me.Col_Desc})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.Location = New System.Drawing.Point(10, 33)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.RowHeadersVisible = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridView1.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridView1.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.Size = New System.Drawing.Size(944, 424)
        Me.DataGridView1.TabIndex = 4
        '
        'PrjOpenFileDialog
        '
        Me.PrjOpenFileDialog.FileName = "PMPrj.PMprj"
        Me.PrjOpenFileDialog.Filter = "Project file(*.PMPrj)|*.PMPrj"
        Me.PrjOpenFileDialog.Title = "Open GALLENEX project file"
        '
        'PrjSaveFileDialog
        '
        Me.PrjSaveFileDialog.CheckPathExists = False
        Me.PrjSaveFileDialog.Filter = "Project file(*.PMPrj)|*.PMPrj"
        Me.PrjSaveFileDialog.Title = "Save as GALLENEX project file"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.OnlineToolStripMenuItem1, Me.WBServerToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1302, 27)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.toolStripSeparator, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.toolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(47, 23)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(185, 30)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(185, 30)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(182, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(185, 30)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Image = CType(resources.GetObject("SaveAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(185, 30)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(182, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(185, 30)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.RemoveToolStripMenuItem, Me.CopyToolStripMenuItem1, Me.PasteToolStripMenuItem1, Me.FindTagToolStripMenuItem, Me.ExportTagListToolStripMenuItem, Me.ImportDataForEmulationToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(109, 23)
        Me.ToolsToolStripMenuItem.Text = "&Applications"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Image = CType(resources.GetObject("AddToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.AddToolStripMenuItem.Text = "&Add Items"
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Image = CType(resources.GetObject("RemoveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.RemoveToolStripMenuItem.Text = "&Remove Item"
        '
        'CopyToolStripMenuItem1
        '
        Me.CopyToolStripMenuItem1.Image = CType(resources.GetObject("CopyToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem1.Name = "CopyToolStripMenuItem1"
        Me.CopyToolStripMenuItem1.Size = New System.Drawing.Size(189, 30)
        Me.CopyToolStripMenuItem1.Text = "&Copy"
        '
        'PasteToolStripMenuItem1
        '
        Me.PasteToolStripMenuItem1.Image = CType(resources.GetObject("PasteToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem1.Name = "PasteToolStripMenuItem1"
        Me.PasteToolStripMenuItem1.Size = New System.Drawing.Size(189, 30)
        Me.PasteToolStripMenuItem1.Text = "&Paste"
        '
        'FindTagToolStripMenuItem
        '
        Me.FindTagToolStripMenuItem.Image = CType(resources.GetObject("FindTagToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FindTagToolStripMenuItem.Name = "FindTagToolStripMenuItem"
        Me.FindTagToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.FindTagToolStripMenuItem.Text = "&Find Tag"
        '
        'ExportTagListToolStripMenuItem
        '
        Me.ExportTagListToolStripMenuItem.Image = CType(resources.GetObject("ExportTagListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportTagListToolStripMenuItem.Name = "ExportTagListToolStripMenuItem"
        Me.ExportTagListToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.ExportTagListToolStripMenuItem.Text = "Export TagList"
        '
        'ImportDataForEmulationToolStripMenuItem
        '
        Me.ImportDataForEmulationToolStripMenuItem.Image = CType(resources.GetObject("ImportDataForEmulationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportDataForEmulationToolStripMenuItem.Name = "ImportDataForEmulationToolStripMenuItem"
        Me.ImportDataForEmulationToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.ImportDataForEmulationToolStripMenuItem.Text = "Set Emulation"
        '
        'OnlineToolStripMenuItem1
        '
        Me.OnlineToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ValidationToolStripMenuItem, Me.DeployStripMenuItem3, Me.BackupToolStripMenuItem, Me.VisualizationToolStripMenuItem})
        Me.OnlineToolStripMenuItem1.Name = "OnlineToolStripMenuItem1"
        Me.OnlineToolStripMenuItem1.Size = New System.Drawing.Size(67, 23)
        Me.OnlineToolStripMenuItem1.Text = "&Online"
        '
        'ValidationToolStripMenuItem
        '
        Me.ValidationToolStripMenuItem.Image = CType(resources.GetObject("ValidationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ValidationToolStripMenuItem.Name = "ValidationToolStripMenuItem"
        Me.ValidationToolStripMenuItem.Size = New System.Drawing.Size(262, 30)
        Me.ValidationToolStripMenuItem.Text = "&Validate"
        '
        'DeployStripMenuItem3
        '
        Me.DeployStripMenuItem3.Image = CType(resources.GetObject("DeployStripMenuItem3.Image"), System.Drawing.Image)
        Me.DeployStripMenuItem3.Name = "DeployStripMenuItem3"
        Me.DeployStripMenuItem3.Size = New System.Drawing.Size(262, 30)
        Me.DeployStripMenuItem3.Text = "&Deploy"
        '
        'BackupToolStripMenuItem
        '
        Me.BackupToolStripMenuItem.Image = CType(resources.GetObject("BackupToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
        Me.BackupToolStripMenuItem.Size = New System.Drawing.Size(262, 30)
        Me.BackupToolStripMenuItem.Text = "&Backup"
        '
        'VisualizationToolStripMenuItem
        '
        Me.VisualizationToolStripMenuItem.Image = CType(resources.GetObject("VisualizationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VisualizationToolStripMenuItem.Name = "VisualizationToolStripMenuItem"
        Me.VisualizationToolStripMenuItem.Size = New System.Drawing.Size(262, 30)
        Me.VisualizationToolStripMenuItem.Text = "Central Control Platform"
        '
        'WBServerToolStripMenuItem
        '
        Me.WBServerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RTDBStatusToolStripMenuItem1, Me.WBServerStatusToolStripMenuItem, Me.LicenseManagementToolStripMenuItem})
        Me.WBServerToolStripMenuItem.Name = "WBServerToolStripMenuItem"
        Me.WBServerToolStripMenuItem.Size = New System.Drawing.Size(75, 23)
        Me.WBServerToolStripMenuItem.Text = "&System"
        '
        'RTDBStatusToolStripMenuItem1
        '
        Me.RTDBStatusToolStripMenuItem1.Image = CType(resources.GetObject("RTDBStatusToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.RTDBStatusToolStripMenuItem1.Name = "RTDBStatusToolStripMenuItem1"
        Me.RTDBStatusToolStripMenuItem1.Size = New System.Drawing.Size(243, 30)
        Me.RTDBStatusToolStripMenuItem1.Text = "&RTDB Status"
        '
        'WBServerStatusToolStripMenuItem
        '
        Me.WBServerStatusToolStripMenuItem.Image = CType(resources.GetObject("WBServerStatusToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WBServerStatusToolStripMenuItem.Name = "WBServerStatusToolStripMenuItem"
        Me.WBServerStatusToolStripMenuItem.Size = New System.Drawing.Size(243, 30)
        Me.WBServerStatusToolStripMenuItem.Text = "&WB Server Status"
        '
        'LicenseManagementToolStripMenuItem
        '
        Me.LicenseManagementToolStripMenuItem.Image = CType(resources.GetObject("LicenseManagementToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LicenseManagementToolStripMenuItem.Name = "LicenseManagementToolStripMenuItem"
        Me.LicenseManagementToolStripMenuItem.Size = New System.Drawing.Size(243, 30)
        Me.LicenseManagementToolStripMenuItem.Text = "&License Management"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripSeparator5, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 23)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(243, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(246, 30)
        Me.AboutToolStripMenuItem.Text = "&About GALLENEX WormBox"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(201, 30)
        Me.UndoToolStripMenuItem.Text = "&Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(201, 30)
        Me.RedoToolStripMenuItem.Text = "&Redo"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(198, 6)
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(198, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(201, 30)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'TextBox2_Msg
        '
        Me.TextBox2_Msg.BackColor = System.Drawing.Color.Gainsboro
        Me.TextBox2_Msg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2_Msg.ForeColor = System.Drawing.Color.Black
        Me.TextBox2_Msg.Location = New System.Drawing.Point(0, 495)
        Me.TextBox2_Msg.MaxLength = 30000
        Me.TextBox2_Msg.Multiline = True
        Me.TextBox2_Msg.Name = "TextBox2_Msg"
        Me.TextBox2_Msg.ReadOnly = True
        Me.TextBox2_Msg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox2_Msg.Size = New System.Drawing.Size(1298, 211)
        Me.TextBox2_Msg.TabIndex = 66
        Me.TextBox2_Msg.WordWrap = False
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(201, 30)
        Me.CutToolStripMenuItem.Text = "Cu&t"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(201, 30)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(201, 30)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'Col_No
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.NullValue = Nothing
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_No.DefaultCellStyle = DataGridViewCellStyle3
        Me.Col_No.FillWeight = 50.0!
        Me.Col_No.HeaderText = "No."
        Me.Col_No.Name = "Col_No"
        Me.Col_No.ReadOnly = True
        Me.Col_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_No.ToolTipText = "Number"
        Me.Col_No.Width = 50
        '
        'Col_Val
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_Val.DefaultCellStyle = DataGridViewCellStyle4
        Me.Col_Val.FillWeight = 520.0!
        Me.Col_Val.HeaderText = "Value"
        Me.Col_Val.Name = "Col_Val"
        Me.Col_Val.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_Val.Width = 520
        '
        'Col_Desc
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_Desc.DefaultCellStyle = DataGridViewCellStyle5
        Me.Col_Desc.FillWeight = 350.0!
        Me.Col_Desc.HeaderText = "Desc"
        Me.Col_Desc.Name = "Col_Desc"
        Me.Col_Desc.ReadOnly = True
        Me.Col_Desc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_Desc.Width = 350
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(1302, 709)
        Me.Controls.Add(Me.TextBox2_Msg)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form1"
        Me.Text = "-"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
