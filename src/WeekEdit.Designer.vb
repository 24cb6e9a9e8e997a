<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WeekEdit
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
        Me.WeLabelSunday = New System.Windows.Forms.Label()
        Me.WeSunday = New System.Windows.Forms.ComboBox()
        Me.WeLabelMonday = New System.Windows.Forms.Label()
        Me.WeMonday = New System.Windows.Forms.ComboBox()
        Me.WeLabelTuesday = New System.Windows.Forms.Label()
        Me.WeTuesday = New System.Windows.Forms.ComboBox()
        Me.WeLabelWednesday = New System.Windows.Forms.Label()
        Me.WeWednesday = New System.Windows.Forms.ComboBox()
        Me.WeLabelThursday = New System.Windows.Forms.Label()
        Me.WeThursday = New System.Windows.Forms.ComboBox()
        Me.WeLabelFriday = New System.Windows.Forms.Label()
        Me.WeFriday = New System.Windows.Forms.ComboBox()
        Me.WeLabelSaturday = New System.Windows.Forms.Label()
        Me.WeSaturday = New System.Windows.Forms.ComboBox()
        Me.WeOk = New System.Windows.Forms.Button()
        Me.WeCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'WeLabelSunday
        '
        Me.WeLabelSunday.Location = New System.Drawing.Point(12, 15)
        Me.WeLabelSunday.Name = "WeLabelSunday"
        Me.WeLabelSunday.Size = New System.Drawing.Size(170, 13)
        Me.WeLabelSunday.TabIndex = 0
        Me.WeLabelSunday.Text = "Send Sunday's reminders on"
        '
        'WeSunday
        '
        Me.WeSunday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeSunday.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.WeSunday.Location = New System.Drawing.Point(188, 12)
        Me.WeSunday.Name = "WeSunday"
        Me.WeSunday.Size = New System.Drawing.Size(121, 21)
        Me.WeSunday.TabIndex = 1
        '
        'WeLabelMonday
        '
        Me.WeLabelMonday.Location = New System.Drawing.Point(12, 42)
        Me.WeLabelMonday.Name = "WeLabelMonday"
        Me.WeLabelMonday.Size = New System.Drawing.Size(170, 13)
        Me.WeLabelMonday.TabIndex = 2
        Me.WeLabelMonday.Text = "Send Monday's reminders on"
        '
        'WeMonday
        '
        Me.WeMonday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeMonday.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.WeMonday.Location = New System.Drawing.Point(188, 39)
        Me.WeMonday.Name = "WeMonday"
        Me.WeMonday.Size = New System.Drawing.Size(121, 21)
        Me.WeMonday.TabIndex = 3
        '
        'WeLabelTuesday
        '
        Me.WeLabelTuesday.Location = New System.Drawing.Point(12, 69)
        Me.WeLabelTuesday.Name = "WeLabelTuesday"
        Me.WeLabelTuesday.Size = New System.Drawing.Size(170, 13)
        Me.WeLabelTuesday.TabIndex = 4
        Me.WeLabelTuesday.Text = "Send Tuesday's reminders on"
        '
        'WeTuesday
        '
        Me.WeTuesday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeTuesday.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.WeTuesday.Location = New System.Drawing.Point(188, 66)
        Me.WeTuesday.Name = "WeTuesday"
        Me.WeTuesday.Size = New System.Drawing.Size(121, 21)
        Me.WeTuesday.TabIndex = 5
        '
        'WeLabelWednesday
        '
        Me.WeLabelWednesday.Location = New System.Drawing.Point(12, 96)
        Me.WeLabelWednesday.Name = "WeLabelWednesday"
        Me.WeLabelWednesday.Size = New System.Drawing.Size(170, 13)
        Me.WeLabelWednesday.TabIndex = 6
        Me.WeLabelWednesday.Text = "Send Wednesday's reminders on"
        '
        'WeWednesday
        '
        Me.WeWednesday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeWednesday.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.WeWednesday.Location = New System.Drawing.Point(188, 93)
        Me.WeWednesday.Name = "WeWednesday"
        Me.WeWednesday.Size = New System.Drawing.Size(121, 21)
        Me.WeWednesday.TabIndex = 7
        '
        'WeLabelThursday
        '
        Me.WeLabelThursday.Location = New System.Drawing.Point(12, 123)
        Me.WeLabelThursday.Name = "WeLabelThursday"
        Me.WeLabelThursday.Size = New System.Drawing.Size(170, 13)
        Me.WeLabelThursday.TabIndex = 8
        Me.WeLabelThursday.Text = "Send Thursday's reminders on"
        '
        'WeThursday
        '
        Me.WeThursday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeThursday.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.WeThursday.Location = New System.Drawing.Point(188, 120)
        Me.WeThursday.Name = "WeThursday"
        Me.WeThursday.Size = New System.Drawing.Size(121, 21)
        Me.WeThursday.TabIndex = 9
        '
        'WeLabelFriday
        '
        Me.WeLabelFriday.Location = New System.Drawing.Point(12, 150)
        Me.WeLabelFriday.Name = "WeLabelFriday"
        Me.WeLabelFriday.Size = New System.Drawing.Size(170, 13)
        Me.WeLabelFriday.TabIndex = 10
        Me.WeLabelFriday.Text = "Send Friday's reminders on"
        '
        'WeFriday
        '
        Me.WeFriday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeFriday.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.WeFriday.Location = New System.Drawing.Point(188, 147)
        Me.WeFriday.Name = "WeFriday"
        Me.WeFriday.Size = New System.Drawing.Size(121, 21)
        Me.WeFriday.TabIndex = 11
        '
        'WeLabelSaturday
        '
        Me.WeLabelSaturday.Location = New System.Drawing.Point(12, 177)
        Me.WeLabelSaturday.Name = "WeLabelSaturday"
        Me.WeLabelSaturday.Size = New System.Drawing.Size(170, 13)
        Me.WeLabelSaturday.TabIndex = 12
        Me.WeLabelSaturday.Text = "Send Saturday's reminders on"
        '
        'WeSaturday
        '
        Me.WeSaturday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeSaturday.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.WeSaturday.Location = New System.Drawing.Point(188, 174)
        Me.WeSaturday.Name = "WeSaturday"
        Me.WeSaturday.Size = New System.Drawing.Size(121, 21)
        Me.WeSaturday.TabIndex = 13
        '
        'WeOk
        '
        Me.WeOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.WeOk.Location = New System.Drawing.Point(153, 204)
        Me.WeOk.Name = "WeOk"
        Me.WeOk.Size = New System.Drawing.Size(75, 23)
        Me.WeOk.TabIndex = 14
        Me.WeOk.Text = "OK"
        Me.WeOk.UseVisualStyleBackColor = True
        '
        'WeCancel
        '
        Me.WeCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.WeCancel.Location = New System.Drawing.Point(234, 204)
        Me.WeCancel.Name = "WeCancel"
        Me.WeCancel.Size = New System.Drawing.Size(75, 23)
        Me.WeCancel.TabIndex = 15
        Me.WeCancel.Text = "Cancel"
        Me.WeCancel.UseVisualStyleBackColor = True
        '
        'WeekEdit
        '
        Me.AcceptButton = Me.WeOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.WeCancel
        Me.ClientSize = New System.Drawing.Size(321, 239)
        Me.Controls.Add(Me.WeCancel)
        Me.Controls.Add(Me.WeOk)
        Me.Controls.Add(Me.WeSaturday)
        Me.Controls.Add(Me.WeLabelSaturday)
        Me.Controls.Add(Me.WeFriday)
        Me.Controls.Add(Me.WeLabelFriday)
        Me.Controls.Add(Me.WeThursday)
        Me.Controls.Add(Me.WeLabelThursday)
        Me.Controls.Add(Me.WeWednesday)
        Me.Controls.Add(Me.WeLabelWednesday)
        Me.Controls.Add(Me.WeTuesday)
        Me.Controls.Add(Me.WeLabelTuesday)
        Me.Controls.Add(Me.WeMonday)
        Me.Controls.Add(Me.WeLabelMonday)
        Me.Controls.Add(Me.WeSunday)
        Me.Controls.Add(Me.WeLabelSunday)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WeekEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Plan"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WeLabelSunday As System.Windows.Forms.Label
    Friend WithEvents WeSunday As System.Windows.Forms.ComboBox
    Friend WithEvents WeLabelMonday As System.Windows.Forms.Label
    Friend WithEvents WeMonday As System.Windows.Forms.ComboBox
    Friend WithEvents WeLabelTuesday As System.Windows.Forms.Label
    Friend WithEvents WeTuesday As System.Windows.Forms.ComboBox
    Friend WithEvents WeLabelWednesday As System.Windows.Forms.Label
    Friend WithEvents WeWednesday As System.Windows.Forms.ComboBox
    Friend WithEvents WeLabelThursday As System.Windows.Forms.Label
    Friend WithEvents WeThursday As System.Windows.Forms.ComboBox
    Friend WithEvents WeLabelFriday As System.Windows.Forms.Label
    Friend WithEvents WeFriday As System.Windows.Forms.ComboBox
    Friend WithEvents WeLabelSaturday As System.Windows.Forms.Label
    Friend WithEvents WeSaturday As System.Windows.Forms.ComboBox
    Friend WithEvents WeOk As System.Windows.Forms.Button
    Friend WithEvents WeCancel As System.Windows.Forms.Button
End Class
