Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cancel_patch As System.Windows.Forms.Button
    Friend WithEvents download_progress As System.Windows.Forms.ProgressBar
    Friend WithEvents status_text As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.download_progress = New System.Windows.Forms.ProgressBar
        Me.cancel_patch = New System.Windows.Forms.Button
        Me.status_text = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.download_progress)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 72)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Download Status"
        '
        'download_progress
        '
        Me.download_progress.Location = New System.Drawing.Point(16, 24)
        Me.download_progress.Name = "download_progress"
        Me.download_progress.Size = New System.Drawing.Size(224, 23)
        Me.download_progress.TabIndex = 0
        '
        'cancel_patch
        '
        Me.cancel_patch.Location = New System.Drawing.Point(200, 112)
        Me.cancel_patch.Name = "cancel_patch"
        Me.cancel_patch.TabIndex = 2
        Me.cancel_patch.Text = "Cancel"
        '
        'status_text
        '
        Me.status_text.Location = New System.Drawing.Point(16, 112)
        Me.status_text.Name = "status_text"
        Me.status_text.Size = New System.Drawing.Size(168, 23)
        Me.status_text.TabIndex = 3
        Me.status_text.Text = "Status: Idle"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(290, 154)
        Me.ControlBox = False
        Me.Controls.Add(Me.status_text)
        Me.Controls.Add(Me.cancel_patch)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "2142 Sig Generator - Downloading Patch"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
