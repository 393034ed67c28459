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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TextBox2_Msg = New System.Windows.Forms.TextBox()
        Me.Button1_Start = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(296, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(282, 29)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "PM Project Deployment"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 27)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Project Name"
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"", "<Browse ... >"})
        Me.ComboBox1.Location = New System.Drawing.Point(122, 40)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(680, 31)
        Me.ComboBox1.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "Project file(*.PMPrj)|*.PMPrj"
        '
        'TextBox2_Msg
        '
        Me.TextBox2_Msg.BackColor = System.Drawing.Color.Gainsboro
        Me.TextBox2_Msg.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2_Msg.ForeColor = System.Drawing.Color.Black
        Me.TextBox2_Msg.Location = New System.Drawing.Point(12, 86)
        Me.TextBox2_Msg.MaxLength = 327670
        Me.TextBox2_Msg.Multiline = True
        Me.TextBox2_Msg.Name = "TextBox2_Msg"
        Me.TextBox2_Msg.ReadOnly = True
        Me.TextBox2_Msg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox2_Msg.Size = New System.Drawing.Size(790, 400)
        Me.TextBox2_Msg.TabIndex = 65
        Me.TextBox2_Msg.Text = "   "
        Me.TextBox2_Msg.WordWrap = False
        '
        'Button1_Start
        '
        Me.Button1_Start.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1_Start.Location = New System.Drawing.Point(270, 488)
        Me.Button1_Start.Name = "Button1_Start"
        Me.Button1_Start.Size = New System.Drawing.Size(249, 30)
        Me.Button1_Start.TabIndex = 66
        Me.Button1_Start.Text = "Start Deployment"
        Me.Button1_Start.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ClientSize = New System.Drawing.Size(811, 523)
        Me.Controls.Add(Me.Button1_Start)
        Me.Controls.Add(Me.TextBox2_Msg)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "PM Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
