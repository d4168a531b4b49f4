<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents save_settings As System.Windows.Forms.Button
    Friend WithEvents cancel_settings As System.Windows.Forms.Button
    Friend WithEvents ftp_user As System.Windows.Forms.TextBox
    Friend WithEvents ftp_password As System.Windows.Forms.TextBox
    Friend WithEvents ftp_mode As System.Windows.Forms.ComboBox
    Friend WithEvents ftp_directory As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents default_user As System.Windows.Forms.TextBox
    Friend WithEvents default_prefix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents template As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents generate_sig_on_startup As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ftp_server As System.Windows.Forms.TextBox
    Friend WithEvents ftp_port As System.Windows.Forms.TextBox
    Friend WithEvents default_file_name As System.Windows.Forms.TextBox
    Friend WithEvents default_extension As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents we_host As System.Windows.Forms.RadioButton
    Friend WithEvents you_host As System.Windows.Forms.RadioButton
    Friend WithEvents ftp_settings As System.Windows.Forms.GroupBox
    Friend WithEvents uniqueid As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Options))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.generate_sig_on_startup = New System.Windows.Forms.CheckBox
        Me.template = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.default_prefix = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.default_user = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.default_file_name = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ftp_settings = New System.Windows.Forms.GroupBox
        Me.ftp_port = New System.Windows.Forms.TextBox
        Me.ftp_server = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ftp_directory = New System.Windows.Forms.TextBox
        Me.ftp_mode = New System.Windows.Forms.ComboBox
        Me.ftp_password = New System.Windows.Forms.TextBox
        Me.ftp_user = New System.Windows.Forms.TextBox
        Me.save_settings = New System.Windows.Forms.Button
        Me.cancel_settings = New System.Windows.Forms.Button
        Me.default_extension = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.you_host = New System.Windows.Forms.RadioButton
        Me.we_host = New System.Windows.Forms.RadioButton
        Me.uniqueid = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.ftp_settings.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.generate_sig_on_startup)
        Me.GroupBox1.Controls.Add(Me.template)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.default_prefix)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.default_user)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 128)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General Settings"
        '
        'generate_sig_on_startup
        '
        Me.generate_sig_on_startup.Location = New System.Drawing.Point(16, 96)
        Me.generate_sig_on_startup.Name = "generate_sig_on_startup"
        Me.generate_sig_on_startup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.generate_sig_on_startup.Size = New System.Drawing.Size(168, 24)
        Me.generate_sig_on_startup.TabIndex = 3
        Me.generate_sig_on_startup.Text = "Generate Sig On Startup"
        '
        'template
        '
        Me.template.Location = New System.Drawing.Point(120, 70)
        Me.template.Name = "template"
        Me.template.Size = New System.Drawing.Size(184, 21)
        Me.template.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Default Template"
        '
        'default_prefix
        '
        Me.default_prefix.Location = New System.Drawing.Point(120, 46)
        Me.default_prefix.Name = "default_prefix"
        Me.default_prefix.TabIndex = 1
        Me.default_prefix.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Default Prefix"
        '
        'default_user
        '
        Me.default_user.Location = New System.Drawing.Point(120, 22)
        Me.default_user.Name = "default_user"
        Me.default_user.TabIndex = 0
        Me.default_user.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Default User / PID"
        '
        'default_file_name
        '
        Me.default_file_name.Location = New System.Drawing.Point(176, 22)
        Me.default_file_name.Name = "default_file_name"
        Me.default_file_name.Size = New System.Drawing.Size(184, 20)
        Me.default_file_name.TabIndex = 10
        Me.default_file_name.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 16)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Default Save / FTP File Name"
        '
        'ftp_settings
        '
        Me.ftp_settings.Controls.Add(Me.ftp_port)
        Me.ftp_settings.Controls.Add(Me.ftp_server)
        Me.ftp_settings.Controls.Add(Me.Label11)
        Me.ftp_settings.Controls.Add(Me.Label10)
        Me.ftp_settings.Controls.Add(Me.Label9)
        Me.ftp_settings.Controls.Add(Me.Label8)
        Me.ftp_settings.Controls.Add(Me.Label7)
        Me.ftp_settings.Controls.Add(Me.Label6)
        Me.ftp_settings.Controls.Add(Me.ftp_directory)
        Me.ftp_settings.Controls.Add(Me.ftp_mode)
        Me.ftp_settings.Controls.Add(Me.ftp_password)
        Me.ftp_settings.Controls.Add(Me.ftp_user)
        Me.ftp_settings.Enabled = False
        Me.ftp_settings.Location = New System.Drawing.Point(8, 232)
        Me.ftp_settings.Name = "ftp_settings"
        Me.ftp_settings.Size = New System.Drawing.Size(384, 160)
        Me.ftp_settings.TabIndex = 1
        Me.ftp_settings.TabStop = False
        Me.ftp_settings.Text = "FTP Settings"
        '
        'ftp_port
        '
        Me.ftp_port.Location = New System.Drawing.Point(272, 16)
        Me.ftp_port.Name = "ftp_port"
        Me.ftp_port.TabIndex = 5
        Me.ftp_port.Text = "21"
        '
        'ftp_server
        '
        Me.ftp_server.Location = New System.Drawing.Point(88, 16)
        Me.ftp_server.Name = "ftp_server"
        Me.ftp_server.TabIndex = 4
        Me.ftp_server.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 120)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Directory"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Mode"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(208, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Password"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "User ID"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(208, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Port"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Server"
        '
        'ftp_directory
        '
        Me.ftp_directory.Location = New System.Drawing.Point(88, 120)
        Me.ftp_directory.Name = "ftp_directory"
        Me.ftp_directory.Size = New System.Drawing.Size(280, 20)
        Me.ftp_directory.TabIndex = 9
        Me.ftp_directory.Text = ""
        '
        'ftp_mode
        '
        Me.ftp_mode.Items.AddRange(New Object() {"Active", "Passive"})
        Me.ftp_mode.Location = New System.Drawing.Point(88, 80)
        Me.ftp_mode.Name = "ftp_mode"
        Me.ftp_mode.Size = New System.Drawing.Size(104, 21)
        Me.ftp_mode.TabIndex = 8
        Me.ftp_mode.Text = "Active"
        '
        'ftp_password
        '
        Me.ftp_password.Location = New System.Drawing.Point(272, 48)
        Me.ftp_password.Name = "ftp_password"
        Me.ftp_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ftp_password.TabIndex = 7
        Me.ftp_password.Text = ""
        '
        'ftp_user
        '
        Me.ftp_user.Location = New System.Drawing.Point(88, 48)
        Me.ftp_user.Name = "ftp_user"
        Me.ftp_user.TabIndex = 6
        Me.ftp_user.Text = ""
        '
        'save_settings
        '
        Me.save_settings.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.save_settings.Location = New System.Drawing.Point(232, 520)
        Me.save_settings.Name = "save_settings"
        Me.save_settings.TabIndex = 12
        Me.save_settings.Text = "Ok"
        '
        'cancel_settings
        '
        Me.cancel_settings.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancel_settings.Location = New System.Drawing.Point(320, 520)
        Me.cancel_settings.Name = "cancel_settings"
        Me.cancel_settings.TabIndex = 13
        Me.cancel_settings.Text = "Cancel"
        '
        'default_extension
        '
        Me.default_extension.Items.AddRange(New Object() {".gif", ".png"})
        Me.default_extension.Location = New System.Drawing.Point(208, 56)
        Me.default_extension.Name = "default_extension"
        Me.default_extension.Size = New System.Drawing.Size(64, 21)
        Me.default_extension.TabIndex = 11
        Me.default_extension.Text = ".png"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TextBox3)
        Me.GroupBox3.Controls.Add(Me.default_file_name)
        Me.GroupBox3.Controls.Add(Me.default_extension)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 408)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 96)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "File Settings"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(184, 16)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Default Save / FTP File Extension"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Directory"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(88, 120)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(280, 20)
        Me.TextBox3.TabIndex = 3
        Me.TextBox3.Text = ""
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.you_host)
        Me.GroupBox4.Controls.Add(Me.we_host)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(384, 64)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Sig Hosting"
        '
        'you_host
        '
        Me.you_host.Checked = True
        Me.you_host.Location = New System.Drawing.Point(200, 24)
        Me.you_host.Name = "you_host"
        Me.you_host.Size = New System.Drawing.Size(160, 24)
        Me.you_host.TabIndex = 1
        Me.you_host.TabStop = True
        Me.you_host.Text = "You Host Your Sig"
        '
        'we_host
        '
        Me.we_host.Enabled = False
        Me.we_host.Location = New System.Drawing.Point(24, 24)
        Me.we_host.Name = "we_host"
        Me.we_host.Size = New System.Drawing.Size(160, 24)
        Me.we_host.TabIndex = 0
        Me.we_host.Text = "We host your sig"
        '
        'uniqueid
        '
        Me.uniqueid.Location = New System.Drawing.Point(16, 512)
        Me.uniqueid.Name = "uniqueid"
        Me.uniqueid.Size = New System.Drawing.Size(156, 16)
        Me.uniqueid.TabIndex = 25
        Me.uniqueid.Visible = False
        '
        'Options
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cancel_settings
        Me.ClientSize = New System.Drawing.Size(410, 559)
        Me.Controls.Add(Me.uniqueid)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cancel_settings)
        Me.Controls.Add(Me.save_settings)
        Me.Controls.Add(Me.ftp_settings)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Options"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.ftp_settings.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
