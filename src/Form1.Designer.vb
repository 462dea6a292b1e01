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
        Me.openfile = New System.Windows.Forms.OpenFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.mach = New System.Windows.Forms.DataGridView()
        Me.msopt = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.savemfileas = New System.Windows.Forms.Button()
        Me.savemfilech = New System.Windows.Forms.Button()
        Me.startmsmpi = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.passw = New System.Windows.Forms.MaskedTextBox()
        Me.dom = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.user = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.np = New System.Windows.Forms.NumericUpDown()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.savempil = New System.Windows.Forms.SaveFileDialog()
        Me.execut = New System.Windows.Forms.ComboBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.argum = New System.Windows.Forms.ComboBox()
        Me.wdir = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.savemach = New System.Windows.Forms.SaveFileDialog()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.stopmsmpi = New System.Windows.Forms.Button()
        Me.lanciato = New System.Windows.Forms.TextBox()
        Me.ssh = New System.Windows.Forms.CheckBox()
        CType(Me.mach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.np, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'openfile
        '
        Me.openfile.Filter = "All files|*.*"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(403, 355)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Exit"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Parallel executable:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Program arguments:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(320, 23)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Open EXE..."
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(403, 298)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 51)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "Submit"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(101, 17)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(111, 22)
        Me.Button4.TabIndex = 7
        Me.Button4.Text = "Open machine file"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'mach
        '
        Me.mach.AllowUserToResizeRows = False
        Me.mach.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mach.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.mach.BackgroundColor = System.Drawing.Color.White
        Me.mach.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.mach.Location = New System.Drawing.Point(6, 70)
        Me.mach.Name = "mach"
        Me.mach.RowHeadersVisible = False
        Me.mach.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Transparent
        Me.mach.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Blue
        Me.mach.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.mach.Size = New System.Drawing.Size(206, 150)
        Me.mach.TabIndex = 8
        '
        'msopt
        '
        Me.msopt.AutoSize = True
        Me.msopt.Location = New System.Drawing.Point(348, 71)
        Me.msopt.Name = "msopt"
        Me.msopt.Size = New System.Drawing.Size(91, 17)
        Me.msopt.TabIndex = 9
        Me.msopt.Text = "Microsoft MPI"
        Me.msopt.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button11)
        Me.GroupBox1.Controls.Add(Me.savemfileas)
        Me.GroupBox1.Controls.Add(Me.savemfilech)
        Me.GroupBox1.Controls.Add(Me.mach)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 151)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(218, 227)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cluster machines"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(6, 17)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(89, 22)
        Me.Button11.TabIndex = 12
        Me.Button11.Text = "New file"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'savemfileas
        '
        Me.savemfileas.Location = New System.Drawing.Point(101, 42)
        Me.savemfileas.Name = "savemfileas"
        Me.savemfileas.Size = New System.Drawing.Size(111, 22)
        Me.savemfileas.TabIndex = 11
        Me.savemfileas.Text = "Save as..."
        Me.savemfileas.UseVisualStyleBackColor = True
        '
        'savemfilech
        '
        Me.savemfilech.Location = New System.Drawing.Point(6, 42)
        Me.savemfilech.Name = "savemfilech"
        Me.savemfilech.Size = New System.Drawing.Size(89, 22)
        Me.savemfilech.TabIndex = 9
        Me.savemfilech.Text = "Save changes"
        Me.savemfilech.UseVisualStyleBackColor = True
        '
        'startmsmpi
        '
        Me.startmsmpi.Location = New System.Drawing.Point(10, 19)
        Me.startmsmpi.Name = "startmsmpi"
        Me.startmsmpi.Size = New System.Drawing.Size(145, 22)
        Me.startmsmpi.TabIndex = 10
        Me.startmsmpi.Text = "Start MsMpi service"
        Me.startmsmpi.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.passw)
        Me.GroupBox2.Controls.Add(Me.dom)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.user)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(234, 151)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(161, 147)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Authentication"
        '
        'passw
        '
        Me.passw.Location = New System.Drawing.Point(10, 74)
        Me.passw.Name = "passw"
        Me.passw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.passw.Size = New System.Drawing.Size(136, 20)
        Me.passw.TabIndex = 6
        Me.passw.UseSystemPasswordChar = True
        '
        'dom
        '
        Me.dom.Location = New System.Drawing.Point(10, 115)
        Me.dom.Name = "dom"
        Me.dom.Size = New System.Drawing.Size(136, 20)
        Me.dom.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(135, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Domain (or localhost name)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Password"
        '
        'user
        '
        Me.user.Location = New System.Drawing.Point(10, 33)
        Me.user.Name = "user"
        Me.user.Size = New System.Drawing.Size(136, 20)
        Me.user.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "User"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(345, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Number of processes:"
        '
        'np
        '
        Me.np.Location = New System.Drawing.Point(348, 121)
        Me.np.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.np.Name = "np"
        Me.np.Size = New System.Drawing.Size(74, 20)
        Me.np.TabIndex = 13
        Me.np.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(403, 266)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 23)
        Me.Button6.TabIndex = 14
        Me.Button6.Text = "Save..."
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(403, 239)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(75, 23)
        Me.Button7.TabIndex = 15
        Me.Button7.Text = "Open..."
        Me.Button7.UseVisualStyleBackColor = True
        '
        'savempil
        '
        Me.savempil.DefaultExt = "mpil"
        Me.savempil.Filter = "File MPIL|*.mpil"
        '
        'execut
        '
        Me.execut.FormattingEnabled = True
        Me.execut.Location = New System.Drawing.Point(10, 23)
        Me.execut.Name = "execut"
        Me.execut.Size = New System.Drawing.Size(304, 21)
        Me.execut.TabIndex = 16
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(403, 213)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(75, 23)
        Me.Button8.TabIndex = 17
        Me.Button8.Text = "Check hosts"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'argum
        '
        Me.argum.FormattingEnabled = True
        Me.argum.Location = New System.Drawing.Point(10, 71)
        Me.argum.Name = "argum"
        Me.argum.Size = New System.Drawing.Size(304, 21)
        Me.argum.TabIndex = 18
        '
        'wdir
        '
        Me.wdir.FormattingEnabled = True
        Me.wdir.Location = New System.Drawing.Point(10, 119)
        Me.wdir.Name = "wdir"
        Me.wdir.Size = New System.Drawing.Size(304, 21)
        Me.wdir.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(93, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Working directory:"
        '
        'savemach
        '
        Me.savemach.AddExtension = False
        Me.savemach.Title = "Save machinefile..."
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(403, 151)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(75, 57)
        Me.Button10.TabIndex = 21
        Me.Button10.Text = "Check selected hosts"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.stopmsmpi)
        Me.GroupBox3.Controls.Add(Me.startmsmpi)
        Me.GroupBox3.Location = New System.Drawing.Point(234, 304)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(161, 74)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "MsMpi Service Control"
        '
        'stopmsmpi
        '
        Me.stopmsmpi.Location = New System.Drawing.Point(10, 45)
        Me.stopmsmpi.Name = "stopmsmpi"
        Me.stopmsmpi.Size = New System.Drawing.Size(145, 22)
        Me.stopmsmpi.TabIndex = 11
        Me.stopmsmpi.Text = "Stop MsMpi service"
        Me.stopmsmpi.UseVisualStyleBackColor = True
        '
        'lanciato
        '
        Me.lanciato.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.lanciato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lanciato.Location = New System.Drawing.Point(10, 385)
        Me.lanciato.Multiline = True
        Me.lanciato.Name = "lanciato"
        Me.lanciato.Size = New System.Drawing.Size(468, 46)
        Me.lanciato.TabIndex = 23
        '
        'ssh
        '
        Me.ssh.AutoSize = True
        Me.ssh.Location = New System.Drawing.Point(413, 27)
        Me.ssh.Name = "ssh"
        Me.ssh.Size = New System.Drawing.Size(48, 17)
        Me.ssh.TabIndex = 24
        Me.ssh.Text = "SSH"
        Me.ssh.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 434)
        Me.Controls.Add(Me.ssh)
        Me.Controls.Add(Me.lanciato)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.wdir)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.argum)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.execut)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.np)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.msopt)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MPILauncher v1.2 - A. Sample 2012"
        CType(Me.mach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.np, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents openfile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents mach As System.Windows.Forms.DataGridView
    Friend WithEvents msopt As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dom As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents user As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents passw As System.Windows.Forms.MaskedTextBox
    Friend WithEvents savemfilech As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents np As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents savempil As System.Windows.Forms.SaveFileDialog
    Friend WithEvents execut As System.Windows.Forms.ComboBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents argum As System.Windows.Forms.ComboBox
    Friend WithEvents wdir As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents savemfileas As System.Windows.Forms.Button
    Friend WithEvents startmsmpi As System.Windows.Forms.Button
    Friend WithEvents savemach As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents stopmsmpi As System.Windows.Forms.Button
    Friend WithEvents lanciato As System.Windows.Forms.TextBox
    Friend WithEvents ssh As System.Windows.Forms.CheckBox
End Class
