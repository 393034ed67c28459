<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Emulation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Emulation))
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox1_GallenexPerct = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(16, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(193, 18)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Emulation Function Setting"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckedListBox1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckedListBox1.ForeColor = System.Drawing.Color.Black
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"Current process value", "Average value of high and low limits", "From data file NormalValue.Data"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(23, 75)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(269, 64)
        Me.CheckedListBox1.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(20, 54)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 18)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Initial Value"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(20, 163)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 18)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "Amplitude %"
        '
        'TextBox1_GallenexPerct
        '
        Me.TextBox1_GallenexPerct.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1_GallenexPerct.Location = New System.Drawing.Point(127, 127)
        Me.TextBox1_GallenexPerct.Name = "TextBox1_GallenexPerct"
        Me.TextBox1_GallenexPerct.Size = New System.Drawing.Size(38, 26)
        Me.TextBox1_GallenexPerct.TabIndex = 8
        Me.TextBox1_GallenexPerct.Text = "2"
        Me.TextBox1_GallenexPerct.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.Button1.FlatAppearance.BorderSize = 2
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(211, 116)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(77, 37)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Create"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer5.Location = New System.Drawing.Point(2, 1)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label14)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.TextBox1_GallenexPerct)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainer5.Size = New System.Drawing.Size(305, 197)
        Me.SplitContainer5.SplitterDistance = 25
        Me.SplitContainer5.TabIndex = 11
        '
        'Emulation
        '
        Me.ClientSize = New System.Drawing.Size(308, 201)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.SplitContainer5)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Emulation"
        Me.Text = "GALLENEX Emulation"
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.Panel2.PerformLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2_prjTitle As System.Windows.Forms.Label
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label3_Time As System.Windows.Forms.Label
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PictureBox3_Side As System.Windows.Forms.PictureBox
    Friend WithEvents Label3_sideview As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5_topview As System.Windows.Forms.Label
    Friend WithEvents Label4_frontview As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5_Top As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4_front As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBox1_unit As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9_AppTitle As System.Windows.Forms.Label
    Friend WithEvents Label18_OptInd As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ListBox3_Opt As System.Windows.Forms.ListBox
    Friend WithEvents Label15_SSInd As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ListBox2_SS As System.Windows.Forms.ListBox
    Friend WithEvents Label14_PtnInd As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ListBox1_Ptn As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label27_AppNum As System.Windows.Forms.Label
    Friend WithEvents Label26_UnitNum As System.Windows.Forms.Label
    Friend WithEvents Label25_PrjName As System.Windows.Forms.Label
    Friend WithEvents Label21_OutNum As System.Windows.Forms.Label
    Friend WithEvents Label31_SubAppNum As System.Windows.Forms.Label
    Friend WithEvents Label30_UnitDesc As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28_DbPtNum As System.Windows.Forms.Label
    Friend WithEvents Label34_AveScore As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37_PosionName As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label53_AppMdlSts As System.Windows.Forms.Label
    Friend WithEvents Label52_mode As System.Windows.Forms.Label
    Friend WithEvents Label50_Trigger As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48_Transition As System.Windows.Forms.Label
    Friend WithEvents ComboBox3_Input As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox11_AppMdlSts_gry As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox15_SSInd_yel As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16_SSInd_Red As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox17_SSInd_Grn As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12_PtnInd_Yel As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13_PtnIndRed As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14_PtnInd_Grn As System.Windows.Forms.PictureBox
    Friend WithEvents Label54_StupCond As System.Windows.Forms.Label
    Friend WithEvents Label22_ElapsedTime As System.Windows.Forms.Label
    Friend WithEvents PictureBox9_AppMdlSts_grn As System.Windows.Forms.PictureBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label32_ShiftLength As System.Windows.Forms.Label
    Friend WithEvents Label41_End As System.Windows.Forms.Label
    Friend WithEvents Label40_Start As System.Windows.Forms.Label
    Friend WithEvents Label38_CurrentGrp As System.Windows.Forms.Label
    Friend WithEvents Label8_Position As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4_App As System.Windows.Forms.ComboBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents PictureBox10_Grp1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label61_GrpName As System.Windows.Forms.Label
    Friend WithEvents PictureBox22__Grp6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox21__Grp5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox20__Grp4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox19__Grp3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox18_Grp2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label62_GrpScore As System.Windows.Forms.Label
    Friend WithEvents PictureBox28_WB_grn As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox27_WB_yel As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox23_DB_Yel As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox25_DB_Grn As System.Windows.Forms.PictureBox
    Friend WithEvents Label23_BrkDnAppNum As System.Windows.Forms.Label
    Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridView1_Ptn As System.Windows.Forms.DataGridView
    Friend WithEvents Label64_ScanRate As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents DataGridView2_input As System.Windows.Forms.DataGridView
    Friend WithEvents Label65_Offset As System.Windows.Forms.Label
    Friend WithEvents Label42_OptCoord As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents TextBox3_Z As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2_Y As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1_X As System.Windows.Forms.TextBox
    Friend WithEvents AxDbCommOcxFC71 As AxDBCOMMOCXLibFC7.AxDbCommOcxFC7
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2_loading As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4_predTime As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5_triggerVal As System.Windows.Forms.Label
    Friend WithEvents Button1_download As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextBox1_Trigger As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1_Transition As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label15_riskPerct As System.Windows.Forms.Label
    Friend WithEvents Label14_riskLvl As System.Windows.Forms.Label
    Friend WithEvents Label14_TotInputs As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox1_GallenexPerct As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
End Class
