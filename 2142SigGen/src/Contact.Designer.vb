Partial Class Contact
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents email As System.Windows.Forms.TextBox
    Friend WithEvents contact_type As System.Windows.Forms.ComboBox
    Friend WithEvents message As System.Windows.Forms.TextBox
    Friend WithEvents submit_comment As System.Windows.Forms.Button
    Friend WithEvents cancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Contact))
        Me.email = New System.Windows.Forms.TextBox
        Me.contact_type = New System.Windows.Forms.ComboBox
        Me.message = New System.Windows.Forms.TextBox
        Me.submit_comment = New System.Windows.Forms.Button
        Me.cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'email
        '
        Me.email.Location = New System.Drawing.Point(16, 16)
        Me.email.Name = "email"
        Me.email.Size = New System.Drawing.Size(224, 20)
        Me.email.TabIndex = 0
        Me.email.Text = "<email address> (optional)"
        '
        'contact_type
        '
        Me.contact_type.Items.AddRange(New Object() {"General", "Query", "Bug", "Feature Request"})
        Me.contact_type.Location = New System.Drawing.Point(16, 48)
        Me.contact_type.Name = "contact_type"
        Me.contact_type.Size = New System.Drawing.Size(184, 21)
        Me.contact_type.TabIndex = 1
        Me.contact_type.Text = "<feedback type>"
        '
        'message
        '
        Me.message.Location = New System.Drawing.Point(16, 80)
        Me.message.Multiline = True
        Me.message.Name = "message"
        Me.message.Size = New System.Drawing.Size(440, 128)
        Me.message.TabIndex = 2
        Me.message.Text = "<your message>"
        '
        'submit_comment
        '
        Me.submit_comment.Location = New System.Drawing.Point(32, 224)
        Me.submit_comment.Name = "submit_comment"
        Me.submit_comment.TabIndex = 3
        Me.submit_comment.Text = "Submit"
        '
        'cancel
        '
        Me.cancel.Location = New System.Drawing.Point(120, 224)
        Me.cancel.Name = "cancel"
        Me.cancel.TabIndex = 4
        Me.cancel.Text = "Cancel"
        '
        'Contact
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(520, 269)
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.submit_comment)
        Me.Controls.Add(Me.message)
        Me.Controls.Add(Me.contact_type)
        Me.Controls.Add(Me.email)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Contact"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Contact"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
