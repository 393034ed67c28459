Imports AxDBCOMMOCXLibFC7

Partial Class MngrCCP
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MngrCCP))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label14_TotInputs = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label23_BrkDnAppNum = New System.Windows.Forms.Label()
        Me.PictureBox24 = New System.Windows.Forms.PictureBox()
        Me.PictureBox28_WB_grn = New System.Windows.Forms.PictureBox()
        Me.PictureBox27_WB_yel = New System.Windows.Forms.PictureBox()
        Me.PictureBox23_DB_Yel = New System.Windows.Forms.PictureBox()
        Me.PictureBox25_DB_Grn = New System.Windows.Forms.PictureBox()
        Me.Label62_GrpScore = New System.Windows.Forms.Label()
        Me.Label65_Offset = New System.Windows.Forms.Label()
        Me.Label61_GrpName = New System.Windows.Forms.Label()
        Me.PictureBox9_AppMdlSts_grn = New System.Windows.Forms.PictureBox()
        Me.PictureBox22__Grp6 = New System.Windows.Forms.PictureBox()
        Me.Label64_ScanRate = New System.Windows.Forms.Label()
        Me.PictureBox11_AppMdlSts_gry = New System.Windows.Forms.PictureBox()
        Me.PictureBox21__Grp5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox20__Grp4 = New System.Windows.Forms.PictureBox()
        Me.Label53_AppMdlSts = New System.Windows.Forms.Label()
        Me.PictureBox19__Grp3 = New System.Windows.Forms.PictureBox()
        Me.Label52_mode = New System.Windows.Forms.Label()
        Me.PictureBox18_Grp2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10_Grp1 = New System.Windows.Forms.PictureBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label32_ShiftLength = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label41_End = New System.Windows.Forms.Label()
        Me.Label40_Start = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38_CurrentGrp = New System.Windows.Forms.Label()
        Me.Label8_Position = New System.Windows.Forms.Label()
        Me.Label31_SubAppNum = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28_DbPtNum = New System.Windows.Forms.Label()
        Me.Label27_AppNum = New System.Windows.Forms.Label()
        Me.Label37_PosionName = New System.Windows.Forms.Label()
        Me.Label26_UnitNum = New System.Windows.Forms.Label()
        Me.Label25_PrjName = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ComboBox4_App = New System.Windows.Forms.ComboBox()
        Me.ComboBox1_unit = New System.Windows.Forms.ComboBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label2_prjTitle = New System.Windows.Forms.Label()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.Label9_STUPsts = New System.Windows.Forms.Label()
        Me.PictureBox_WB = New System.Windows.Forms.PictureBox()
        Me.Label9_AppTitle = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34_AveScore = New System.Windows.Forms.Label()
        Me.Label42_OptCoord = New System.Windows.Forms.Label()
        Me.Label54_StupCond = New System.Windows.Forms.Label()
        Me.Label22_ElapsedTime = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox3_Z = New System.Windows.Forms.TextBox()
        Me.TextBox1_Transition = New System.Windows.Forms.TextBox()
        Me.TextBox2_Y = New System.Windows.Forms.TextBox()
        Me.Button1_download = New System.Windows.Forms.Button()
        Me.TextBox1_Trigger = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBox1_X = New System.Windows.Forms.TextBox()
        Me.PictureBox15_SSInd_yel = New System.Windows.Forms.PictureBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.PictureBox16_SSInd_Red = New System.Windows.Forms.PictureBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox17_SSInd_Grn = New System.Windows.Forms.PictureBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.PictureBox12_PtnInd_Yel = New System.Windows.Forms.PictureBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.DataGridView1_Ptn = New System.Windows.Forms.DataGridView()
        Me.PictureBox13_PtnIndRed = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PictureBox14_PtnInd_Grn = New System.Windows.Forms.PictureBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.DataGridView2_input = New System.Windows.Forms.DataGridView()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ListBox3_Opt = New System.Windows.Forms.ListBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox3_Input = New System.Windows.Forms.ComboBox()
        Me.ListBox2_SS = New System.Windows.Forms.ListBox()
        Me.Label50_Trigger = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.ListBox1_Ptn = New System.Windows.Forms.ListBox()
        Me.Label48_Transition = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label21_OutNum = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label3_Time = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label2_loading = New System.Windows.Forms.Label()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AxDbCommOcxFC71 = New AxDBCOMMOCXLibFC7.AxDbCommOcxFC7()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox28_WB_grn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox27_WB_yel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox23_DB_Yel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox25_DB_Grn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9_AppMdlSts_grn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox22__Grp6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11_AppMdlSts_gry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox21__Grp5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox20__Grp4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox19__Grp3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox18_Grp2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10_Grp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.PictureBox_WB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15_SSInd_yel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16_SSInd_Red, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox17_SSInd_Grn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12_PtnInd_Yel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1_Ptn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13_PtnIndRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14_PtnInd_Grn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2_input, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxDbCommOcxFC71, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(599, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "GALLENEX Central Control Platform"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(9, 44)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label14_TotInputs)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label23_BrkDnAppNum)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox24)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox28_WB_grn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox27_WB_yel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox23_DB_Yel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox25_DB_Grn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label62_GrpScore)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label65_Offset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label61_GrpName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox9_AppMdlSts_grn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox22__Grp6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label64_ScanRate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox11_AppMdlSts_gry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox21__Grp5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox20__Grp4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label53_AppMdlSts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox19__Grp3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label52_mode)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox18_Grp2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox10_Grp1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label60)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label59)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label58)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label57)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label56)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label55)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label32_ShiftLength)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label51)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label41_End)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label40_Start)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label39)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label38_CurrentGrp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label8_Position)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label31_SubAppNum)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label29)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label28_DbPtNum)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label27_AppNum)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label37_PosionName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label26_UnitNum)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label25_PrjName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label24)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ComboBox4_App)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ComboBox1_unit)
        Me.SplitContainer1.Panel1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1430, 666)
        Me.SplitContainer1.SplitterDistance = 185
        Me.SplitContainer1.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(2, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 16)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "Project: "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 614)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 18)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "-----------------------------------"
        '
        'Label14_TotInputs
        '
        Me.Label14_TotInputs.AutoSize = True
        Me.Label14_TotInputs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14_TotInputs.Location = New System.Drawing.Point(10, 131)
        Me.Label14_TotInputs.Name = "Label14_TotInputs"
        Me.Label14_TotInputs.Size = New System.Drawing.Size(107, 16)
        Me.Label14_TotInputs.TabIndex = 75
        Me.Label14_TotInputs.Text = "Total Inputs:  999"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(0, 241)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "Group Score"
        '
        'Label23_BrkDnAppNum
        '
        Me.Label23_BrkDnAppNum.AutoSize = True
        Me.Label23_BrkDnAppNum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23_BrkDnAppNum.Location = New System.Drawing.Point(19, 450)
        Me.Label23_BrkDnAppNum.Name = "Label23_BrkDnAppNum"
        Me.Label23_BrkDnAppNum.Size = New System.Drawing.Size(135, 16)
        Me.Label23_BrkDnAppNum.TabIndex = 71
        Me.Label23_BrkDnAppNum.Text = "88        0        0       0"
        '
        'PictureBox24
        '
        Me.PictureBox24.BackColor = System.Drawing.Color.Pink
        Me.PictureBox24.Image = CType(resources.GetObject("PictureBox24.Image"), System.Drawing.Image)
        Me.PictureBox24.Location = New System.Drawing.Point(9, 417)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(165, 16)
        Me.PictureBox24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox24.TabIndex = 70
        Me.PictureBox24.TabStop = False
        '
        'PictureBox28_WB_grn
        '
        Me.PictureBox28_WB_grn.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox28_WB_grn.Image = CType(resources.GetObject("PictureBox28_WB_grn.Image"), System.Drawing.Image)
        Me.PictureBox28_WB_grn.Location = New System.Drawing.Point(90, 363)
        Me.PictureBox28_WB_grn.Name = "PictureBox28_WB_grn"
        Me.PictureBox28_WB_grn.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox28_WB_grn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox28_WB_grn.TabIndex = 69
        Me.PictureBox28_WB_grn.TabStop = False
        '
        'PictureBox27_WB_yel
        '
        Me.PictureBox27_WB_yel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox27_WB_yel.Image = CType(resources.GetObject("PictureBox27_WB_yel.Image"), System.Drawing.Image)
        Me.PictureBox27_WB_yel.Location = New System.Drawing.Point(90, 363)
        Me.PictureBox27_WB_yel.Name = "PictureBox27_WB_yel"
        Me.PictureBox27_WB_yel.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox27_WB_yel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox27_WB_yel.TabIndex = 68
        Me.PictureBox27_WB_yel.TabStop = False
        '
        'PictureBox23_DB_Yel
        '
        Me.PictureBox23_DB_Yel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox23_DB_Yel.Image = CType(resources.GetObject("PictureBox23_DB_Yel.Image"), System.Drawing.Image)
        Me.PictureBox23_DB_Yel.Location = New System.Drawing.Point(19, 363)
        Me.PictureBox23_DB_Yel.Name = "PictureBox23_DB_Yel"
        Me.PictureBox23_DB_Yel.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox23_DB_Yel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox23_DB_Yel.TabIndex = 67
        Me.PictureBox23_DB_Yel.TabStop = False
        '
        'PictureBox25_DB_Grn
        '
        Me.PictureBox25_DB_Grn.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox25_DB_Grn.Image = CType(resources.GetObject("PictureBox25_DB_Grn.Image"), System.Drawing.Image)
        Me.PictureBox25_DB_Grn.Location = New System.Drawing.Point(19, 363)
        Me.PictureBox25_DB_Grn.Name = "PictureBox25_DB_Grn"
        Me.PictureBox25_DB_Grn.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox25_DB_Grn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox25_DB_Grn.TabIndex = 65
        Me.PictureBox25_DB_Grn.TabStop = False
        '
        'Label62_GrpScore
        '
        Me.Label62_GrpScore.AutoSize = True
        Me.Label62_GrpScore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62_GrpScore.Location = New System.Drawing.Point(13, 259)
        Me.Label62_GrpScore.Name = "Label62_GrpScore"
        Me.Label62_GrpScore.Size = New System.Drawing.Size(163, 14)
        Me.Label62_GrpScore.TabIndex = 63
        Me.Label62_GrpScore.Text = "99.5  90.9  90.9  90.9  88.8  88.8"
        '
        'Label65_Offset
        '
        Me.Label65_Offset.AutoSize = True
        Me.Label65_Offset.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65_Offset.Location = New System.Drawing.Point(117, 574)
        Me.Label65_Offset.Name = "Label65_Offset"
        Me.Label65_Offset.Size = New System.Drawing.Size(57, 16)
        Me.Label65_Offset.TabIndex = 41
        Me.Label65_Offset.Text = "Offset: 0"
        '
        'Label61_GrpName
        '
        Me.Label61_GrpName.AutoSize = True
        Me.Label61_GrpName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61_GrpName.Location = New System.Drawing.Point(10, 318)
        Me.Label61_GrpName.Name = "Label61_GrpName"
        Me.Label61_GrpName.Size = New System.Drawing.Size(129, 16)
        Me.Label61_GrpName.TabIndex = 62
        Me.Label61_GrpName.Text = "[A] [B] [C] [D] [E] [F]"
        '
        'PictureBox9_AppMdlSts_grn
        '
        Me.PictureBox9_AppMdlSts_grn.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox9_AppMdlSts_grn.Image = CType(resources.GetObject("PictureBox9_AppMdlSts_grn.Image"), System.Drawing.Image)
        Me.PictureBox9_AppMdlSts_grn.Location = New System.Drawing.Point(13, 537)
        Me.PictureBox9_AppMdlSts_grn.Name = "PictureBox9_AppMdlSts_grn"
        Me.PictureBox9_AppMdlSts_grn.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox9_AppMdlSts_grn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox9_AppMdlSts_grn.TabIndex = 35
        Me.PictureBox9_AppMdlSts_grn.TabStop = False
        '
        'PictureBox22__Grp6
        '
        Me.PictureBox22__Grp6.BackColor = System.Drawing.Color.Pink
        Me.PictureBox22__Grp6.Location = New System.Drawing.Point(150, 276)
        Me.PictureBox22__Grp6.Name = "PictureBox22__Grp6"
        Me.PictureBox22__Grp6.Size = New System.Drawing.Size(24, 39)
        Me.PictureBox22__Grp6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox22__Grp6.TabIndex = 61
        Me.PictureBox22__Grp6.TabStop = False
        '
        'Label64_ScanRate
        '
        Me.Label64_ScanRate.AutoSize = True
        Me.Label64_ScanRate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64_ScanRate.Location = New System.Drawing.Point(9, 574)
        Me.Label64_ScanRate.Name = "Label64_ScanRate"
        Me.Label64_ScanRate.Size = New System.Drawing.Size(84, 16)
        Me.Label64_ScanRate.TabIndex = 40
        Me.Label64_ScanRate.Text = "Scan Rate: 6"
        '
        'PictureBox11_AppMdlSts_gry
        '
        Me.PictureBox11_AppMdlSts_gry.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox11_AppMdlSts_gry.Image = CType(resources.GetObject("PictureBox11_AppMdlSts_gry.Image"), System.Drawing.Image)
        Me.PictureBox11_AppMdlSts_gry.Location = New System.Drawing.Point(13, 537)
        Me.PictureBox11_AppMdlSts_gry.Name = "PictureBox11_AppMdlSts_gry"
        Me.PictureBox11_AppMdlSts_gry.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox11_AppMdlSts_gry.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox11_AppMdlSts_gry.TabIndex = 25
        Me.PictureBox11_AppMdlSts_gry.TabStop = False
        '
        'PictureBox21__Grp5
        '
        Me.PictureBox21__Grp5.BackColor = System.Drawing.Color.DimGray
        Me.PictureBox21__Grp5.Location = New System.Drawing.Point(123, 276)
        Me.PictureBox21__Grp5.Name = "PictureBox21__Grp5"
        Me.PictureBox21__Grp5.Size = New System.Drawing.Size(24, 39)
        Me.PictureBox21__Grp5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox21__Grp5.TabIndex = 60
        Me.PictureBox21__Grp5.TabStop = False
        '
        'PictureBox20__Grp4
        '
        Me.PictureBox20__Grp4.BackColor = System.Drawing.Color.Aquamarine
        Me.PictureBox20__Grp4.Location = New System.Drawing.Point(94, 276)
        Me.PictureBox20__Grp4.Name = "PictureBox20__Grp4"
        Me.PictureBox20__Grp4.Size = New System.Drawing.Size(25, 39)
        Me.PictureBox20__Grp4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox20__Grp4.TabIndex = 59
        Me.PictureBox20__Grp4.TabStop = False
        '
        'Label53_AppMdlSts
        '
        Me.Label53_AppMdlSts.AutoSize = True
        Me.Label53_AppMdlSts.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53_AppMdlSts.Location = New System.Drawing.Point(40, 537)
        Me.Label53_AppMdlSts.Name = "Label53_AppMdlSts"
        Me.Label53_AppMdlSts.Size = New System.Drawing.Size(77, 16)
        Me.Label53_AppMdlSts.TabIndex = 22
        Me.Label53_AppMdlSts.Text = "Status: Run"
        '
        'PictureBox19__Grp3
        '
        Me.PictureBox19__Grp3.BackColor = System.Drawing.Color.Sienna
        Me.PictureBox19__Grp3.Location = New System.Drawing.Point(67, 276)
        Me.PictureBox19__Grp3.Name = "PictureBox19__Grp3"
        Me.PictureBox19__Grp3.Size = New System.Drawing.Size(25, 39)
        Me.PictureBox19__Grp3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox19__Grp3.TabIndex = 58
        Me.PictureBox19__Grp3.TabStop = False
        '
        'Label52_mode
        '
        Me.Label52_mode.AutoSize = True
        Me.Label52_mode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52_mode.Location = New System.Drawing.Point(9, 558)
        Me.Label52_mode.Name = "Label52_mode"
        Me.Label52_mode.Size = New System.Drawing.Size(106, 16)
        Me.Label52_mode.TabIndex = 21
        Me.Label52_mode.Text = "Mode: Emulation"
        '
        'PictureBox18_Grp2
        '
        Me.PictureBox18_Grp2.BackColor = System.Drawing.Color.RoyalBlue
        Me.PictureBox18_Grp2.Location = New System.Drawing.Point(41, 276)
        Me.PictureBox18_Grp2.Name = "PictureBox18_Grp2"
        Me.PictureBox18_Grp2.Size = New System.Drawing.Size(numHist, 39)
        Me.PictureBox18_Grp2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox18_Grp2.TabIndex = 57
        Me.PictureBox18_Grp2.TabStop = False
        '
        'PictureBox10_Grp1
        '
        Me.PictureBox10_Grp1.BackColor = System.Drawing.Color.Chartreuse
        Me.PictureBox10_Grp1.Location = New System.Drawing.Point(13, 276)
        Me.PictureBox10_Grp1.Name = "PictureBox10_Grp1"
        Me.PictureBox10_Grp1.Size = New System.Drawing.Size(25, 39)
        Me.PictureBox10_Grp1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox10_Grp1.TabIndex = 56
        Me.PictureBox10_Grp1.TabStop = False
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(0, 468)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(183, 18)
        Me.Label60.TabIndex = 55
        Me.Label60.Text = "-----------------------------------"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(2, 82)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(183, 18)
        Me.Label59.TabIndex = 54
        Me.Label59.Text = "-----------------------------------"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(113, 363)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(30, 16)
        Me.Label58.TabIndex = 52
        Me.Label58.Text = "WB"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(38, 363)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(42, 16)
        Me.Label57.TabIndex = 51
        Me.Label57.Text = "RTDB"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(133, 434)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(41, Bias)
        Me.Label56.TabIndex = 50
        Me.Label56.Text = "Standby"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 340)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 16)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Status"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(100, 434)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(31, Bias)
        Me.Label55.TabIndex = 49
        Me.Label55.Text = "Alarm"
        '
        'Label32_ShiftLength
        '
        Me.Label32_ShiftLength.AutoSize = True
        Me.Label32_ShiftLength.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32_ShiftLength.Location = New System.Drawing.Point(10, 167)
        Me.Label32_ShiftLength.Name = "Label32_ShiftLength"
        Me.Label32_ShiftLength.Size = New System.Drawing.Size(168, 16)
        Me.Label32_ShiftLength.TabIndex = 45
        Me.Label32_ShiftLength.Text = "Shift hrs: [6.5][6.5][6.5][4.5]"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(52, 434)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(39, Bias)
        Me.Label51.TabIndex = 48
        Me.Label51.Text = "PreAlert"
        '
        'Label41_End
        '
        Me.Label41_End.AutoSize = True
        Me.Label41_End.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41_End.Location = New System.Drawing.Point(27, 217)
        Me.Label41_End.Name = "Label41_End"
        Me.Label41_End.Size = New System.Drawing.Size(118, 14)
        Me.Label41_End.TabIndex = 43
        Me.Label41_End.Text = "End: 2012/8/9 20:00:00"
        '
        'Label40_Start
        '
        Me.Label40_Start.AutoSize = True
        Me.Label40_Start.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40_Start.Location = New System.Drawing.Point(27, 201)
        Me.Label40_Start.Name = "Label40_Start"
        Me.Label40_Start.Size = New System.Drawing.Size(117, 14)
        Me.Label40_Start.TabIndex = 42
        Me.Label40_Start.Text = "Start: 2012/8/9 8:00:00"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(9, 434)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(37, Bias)
        Me.Label39.TabIndex = 47
        Me.Label39.Text = "Normal"
        '
        'Label38_CurrentGrp
        '
        Me.Label38_CurrentGrp.AutoSize = True
        Me.Label38_CurrentGrp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38_CurrentGrp.Location = New System.Drawing.Point(10, 183)
        Me.Label38_CurrentGrp.Name = "Label38_CurrentGrp"
        Me.Label38_CurrentGrp.Size = New System.Drawing.Size(133, 16)
        Me.Label38_CurrentGrp.TabIndex = 40
        Me.Label38_CurrentGrp.Text = "Current shift: Group A"
        '
        'Label8_Position
        '
        Me.Label8_Position.AutoSize = True
        Me.Label8_Position.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8_Position.Location = New System.Drawing.Point(10, 147)
        Me.Label8_Position.Name = "Label8_Position"
        Me.Label8_Position.Size = New System.Drawing.Size(77, 16)
        Me.Label8_Position.TabIndex = 21
        Me.Label8_Position.Text = "Positions: 4"
        '
        'Label31_SubAppNum
        '
        Me.Label31_SubAppNum.AutoSize = True
        Me.Label31_SubAppNum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31_SubAppNum.Location = New System.Drawing.Point(0, 394)
        Me.Label31_SubAppNum.Name = "Label31_SubAppNum"
        Me.Label31_SubAppNum.Size = New System.Drawing.Size(101, 16)
        Me.Label31_SubAppNum.TabIndex = 17
        Me.Label31_SubAppNum.Text = "Applications: 8"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Enabled = False
        Me.RadioButton1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(2, 635)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(104, 20)
        Me.RadioButton1.TabIndex = 53
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Test Function"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(0, 105)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(37, 16)
        Me.Label29.TabIndex = Bias
        Me.Label29.Text = "Unit "
        '
        'Label28_DbPtNum
        '
        Me.Label28_DbPtNum.AutoSize = True
        Me.Label28_DbPtNum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28_DbPtNum.Location = New System.Drawing.Point(12, 66)
        Me.Label28_DbPtNum.Name = "Label28_DbPtNum"
        Me.Label28_DbPtNum.Size = New System.Drawing.Size(103, 16)
        Me.Label28_DbPtNum.TabIndex = 14
        Me.Label28_DbPtNum.Text = "DB Points: 6590"
        '
        'Label27_AppNum
        '
        Me.Label27_AppNum.AutoSize = True
        Me.Label27_AppNum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27_AppNum.Location = New System.Drawing.Point(75, 50)
        Me.Label27_AppNum.Name = "Label27_AppNum"
        Me.Label27_AppNum.Size = New System.Drawing.Size(101, 16)
        Me.Label27_AppNum.TabIndex = 13
        Me.Label27_AppNum.Text = "Applications: 20"
        '
        'Label37_PosionName
        '
        Me.Label37_PosionName.AutoSize = True
        Me.Label37_PosionName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37_PosionName.Location = New System.Drawing.Point(10, 599)
        Me.Label37_PosionName.Name = "Label37_PosionName"
        Me.Label37_PosionName.Size = New System.Drawing.Size(98, 16)
        Me.Label37_PosionName.TabIndex = 11
        Me.Label37_PosionName.Text = "Position: RXRG"
        '
        'Label26_UnitNum
        '
        Me.Label26_UnitNum.AutoSize = True
        Me.Label26_UnitNum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26_UnitNum.Location = New System.Drawing.Point(12, 50)
        Me.Label26_UnitNum.Name = "Label26_UnitNum"
        Me.Label26_UnitNum.Size = New System.Drawing.Size(53, 16)
        Me.Label26_UnitNum.TabIndex = 12
        Me.Label26_UnitNum.Text = "Units: 2"
        '
        'Label25_PrjName
        '
        Me.Label25_PrjName.AutoSize = True
        Me.Label25_PrjName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25_PrjName.Location = New System.Drawing.Point(10, 21)
        Me.Label25_PrjName.Name = "Label25_PrjName"
        Me.Label25_PrjName.Size = New System.Drawing.Size(118, 16)
        Me.Label25_PrjName.TabIndex = 11
        Me.Label25_PrjName.Text = "WB project name"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(0, 487)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 16)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Application"
        '
        'ComboBox4_App
        '
        Me.ComboBox4_App.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox4_App.FormattingEnabled = True
        Me.ComboBox4_App.Location = New System.Drawing.Point(13, 510)
        Me.ComboBox4_App.Name = "ComboBox4_App"
        Me.ComboBox4_App.Size = New System.Drawing.Size(161, 24)
        Me.ComboBox4_App.TabIndex = 5
        '
        'ComboBox1_unit
        '
        Me.ComboBox1_unit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1_unit.FormattingEnabled = True
        Me.ComboBox1_unit.Items.AddRange(New Object() {"Unit1", "Unit2"})
        Me.ComboBox1_unit.Location = New System.Drawing.Point(41, 103)
        Me.ComboBox1_unit.Name = "ComboBox1_unit"
        Me.ComboBox1_unit.Size = New System.Drawing.Size(133, 24)
        Me.ComboBox1_unit.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label2_prjTitle)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(1241, 666)
        Me.SplitContainer2.SplitterDistance = 32
        Me.SplitContainer2.TabIndex = 0
        '
        'Label2_prjTitle
        '
        Me.Label2_prjTitle.AutoSize = True
        Me.Label2_prjTitle.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_prjTitle.Location = New System.Drawing.Point(375, 10)
        Me.Label2_prjTitle.Name = "Label2_prjTitle"
        Me.Label2_prjTitle.Size = New System.Drawing.Size(256, 18)
        Me.Label2_prjTitle.TabIndex = 0
        Me.Label2_prjTitle.Text = "FCC Unit Advanced Pattern System"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label9_STUPsts)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label2_loading)
        Me.SplitContainer3.Panel1.Controls.Add(Me.PictureBox_WB)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label9_AppTitle)
        Me.SplitContainer3.Panel1.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label35)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label34_AveScore)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label42_OptCoord)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label54_StupCond)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label22_ElapsedTime)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.TextBox3_Z)
        Me.SplitContainer3.Panel2.Controls.Add(Me.TextBox1_Transition)
        Me.SplitContainer3.Panel2.Controls.Add(Me.TextBox2_Y)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Button1_download)
        Me.SplitContainer3.Panel2.Controls.Add(Me.TextBox1_Trigger)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label46)
        Me.SplitContainer3.Panel2.Controls.Add(Me.TextBox1_X)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBox15_SSInd_yel)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label45)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBox16_SSInd_Red)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label44)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBox17_SSInd_Grn)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label43)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBox12_PtnInd_Yel)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label47)
        Me.SplitContainer3.Panel2.Controls.Add(Me.DataGridView1_Ptn)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBox13_PtnIndRed)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label12)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBox14_PtnInd_Grn)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label36)
        Me.SplitContainer3.Panel2.Controls.Add(Me.DataGridView2_input)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label19)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ListBox3_Opt)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label16)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ComboBox3_Input)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ListBox2_SS)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label50_Trigger)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label11)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label49)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ListBox1_Ptn)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label48_Transition)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label21_OutNum)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label10)
        Me.SplitContainer3.Panel2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer3.Size = New System.Drawing.Size(1241, 630)
        Me.SplitContainer3.SplitterDistance = 577
        Me.SplitContainer3.TabIndex = 0
        '
        'Label9_STUPsts
        '
        Me.Label9_STUPsts.AutoSize = True
        Me.Label9_STUPsts.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9_STUPsts.Location = New System.Drawing.Point(3, 554)
        Me.Label9_STUPsts.Name = "Label9_STUPsts"
        Me.Label9_STUPsts.Size = New System.Drawing.Size(273, 16)
        Me.Label9_STUPsts.TabIndex = 60
        Me.Label9_STUPsts.Text = "Process STUP status: SHDN/Starting/Started"
        '
        'PictureBox_WB
        '
        Me.PictureBox_WB.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox_WB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox_WB.Image = CType(resources.GetObject("PictureBox_WB.Image"), System.Drawing.Image)
        Me.PictureBox_WB.Location = New System.Drawing.Point(2, YbiasTop)
        Me.PictureBox_WB.Name = "PictureBox_WB"
        Me.PictureBox_WB.Size = New System.Drawing.Size(568, PicBoxBtomLeft)
        Me.PictureBox_WB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_WB.TabIndex = 6
        Me.PictureBox_WB.TabStop = False
        '
        'Label9_AppTitle
        '
        Me.Label9_AppTitle.AutoSize = True
        Me.Label9_AppTitle.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9_AppTitle.Location = New System.Drawing.Point(146, 2)
        Me.Label9_AppTitle.Name = "Label9_AppTitle"
        Me.Label9_AppTitle.Size = New System.Drawing.Size(248, 16)
        Me.Label9_AppTitle.TabIndex = 5
        Me.Label9_AppTitle.Text = "Application: Reactor and Regenerator"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(408, 552)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(106, 16)
        Me.Label35.TabIndex = 28
        Me.Label35.Text = "Ave Performance"
        '
        'Label34_AveScore
        '
        Me.Label34_AveScore.AutoSize = True
        Me.Label34_AveScore.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34_AveScore.ForeColor = System.Drawing.Color.Blue
        Me.Label34_AveScore.Location = New System.Drawing.Point(520, 552)
        Me.Label34_AveScore.Name = "Label34_AveScore"
        Me.Label34_AveScore.Size = New System.Drawing.Size(50, 16)
        Me.Label34_AveScore.TabIndex = 29
        Me.Label34_AveScore.Text = "98.23%"
        '
        'Label42_OptCoord
        '
        Me.Label42_OptCoord.AutoSize = True
        Me.Label42_OptCoord.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42_OptCoord.Location = New System.Drawing.Point(408, 568)
        Me.Label42_OptCoord.Name = "Label42_OptCoord"
        Me.Label42_OptCoord.Size = New System.Drawing.Size(123, 16)
        Me.Label42_OptCoord.TabIndex = 22
        Me.Label42_OptCoord.Text = "Opt point (99,99,99)"
        '
        'Label54_StupCond
        '
        Me.Label54_StupCond.AutoSize = True
        Me.Label54_StupCond.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54_StupCond.Location = New System.Drawing.Point(Bias, 586)
        Me.Label54_StupCond.Name = "Label54_StupCond"
        Me.Label54_StupCond.Size = New System.Drawing.Size(286, 16)
        Me.Label54_StupCond.TabIndex = 27
        Me.Label54_StupCond.Text = "Symbol tag of STUP status: FIC123     = 888.88"
        '
        'Label22_ElapsedTime
        '
        Me.Label22_ElapsedTime.AutoSize = True
        Me.Label22_ElapsedTime.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22_ElapsedTime.Location = New System.Drawing.Point(Bias, 570)
        Me.Label22_ElapsedTime.Name = "Label22_ElapsedTime"
        Me.Label22_ElapsedTime.Size = New System.Drawing.Size(257, 16)
        Me.Label22_ElapsedTime.TabIndex = 38
        Me.Label22_ElapsedTime.Text = "Elapsed time of state transition(Minutes): 0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(-2, 483)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(638, 18)
        Me.Label5.TabIndex = 63
        Me.Label5.Text = "------------------------------------------------------------------------------" & _
            "------------------------------------------------"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 16)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "Operation"
        '
        'TextBox3_Z
        '
        Me.TextBox3_Z.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3_Z.Location = New System.Drawing.Point(532, 585)
        Me.TextBox3_Z.Name = "TextBox3_Z"
        Me.TextBox3_Z.Size = New System.Drawing.Size(104, 22)
        Me.TextBox3_Z.TabIndex = 28
        Me.TextBox3_Z.Text = "100"
        '
        'TextBox1_Transition
        '
        Me.TextBox1_Transition.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1_Transition.Location = New System.Drawing.Point(21, 588)
        Me.TextBox1_Transition.Name = "TextBox1_Transition"
        Me.TextBox1_Transition.Size = New System.Drawing.Size(215, 22)
        Me.TextBox1_Transition.TabIndex = 61
        Me.TextBox1_Transition.Text = "100"
        '
        'TextBox2_Y
        '
        Me.TextBox2_Y.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2_Y.Location = New System.Drawing.Point(532, 562)
        Me.TextBox2_Y.Name = "TextBox2_Y"
        Me.TextBox2_Y.Size = New System.Drawing.Size(104, 22)
        Me.TextBox2_Y.TabIndex = 27
        Me.TextBox2_Y.Text = "100"
        '
        'Button1_download
        '
        Me.Button1_download.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Button1_download.FlatAppearance.BorderSize = 30
        Me.Button1_download.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1_download.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1_download.Location = New System.Drawing.Point(307, 565)
        Me.Button1_download.Name = "Button1_download"
        Me.Button1_download.Size = New System.Drawing.Size(88, 28)
        Me.Button1_download.TabIndex = 60
        Me.Button1_download.Text = "Deploy"
        Me.Button1_download.UseVisualStyleBackColor = False
        '
        'TextBox1_Trigger
        '
        Me.TextBox1_Trigger.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1_Trigger.Location = New System.Drawing.Point(21, 536)
        Me.TextBox1_Trigger.Name = "TextBox1_Trigger"
        Me.TextBox1_Trigger.Size = New System.Drawing.Size(215, 22)
        Me.TextBox1_Trigger.TabIndex = 29
        Me.TextBox1_Trigger.Text = "100"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(-2, 297)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(638, 18)
        Me.Label46.TabIndex = 55
        Me.Label46.Text = "------------------------------------------------------------------------------" & _
            "------------------------------------------------"
        '
        'TextBox1_X
        '
        Me.TextBox1_X.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1_X.Location = New System.Drawing.Point(532, 538)
        Me.TextBox1_X.Name = "TextBox1_X"
        Me.TextBox1_X.Size = New System.Drawing.Size(104, 22)
        Me.TextBox1_X.TabIndex = 26
        Me.TextBox1_X.Text = "100"
        '
        'PictureBox15_SSInd_yel
        '
        Me.PictureBox15_SSInd_yel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox15_SSInd_yel.Image = CType(resources.GetObject("PictureBox15_SSInd_yel.Image"), System.Drawing.Image)
        Me.PictureBox15_SSInd_yel.Location = New System.Drawing.Point(35, 166)
        Me.PictureBox15_SSInd_yel.Name = "PictureBox15_SSInd_yel"
        Me.PictureBox15_SSInd_yel.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox15_SSInd_yel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox15_SSInd_yel.TabIndex = 36
        Me.PictureBox15_SSInd_yel.TabStop = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(460, 588)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(61, 16)
        Me.Label45.TabIndex = 25
        Me.Label45.Text = "Depth (Z)"
        '
        'PictureBox16_SSInd_Red
        '
        Me.PictureBox16_SSInd_Red.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox16_SSInd_Red.Image = CType(resources.GetObject("PictureBox16_SSInd_Red.Image"), System.Drawing.Image)
        Me.PictureBox16_SSInd_Red.Location = New System.Drawing.Point(35, 166)
        Me.PictureBox16_SSInd_Red.Name = "PictureBox16_SSInd_Red"
        Me.PictureBox16_SSInd_Red.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox16_SSInd_Red.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox16_SSInd_Red.TabIndex = 35
        Me.PictureBox16_SSInd_Red.TabStop = False
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(460, 565)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(66, 16)
        Me.Label44.TabIndex = 24
        Me.Label44.Text = "Height (Y)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 501)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 16)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "Startup Conditions"
        '
        'PictureBox17_SSInd_Grn
        '
        Me.PictureBox17_SSInd_Grn.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox17_SSInd_Grn.Image = CType(resources.GetObject("PictureBox17_SSInd_Grn.Image"), System.Drawing.Image)
        Me.PictureBox17_SSInd_Grn.Location = New System.Drawing.Point(35, 166)
        Me.PictureBox17_SSInd_Grn.Name = "PictureBox17_SSInd_Grn"
        Me.PictureBox17_SSInd_Grn.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox17_SSInd_Grn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox17_SSInd_Grn.TabIndex = 34
        Me.PictureBox17_SSInd_Grn.TabStop = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(460, 541)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(66, 16)
        Me.Label43.TabIndex = numHist
        Me.Label43.Text = "Length (X)"
        '
        'PictureBox12_PtnInd_Yel
        '
        Me.PictureBox12_PtnInd_Yel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox12_PtnInd_Yel.Image = CType(resources.GetObject("PictureBox12_PtnInd_Yel.Image"), System.Drawing.Image)
        Me.PictureBox12_PtnInd_Yel.Location = New System.Drawing.Point(36, 86)
        Me.PictureBox12_PtnInd_Yel.Name = "PictureBox12_PtnInd_Yel"
        Me.PictureBox12_PtnInd_Yel.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox12_PtnInd_Yel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox12_PtnInd_Yel.TabIndex = 33
        Me.PictureBox12_PtnInd_Yel.TabStop = False
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(454, 501)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(100, 16)
        Me.Label47.TabIndex = 20
        Me.Label47.Text = "WormBox size"
        '
        'DataGridView1_Ptn
        '
        Me.DataGridView1_Ptn.AllowUserToAddRows = False
        Me.DataGridView1_Ptn.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView1_Ptn.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1_Ptn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1_Ptn.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1_Ptn.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridView1_Ptn.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1_Ptn.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1_Ptn.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridView1_Ptn.Location = New System.Drawing.Point(21, 353)
        Me.DataGridView1_Ptn.Name = "DataGridView1_Ptn"
        Me.DataGridView1_Ptn.RowHeadersWidth = 120
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView1_Ptn.RowsDefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridView1_Ptn.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridView1_Ptn.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView1_Ptn.RowTemplate.Height = numHist
        Me.DataGridView1_Ptn.Size = New System.Drawing.Size(622, 127)
        Me.DataGridView1_Ptn.TabIndex = 21
        '
        'PictureBox13_PtnIndRed
        '
        Me.PictureBox13_PtnIndRed.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox13_PtnIndRed.Image = CType(resources.GetObject("PictureBox13_PtnIndRed.Image"), System.Drawing.Image)
        Me.PictureBox13_PtnIndRed.Location = New System.Drawing.Point(37, 86)
        Me.PictureBox13_PtnIndRed.Name = "PictureBox13_PtnIndRed"
        Me.PictureBox13_PtnIndRed.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox13_PtnIndRed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox13_PtnIndRed.TabIndex = 32
        Me.PictureBox13_PtnIndRed.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 327)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(131, 16)
        Me.Label12.TabIndex = Bias
        Me.Label12.Text = "Pattern Parameters"
        '
        'PictureBox14_PtnInd_Grn
        '
        Me.PictureBox14_PtnInd_Grn.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox14_PtnInd_Grn.Image = CType(resources.GetObject("PictureBox14_PtnInd_Grn.Image"), System.Drawing.Image)
        Me.PictureBox14_PtnInd_Grn.Location = New System.Drawing.Point(36, 86)
        Me.PictureBox14_PtnInd_Grn.Name = "PictureBox14_PtnInd_Grn"
        Me.PictureBox14_PtnInd_Grn.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox14_PtnInd_Grn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox14_PtnInd_Grn.TabIndex = 31
        Me.PictureBox14_PtnInd_Grn.TabStop = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(359, 49)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(36, 16)
        Me.Label36.TabIndex = 43
        Me.Label36.Text = "Input"
        '
        'DataGridView2_input
        '
        Me.DataGridView2_input.AllowUserToAddRows = False
        Me.DataGridView2_input.AllowUserToDeleteRows = False
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        Me.DataGridView2_input.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView2_input.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView2_input.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2_input.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridView2_input.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2_input.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.Column8})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2_input.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView2_input.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView2_input.Location = New System.Drawing.Point(351, 76)
        Me.DataGridView2_input.Name = "DataGridView2_input"
        Me.DataGridView2_input.RowHeadersWidth = 90
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        Me.DataGridView2_input.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView2_input.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridView2_input.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView2_input.RowTemplate.Height = numHist
        Me.DataGridView2_input.Size = New System.Drawing.Size(297, 207)
        Me.DataGridView2_input.TabIndex = 42
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(5, 223)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(89, 16)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "Optimization"
        '
        'ListBox3_Opt
        '
        Me.ListBox3_Opt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox3_Opt.FormattingEnabled = True
        Me.ListBox3_Opt.HorizontalScrollbar = True
        Me.ListBox3_Opt.ItemHeight = 14
        Me.ListBox3_Opt.Items.AddRange(New Object() {"1      5.36    PIC2000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc22", "2      4.21    LIC3000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc 33", "3      3.11    FI5000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc1", "4      0.34    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2", "5      0.24    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2", "6      0.14    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2dfgfdsdfgdg"})
        Me.ListBox3_Opt.Location = New System.Drawing.Point(104, 223)
        Me.ListBox3_Opt.Name = "ListBox3_Opt"
        Me.ListBox3_Opt.ScrollAlwaysVisible = True
        Me.ListBox3_Opt.Size = New System.Drawing.Size(227, 60)
        Me.ListBox3_Opt.TabIndex = 25
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 145)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Stability"
        '
        'ComboBox3_Input
        '
        Me.ComboBox3_Input.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3_Input.FormattingEnabled = True
        Me.ComboBox3_Input.Location = New System.Drawing.Point(401, 46)
        Me.ComboBox3_Input.Name = "ComboBox3_Input"
        Me.ComboBox3_Input.Size = New System.Drawing.Size(247, 22)
        Me.ComboBox3_Input.TabIndex = numHist
        '
        'ListBox2_SS
        '
        Me.ListBox2_SS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2_SS.FormattingEnabled = True
        Me.ListBox2_SS.HorizontalScrollbar = True
        Me.ListBox2_SS.ItemHeight = 14
        Me.ListBox2_SS.Items.AddRange(New Object() {"1      5.36    PIC2000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc22", "2      4.21    LIC3000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc 33", "3      3.11    FI5000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc1", "4      0.34    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2", "5      0.24    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2", "6      0.14    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2dfgfdsdfgdg"})
        Me.ListBox2_SS.Location = New System.Drawing.Point(103, 145)
        Me.ListBox2_SS.Name = "ListBox2_SS"
        Me.ListBox2_SS.ScrollAlwaysVisible = True
        Me.ListBox2_SS.Size = New System.Drawing.Size(228, 60)
        Me.ListBox2_SS.TabIndex = 21
        '
        'Label50_Trigger
        '
        Me.Label50_Trigger.AutoSize = True
        Me.Label50_Trigger.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50_Trigger.Location = New System.Drawing.Point(17, 521)
        Me.Label50_Trigger.Name = "Label50_Trigger"
        Me.Label50_Trigger.Size = New System.Drawing.Size(234, 16)
        Me.Label50_Trigger.TabIndex = 19
        Me.Label50_Trigger.Text = "1. Threshold of STUP symbol FIC213 >"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(9, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(102, 16)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "List of Analysis"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(8, 297)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(0, 18)
        Me.Label49.TabIndex = 18
        '
        'ListBox1_Ptn
        '
        Me.ListBox1_Ptn.BackColor = System.Drawing.SystemColors.Window
        Me.ListBox1_Ptn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1_Ptn.FormattingEnabled = True
        Me.ListBox1_Ptn.HorizontalScrollbar = True
        Me.ListBox1_Ptn.ItemHeight = 14
        Me.ListBox1_Ptn.Items.AddRange(New Object() {"1      5.36    PIC2000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc22", "2      4.21    LIC3000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc 33", "3      3.11    FI5000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc1", "4      0.34    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2", "5      0.24    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2", "6      0.14    TIC1000" & Global.Microsoft.VisualBasic.ChrW(9) & "Desc2dfgfdsdfgdg"})
        Me.ListBox1_Ptn.Location = New System.Drawing.Point(103, 67)
        Me.ListBox1_Ptn.Name = "ListBox1_Ptn"
        Me.ListBox1_Ptn.ScrollAlwaysVisible = True
        Me.ListBox1_Ptn.Size = New System.Drawing.Size(228, 60)
        Me.ListBox1_Ptn.TabIndex = 17
        '
        'Label48_Transition
        '
        Me.Label48_Transition.AutoSize = True
        Me.Label48_Transition.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48_Transition.Location = New System.Drawing.Point(XbiasRight, 569)
        Me.Label48_Transition.Name = "Label48_Transition"
        Me.Label48_Transition.Size = New System.Drawing.Size(210, 16)
        Me.Label48_Transition.TabIndex = 17
        Me.Label48_Transition.Text = "2. State transition time (Minutes) >"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(101, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(194, 14)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "No. RelPR Value     Tag and Description"
        '
        'Label21_OutNum
        '
        Me.Label21_OutNum.AutoSize = True
        Me.Label21_OutNum.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21_OutNum.Location = New System.Drawing.Point(348, 27)
        Me.Label21_OutNum.Name = "Label21_OutNum"
        Me.Label21_OutNum.Size = New System.Drawing.Size(121, 16)
        Me.Label21_OutNum.TabIndex = 6
        Me.Label21_OutNum.Text = "Process Inputs: 30"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(243, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(177, 16)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Operation Pattern Analysis"
        '
        'Label3_Time
        '
        Me.Label3_Time.AutoSize = True
        Me.Label3_Time.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label3_Time.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_Time.Location = New System.Drawing.Point(1302, 12)
        Me.Label3_Time.Name = "Label3_Time"
        Me.Label3_Time.Size = New System.Drawing.Size(126, 16)
        Me.Label3_Time.TabIndex = 1
        Me.Label3_Time.Text = "8888/88/88 88:88:88"
        Me.Label3_Time.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(227, 613)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(343, 10)
        Me.ProgressBar1.TabIndex = 5
        Me.ProgressBar1.Value = 60
        '
        'Label2_loading
        '
        Me.Label2_loading.AutoSize = True
        Me.Label2_loading.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_loading.Location = New System.Drawing.Point(112, 610)
        Me.Label2_loading.Name = "Label2_loading"
        Me.Label2_loading.Size = New System.Drawing.Size(109, 16)
        Me.Label2_loading.TabIndex = 6
        Me.Label2_loading.Text = "Loading Progress"
        '
        'Column1
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column1.HeaderText = "Filter"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 70
        '
        'Column2
        '
        Me.Column2.HeaderText = "DB"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 70
        '
        'Column3
        '
        Me.Column3.HeaderText = "High"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 70
        '
        'Column4
        '
        Me.Column4.HeaderText = "Low"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 70
        '
        'Column5
        '
        Me.Column5.HeaderText = "LL"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 70
        '
        'Column6
        '
        Me.Column6.HeaderText = "Comp"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 70
        '
        'Column7
        '
        Me.Column7.HeaderText = "Zero"
        Me.Column7.Name = "Column7"
        Me.Column7.Width = 70
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn1.HeaderText = "Enable"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 50
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "High"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 55
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Low"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 55
        '
        'Column8
        '
        Me.Column8.HeaderText = "Plus"
        Me.Column8.Name = "Column8"
        Me.Column8.Width = 50
        '
        'AxDbCommOcxFC71
        '
        Me.AxDbCommOcxFC71.Enabled = True
        Me.AxDbCommOcxFC71.Location = New System.Drawing.Point(561, 0)
        Me.AxDbCommOcxFC71.Name = "AxDbCommOcxFC71"
        Me.AxDbCommOcxFC71.OcxState = CType(resources.GetObject("AxDbCommOcxFC71.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxDbCommOcxFC71.Size = New System.Drawing.Size(32, 32)
        Me.AxDbCommOcxFC71.TabIndex = 4
        '
        'MngrCCP
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1448, 716)
        Me.Controls.Add(Me.Label3_Time)
        Me.Controls.Add(Me.AxDbCommOcxFC71)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(30, 30)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimizeBox = False
        Me.Name = "MngrCCP"
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GALLENEX Central Control Platform"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox28_WB_grn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox27_WB_yel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox23_DB_Yel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox25_DB_Grn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9_AppMdlSts_grn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox22__Grp6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11_AppMdlSts_gry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox21__Grp5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox20__Grp4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox19__Grp3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18_Grp2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10_Grp1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.PictureBox_WB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15_SSInd_yel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16_SSInd_Red, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox17_SSInd_Grn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12_PtnInd_Yel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1_Ptn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13_PtnIndRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14_PtnInd_Grn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2_input, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxDbCommOcxFC71, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
