<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1_PreProcSts = New System.Windows.Forms.Label()
        Me.Button1_PreProc = New System.Windows.Forms.Button()
        Me.Label2_EngineSts = New System.Windows.Forms.Label()
        Me.Label3_ExpertSts = New System.Windows.Forms.Label()
        Me.Label4_RateSts = New System.Windows.Forms.Label()
        Me.Button2_Engine = New System.Windows.Forms.Button()
        Me.Button3_Expert = New System.Windows.Forms.Button()
        Me.Button4_Rate = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Button5_StartPrj = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6_Note = New System.Windows.Forms.Label()
        Me.Button5_Simu = New System.Windows.Forms.Button()
        Me.Label5_SimuSts = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button2_StartAll = New System.Windows.Forms.Button()
        Me.Button2_StopAll = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(155, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(183, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "PM System Status"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(18, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "  Preprocessing"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(18, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(163, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Real Time Engine"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 198)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(151, 23)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "  Expert System"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(15, 240)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 23)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "   Assessment"
        '
        'Label1_PreProcSts
        '
        Me.Label1_PreProcSts.AutoSize = True
        Me.Label1_PreProcSts.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_PreProcSts.ForeColor = System.Drawing.Color.Blue
        Me.Label1_PreProcSts.Location = New System.Drawing.Point(228, 110)
        Me.Label1_PreProcSts.Name = "Label1_PreProcSts"
        Me.Label1_PreProcSts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1_PreProcSts.Size = New System.Drawing.Size(89, 24)
        Me.Label1_PreProcSts.TabIndex = 45
        Me.Label1_PreProcSts.Text = "Running"
        '
        'Button1_PreProc
        '
        Me.Button1_PreProc.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1_PreProc.Location = New System.Drawing.Point(367, 102)
        Me.Button1_PreProc.Name = "Button1_PreProc"
        Me.Button1_PreProc.Size = New System.Drawing.Size(79, 36)
        Me.Button1_PreProc.TabIndex = 54
        Me.Button1_PreProc.Text = "Stop"
        Me.Button1_PreProc.UseVisualStyleBackColor = True
        '
        'Label2_EngineSts
        '
        Me.Label2_EngineSts.AutoSize = True
        Me.Label2_EngineSts.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_EngineSts.ForeColor = System.Drawing.Color.Red
        Me.Label2_EngineSts.Location = New System.Drawing.Point(228, 153)
        Me.Label2_EngineSts.Name = "Label2_EngineSts"
        Me.Label2_EngineSts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2_EngineSts.Size = New System.Drawing.Size(54, 24)
        Me.Label2_EngineSts.TabIndex = 56
        Me.Label2_EngineSts.Text = "Stop"
        '
        'Label3_ExpertSts
        '
        Me.Label3_ExpertSts.AutoSize = True
        Me.Label3_ExpertSts.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_ExpertSts.ForeColor = System.Drawing.Color.DarkGray
        Me.Label3_ExpertSts.Location = New System.Drawing.Point(225, 196)
        Me.Label3_ExpertSts.Name = "Label3_ExpertSts"
        Me.Label3_ExpertSts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3_ExpertSts.Size = New System.Drawing.Size(96, 24)
        Me.Label3_ExpertSts.TabIndex = 57
        Me.Label3_ExpertSts.Text = "Not Exist"
        '
        'Label4_RateSts
        '
        Me.Label4_RateSts.AutoSize = True
        Me.Label4_RateSts.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_RateSts.ForeColor = System.Drawing.Color.DarkGray
        Me.Label4_RateSts.Location = New System.Drawing.Point(225, 238)
        Me.Label4_RateSts.Name = "Label4_RateSts"
        Me.Label4_RateSts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4_RateSts.Size = New System.Drawing.Size(96, 24)
        Me.Label4_RateSts.TabIndex = 58
        Me.Label4_RateSts.Text = "Not Exist"
        '
        'Button2_Engine
        '
        Me.Button2_Engine.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2_Engine.Location = New System.Drawing.Point(367, 145)
        Me.Button2_Engine.Name = "Button2_Engine"
        Me.Button2_Engine.Size = New System.Drawing.Size(79, 36)
        Me.Button2_Engine.TabIndex = 59
        Me.Button2_Engine.Text = "Start"
        Me.Button2_Engine.UseVisualStyleBackColor = True
        '
        'Button3_Expert
        '
        Me.Button3_Expert.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3_Expert.Location = New System.Drawing.Point(367, 188)
        Me.Button3_Expert.Name = "Button3_Expert"
        Me.Button3_Expert.Size = New System.Drawing.Size(79, 36)
        Me.Button3_Expert.TabIndex = 60
        Me.Button3_Expert.Text = "NA"
        Me.Button3_Expert.UseVisualStyleBackColor = True
        '
        'Button4_Rate
        '
        Me.Button4_Rate.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4_Rate.Location = New System.Drawing.Point(367, 230)
        Me.Button4_Rate.Name = "Button4_Rate"
        Me.Button4_Rate.Size = New System.Drawing.Size(79, 36)
        Me.Button4_Rate.TabIndex = 61
        Me.Button4_Rate.Text = "NA"
        Me.Button4_Rate.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(18, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(644, 23)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "          Name                                   Status           " & _
    "               Cmd          "
        '
        'BackgroundWorker1
        '
        '
        'Button5_StartPrj
        '
        Me.Button5_StartPrj.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button5_StartPrj.FlatAppearance.BorderSize = 3
        Me.Button5_StartPrj.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5_StartPrj.Location = New System.Drawing.Point(8, 385)
        Me.Button5_StartPrj.Name = "Button5_StartPrj"
        Me.Button5_StartPrj.Size = New System.Drawing.Size(481, 32)
        Me.Button5_StartPrj.TabIndex = 63
        Me.Button5_StartPrj.Text = "Turn On WB Project"
        Me.Button5_StartPrj.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Gray
        Me.Button1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(-6, 445)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(506, 36)
        Me.Button1.TabIndex = 0
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label6_Note
        '
        Me.Label6_Note.AutoSize = True
        Me.Label6_Note.BackColor = System.Drawing.Color.Gray
        Me.Label6_Note.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_Note.ForeColor = System.Drawing.Color.White
        Me.Label6_Note.Location = New System.Drawing.Point(8, 454)
        Me.Label6_Note.Name = "Label6_Note"
        Me.Label6_Note.Size = New System.Drawing.Size(42, 19)
        Me.Label6_Note.TabIndex = 64
        Me.Label6_Note.Text = "Note"
        '
        'Button5_Simu
        '
        Me.Button5_Simu.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5_Simu.Location = New System.Drawing.Point(367, 272)
        Me.Button5_Simu.Name = "Button5_Simu"
        Me.Button5_Simu.Size = New System.Drawing.Size(79, 36)
        Me.Button5_Simu.TabIndex = 67
        Me.Button5_Simu.Text = "NA"
        Me.Button5_Simu.UseVisualStyleBackColor = True
        '
        'Label5_SimuSts
        '
        Me.Label5_SimuSts.AutoSize = True
        Me.Label5_SimuSts.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5_SimuSts.ForeColor = System.Drawing.Color.DarkGray
        Me.Label5_SimuSts.Location = New System.Drawing.Point(225, 280)
        Me.Label5_SimuSts.Name = "Label5_SimuSts"
        Me.Label5_SimuSts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5_SimuSts.Size = New System.Drawing.Size(96, 24)
        Me.Label5_SimuSts.TabIndex = 66
        Me.Label5_SimuSts.Text = "Not Exist"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 282)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(117, 23)
        Me.Label7.TabIndex = 65
        Me.Label7.Text = "   Simulation"
        '
        'Button2_StartAll
        '
        Me.Button2_StartAll.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2_StartAll.Location = New System.Drawing.Point(19, 323)
        Me.Button2_StartAll.Name = "Button2_StartAll"
        Me.Button2_StartAll.Size = New System.Drawing.Size(179, 36)
        Me.Button2_StartAll.TabIndex = 68
        Me.Button2_StartAll.Text = "Start All Services"
        Me.Button2_StartAll.UseVisualStyleBackColor = True
        '
        'Button2_StopAll
        '
        Me.Button2_StopAll.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2_StopAll.Location = New System.Drawing.Point(267, 323)
        Me.Button2_StopAll.Name = "Button2_StopAll"
        Me.Button2_StopAll.Size = New System.Drawing.Size(179, 36)
        Me.Button2_StopAll.TabIndex = 69
        Me.Button2_StopAll.Text = "Stop All Services"
        Me.Button2_StopAll.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ClientSize = New System.Drawing.Size(496, 476)
        Me.Controls.Add(Me.Button2_StopAll)
        Me.Controls.Add(Me.Button2_StartAll)
        Me.Controls.Add(Me.Button5_Simu)
        Me.Controls.Add(Me.Label5_SimuSts)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6_Note)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button5_StartPrj)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button4_Rate)
        Me.Controls.Add(Me.Button3_Expert)
        Me.Controls.Add(Me.Button2_Engine)
        Me.Controls.Add(Me.Label4_RateSts)
        Me.Controls.Add(Me.Label3_ExpertSts)
        Me.Controls.Add(Me.Label2_EngineSts)
        Me.Controls.Add(Me.Button1_PreProc)
        Me.Controls.Add(Me.Label1_PreProcSts)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "PM Manager "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1_PreProcSts As System.Windows.Forms.Label
    Friend WithEvents Button1_PreProc As System.Windows.Forms.Button
    Friend WithEvents Label2_EngineSts As System.Windows.Forms.Label
    Friend WithEvents Label3_ExpertSts As System.Windows.Forms.Label
    Friend WithEvents Label4_RateSts As System.Windows.Forms.Label
    Friend WithEvents Button2_Engine As System.Windows.Forms.Button
    Friend WithEvents Button3_Expert As System.Windows.Forms.Button
    Friend WithEvents Button4_Rate As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Button5_StartPrj As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6_Note As System.Windows.Forms.Label
    Friend WithEvents Button5_Simu As System.Windows.Forms.Button
    Friend WithEvents Label5_SimuSts As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button2_StartAll As System.Windows.Forms.Button
    Friend WithEvents Button2_StopAll As System.Windows.Forms.Button

End Class
