Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBugRapport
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
        Me.components = New System.ComponentModel.Container()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.txtProblem = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.mtbPassword = New System.Windows.Forms.MaskedTextBox()
        Me.chkScreenshot = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.btnTestup = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(381, 326)
        Me.btnSend.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(100, 63)
        Me.btnSend.TabIndex = 1
        Me.btnSend.Text = "Verzend het"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'txtProblem
        '
        Me.txtProblem.Location = New System.Drawing.Point(16, 31)
        Me.txtProblem.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtProblem.Multiline = True
        Me.txtProblem.Name = "txtProblem"
        Me.txtProblem.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProblem.Size = New System.Drawing.Size(464, 202)
        Me.txtProblem.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Probleem omschrijving:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(133, 53)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(215, 22)
        Me.txtEmail.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtEmail, "Your email adres for feedback")
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(133, 16)
        Me.txtUsername.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(215, 22)
        Me.txtUsername.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtUsername, "Choose a username if you do'nt have allready one")
        '
        'mtbPassword
        '
        Me.mtbPassword.Location = New System.Drawing.Point(133, 85)
        Me.mtbPassword.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.mtbPassword.Name = "mtbPassword"
        Me.mtbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
        Me.mtbPassword.Size = New System.Drawing.Size(215, 22)
        Me.mtbPassword.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.mtbPassword, "Password is hashed with SHA512")
        '
        'chkScreenshot
        '
        Me.chkScreenshot.AutoSize = True
        Me.chkScreenshot.Checked = True
        Me.chkScreenshot.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkScreenshot.Location = New System.Drawing.Point(12, 119)
        Me.chkScreenshot.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkScreenshot.Name = "chkScreenshot"
        Me.chkScreenshot.Size = New System.Drawing.Size(153, 20)
        Me.chkScreenshot.TabIndex = 4
        Me.chkScreenshot.Text = "Voeg screenshot toe"
        Me.chkScreenshot.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.mtbPassword)
        Me.GroupBox1.Controls.Add(Me.txtUsername)
        Me.GroupBox1.Controls.Add(Me.lblUsername)
        Me.GroupBox1.Controls.Add(Me.lblPassword)
        Me.GroupBox1.Controls.Add(Me.chkScreenshot)
        Me.GroupBox1.Controls.Add(Me.txtEmail)
        Me.GroupBox1.Controls.Add(Me.lblMail)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 241)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(357, 148)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Account"
        '
        'lblUsername
        '
        Me.lblUsername.AutoSize = True
        Me.lblUsername.Location = New System.Drawing.Point(8, 20)
        Me.lblUsername.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(112, 16)
        Me.lblUsername.TabIndex = 7
        Me.lblUsername.Text = "Gebruikersnaam*"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(8, 89)
        Me.lblPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(73, 16)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "Paswoord*"
        '
        'lblMail
        '
        Me.lblMail.AutoSize = True
        Me.lblMail.Location = New System.Drawing.Point(8, 57)
        Me.lblMail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(79, 16)
        Me.lblMail.TabIndex = 2
        Me.lblMail.Text = "Email adres"
        '
        'btnTestup
        '
        Me.btnTestup.Location = New System.Drawing.Point(381, 241)
        Me.btnTestup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnTestup.Name = "btnTestup"
        Me.btnTestup.Size = New System.Drawing.Size(100, 78)
        Me.btnTestup.TabIndex = 5
        Me.btnTestup.Text = "Test gebruikers- naam en paswoord"
        Me.btnTestup.UseVisualStyleBackColor = True
        '
        'FrmBugRapport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 398)
        Me.Controls.Add(Me.btnTestup)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtProblem)
        Me.Controls.Add(Me.btnSend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.Name = "FrmBugRapport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Bug Rapport"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtProblem As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents chkScreenshot As System.Windows.Forms.CheckBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents mtbPassword As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnTestup As System.Windows.Forms.Button
End Class
