<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProvisionSuper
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
        Me.PsIntro = New System.Windows.Forms.Label()
        Me.PsAdminNameLabel = New System.Windows.Forms.Label()
        Me.PsAdminName = New System.Windows.Forms.TextBox()
        Me.PsAdminPasswordLabel = New System.Windows.Forms.Label()
        Me.PsAdminPassword = New System.Windows.Forms.TextBox()
        Me.PsNewNameLabel = New System.Windows.Forms.Label()
        Me.PsNewName = New System.Windows.Forms.TextBox()
        Me.PsNewPasswordLabel = New System.Windows.Forms.Label()
        Me.PsNewPassword = New System.Windows.Forms.TextBox()
        Me.PsOk = New System.Windows.Forms.Button()
        Me.PsCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'PsIntro
        '
        Me.PsIntro.Location = New System.Drawing.Point(12, 9)
        Me.PsIntro.Name = "PsIntro"
        Me.PsIntro.Size = New System.Drawing.Size(300, 39)
        Me.PsIntro.TabIndex = 0
        Me.PsIntro.Text = "Enter an existing SOS account that may create logins, and the name and password of the account for TextMarshal to create."
        '
        'PsAdminNameLabel
        '
        Me.PsAdminNameLabel.Location = New System.Drawing.Point(12, 57)
        Me.PsAdminNameLabel.Name = "PsAdminNameLabel"
        Me.PsAdminNameLabel.Size = New System.Drawing.Size(130, 13)
        Me.PsAdminNameLabel.TabIndex = 1
        Me.PsAdminNameLabel.Text = "Administrator name"
        '
        'PsAdminName
        '
        Me.PsAdminName.Location = New System.Drawing.Point(148, 54)
        Me.PsAdminName.Name = "PsAdminName"
        Me.PsAdminName.Size = New System.Drawing.Size(164, 20)
        Me.PsAdminName.TabIndex = 2
        '
        'PsAdminPasswordLabel
        '
        Me.PsAdminPasswordLabel.Location = New System.Drawing.Point(12, 83)
        Me.PsAdminPasswordLabel.Name = "PsAdminPasswordLabel"
        Me.PsAdminPasswordLabel.Size = New System.Drawing.Size(130, 13)
        Me.PsAdminPasswordLabel.TabIndex = 3
        Me.PsAdminPasswordLabel.Text = "Administrator password"
        '
        'PsAdminPassword
        '
        Me.PsAdminPassword.Location = New System.Drawing.Point(148, 80)
        Me.PsAdminPassword.Name = "PsAdminPassword"
        Me.PsAdminPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PsAdminPassword.Size = New System.Drawing.Size(164, 20)
        Me.PsAdminPassword.TabIndex = 4
        '
        'PsNewNameLabel
        '
        Me.PsNewNameLabel.Location = New System.Drawing.Point(12, 109)
        Me.PsNewNameLabel.Name = "PsNewNameLabel"
        Me.PsNewNameLabel.Size = New System.Drawing.Size(130, 13)
        Me.PsNewNameLabel.TabIndex = 5
        Me.PsNewNameLabel.Text = "New account name"
        '
        'PsNewName
        '
        Me.PsNewName.Location = New System.Drawing.Point(148, 106)
        Me.PsNewName.Name = "PsNewName"
        Me.PsNewName.Size = New System.Drawing.Size(164, 20)
        Me.PsNewName.TabIndex = 6
        '
        'PsNewPasswordLabel
        '
        Me.PsNewPasswordLabel.Location = New System.Drawing.Point(12, 135)
        Me.PsNewPasswordLabel.Name = "PsNewPasswordLabel"
        Me.PsNewPasswordLabel.Size = New System.Drawing.Size(130, 13)
        Me.PsNewPasswordLabel.TabIndex = 7
        Me.PsNewPasswordLabel.Text = "New account password"
        '
        'PsNewPassword
        '
        Me.PsNewPassword.Location = New System.Drawing.Point(148, 132)
        Me.PsNewPassword.Name = "PsNewPassword"
        Me.PsNewPassword.Size = New System.Drawing.Size(164, 20)
        Me.PsNewPassword.TabIndex = 8
        '
        'PsOk
        '
        Me.PsOk.Location = New System.Drawing.Point(156, 162)
        Me.PsOk.Name = "PsOk"
        Me.PsOk.Size = New System.Drawing.Size(75, 23)
        Me.PsOk.TabIndex = 9
        Me.PsOk.Text = "OK"
        Me.PsOk.UseVisualStyleBackColor = True
        '
        'PsCancel
        '
        Me.PsCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.PsCancel.Location = New System.Drawing.Point(237, 162)
        Me.PsCancel.Name = "PsCancel"
        Me.PsCancel.Size = New System.Drawing.Size(75, 23)
        Me.PsCancel.TabIndex = 10
        Me.PsCancel.Text = "Cancel"
        Me.PsCancel.UseVisualStyleBackColor = True
        '
        'ProvisionSuper
        '
        Me.AcceptButton = Me.PsOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.PsCancel
        Me.ClientSize = New System.Drawing.Size(324, 197)
        Me.Controls.Add(Me.PsCancel)
        Me.Controls.Add(Me.PsOk)
        Me.Controls.Add(Me.PsNewPassword)
        Me.Controls.Add(Me.PsNewPasswordLabel)
        Me.Controls.Add(Me.PsNewName)
        Me.Controls.Add(Me.PsNewNameLabel)
        Me.Controls.Add(Me.PsAdminPassword)
        Me.Controls.Add(Me.PsAdminPasswordLabel)
        Me.Controls.Add(Me.PsAdminName)
        Me.Controls.Add(Me.PsAdminNameLabel)
        Me.Controls.Add(Me.PsIntro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProvisionSuper"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Provision Account"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PsIntro As System.Windows.Forms.Label
    Friend WithEvents PsAdminNameLabel As System.Windows.Forms.Label
    Friend WithEvents PsAdminName As System.Windows.Forms.TextBox
    Friend WithEvents PsAdminPasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PsAdminPassword As System.Windows.Forms.TextBox
    Friend WithEvents PsNewNameLabel As System.Windows.Forms.Label
    Friend WithEvents PsNewName As System.Windows.Forms.TextBox
    Friend WithEvents PsNewPasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PsNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents PsOk As System.Windows.Forms.Button
    Friend WithEvents PsCancel As System.Windows.Forms.Button
End Class
