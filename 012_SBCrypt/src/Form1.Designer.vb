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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtCryptPassword As System.Windows.Forms.TextBox
    Friend WithEvents cmdCrypt As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblError = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtCryptPassword = New System.Windows.Forms.TextBox
        Me.cmdCrypt = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblError)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtPassword)
        Me.GroupBox2.Controls.Add(Me.txtCryptPassword)
        Me.GroupBox2.Controls.Add(Me.cmdCrypt)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(344, 136)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Enter information"
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(64, Byte), CType(0, Byte))
        Me.lblError.Location = New System.Drawing.Point(296, 24)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(8, 8)
        Me.lblError.TabIndex = 13
        Me.lblError.Text = "*"
        Me.lblError.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 24)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Text to crypt"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(96, 24)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(192, 20)
        Me.txtPassword.TabIndex = 11
        Me.txtPassword.Text = ""
        '
        'txtCryptPassword
        '
        Me.txtCryptPassword.BackColor = System.Drawing.Color.Silver
        Me.txtCryptPassword.Location = New System.Drawing.Point(96, 96)
        Me.txtCryptPassword.Name = "txtCryptPassword"
        Me.txtCryptPassword.ReadOnly = True
        Me.txtCryptPassword.Size = New System.Drawing.Size(192, 20)
        Me.txtCryptPassword.TabIndex = 10
        Me.txtCryptPassword.Text = ""
        '
        'cmdCrypt
        '
        Me.cmdCrypt.Location = New System.Drawing.Point(96, 56)
        Me.cmdCrypt.Name = "cmdCrypt"
        Me.cmdCrypt.Size = New System.Drawing.Size(56, 24)
        Me.cmdCrypt.TabIndex = 9
        Me.cmdCrypt.Text = "Go"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 149)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Form1"
        Me.Text = "SBCrypt"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
