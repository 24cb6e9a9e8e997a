<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Manager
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
        Me.Tabs = New System.Windows.Forms.TabControl()
        Me.TabService = New System.Windows.Forms.TabPage()
        Me.SsResetState = New System.Windows.Forms.Button()
        Me.SsAdvanced = New System.Windows.Forms.LinkLabel()
        Me.SsCurrentState = New System.Windows.Forms.Label()
        Me.SsStartStop = New System.Windows.Forms.Button()
        Me.TabProvNames = New System.Windows.Forms.TabPage()
        Me.PnData = New System.Windows.Forms.DataGridView()
        Me.PncProvcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PncDisplayname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabConfig = New System.Windows.Forms.TabPage()
        Me.CfCharCount = New System.Windows.Forms.LinkLabel()
        Me.CfOk = New System.Windows.Forms.Button()
        Me.CfNewVal = New System.Windows.Forms.TextBox()
        Me.CfDesc = New System.Windows.Forms.Label()
        Me.CfCurrentVal = New System.Windows.Forms.ListView()
        Me.CfcSetting = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CfcValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabLicUpdate = New System.Windows.Forms.TabPage()
        Me.LuUpdate = New System.Windows.Forms.Button()
        Me.LuBrowse = New System.Windows.Forms.Button()
        Me.LuPath = New System.Windows.Forms.TextBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ServiceWatcher = New System.ComponentModel.BackgroundWorker()
        Me.StatusPoke = New System.Windows.Forms.Timer(Me.components)
        Me.LinkLog = New System.Windows.Forms.LinkLabel()
        Me.LinkHelp = New System.Windows.Forms.LinkLabel()
        Me.LinkDiagnose = New System.Windows.Forms.LinkLabel()
        Me.Tabs.SuspendLayout()
        Me.TabService.SuspendLayout()
        Me.TabProvNames.SuspendLayout()
        CType(Me.PnData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabConfig.SuspendLayout()
        Me.TabLicUpdate.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tabs
        '
        Me.Tabs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Tabs.Controls.Add(Me.TabService)
        Me.Tabs.Controls.Add(Me.TabProvNames)
        Me.Tabs.Controls.Add(Me.TabConfig)
        Me.Tabs.Controls.Add(Me.TabLicUpdate)
        Me.Tabs.Location = New System.Drawing.Point(12, 12)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(526, 317)
        Me.Tabs.TabIndex = 0
        '
        'TabService
        '
        Me.TabService.BackColor = System.Drawing.Color.White
        Me.TabService.Controls.Add(Me.SsResetState)
        Me.TabService.Controls.Add(Me.SsAdvanced)
        Me.TabService.Controls.Add(Me.SsCurrentState)
        Me.TabService.Controls.Add(Me.SsStartStop)
        Me.TabService.Location = New System.Drawing.Point(4, 22)
        Me.TabService.Name = "TabService"
        Me.TabService.Padding = New System.Windows.Forms.Padding(3)
        Me.TabService.Size = New System.Drawing.Size(518, 291)
        Me.TabService.TabIndex = 0
        Me.TabService.Text = "Start/Stop"
        '
        'SsResetState
        '
        Me.SsResetState.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SsResetState.Location = New System.Drawing.Point(3, 265)
        Me.SsResetState.Name = "SsResetState"
        Me.SsResetState.Size = New System.Drawing.Size(75, 23)
        Me.SsResetState.TabIndex = 3
        Me.SsResetState.Text = "Reset State"
        Me.SsResetState.UseVisualStyleBackColor = True
        Me.SsResetState.Visible = False
        '
        'SsAdvanced
        '
        Me.SsAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SsAdvanced.AutoSize = True
        Me.SsAdvanced.Location = New System.Drawing.Point(6, 275)
        Me.SsAdvanced.Name = "SsAdvanced"
        Me.SsAdvanced.Size = New System.Drawing.Size(56, 13)
        Me.SsAdvanced.TabIndex = 2
        Me.SsAdvanced.TabStop = True
        Me.SsAdvanced.Text = "Advanced"
        '
        'SsCurrentState
        '
        Me.SsCurrentState.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.SsCurrentState.Location = New System.Drawing.Point(32, 121)
        Me.SsCurrentState.Name = "SsCurrentState"
        Me.SsCurrentState.Size = New System.Drawing.Size(455, 23)
        Me.SsCurrentState.TabIndex = 1
        Me.SsCurrentState.Text = "Current state"
        Me.SsCurrentState.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'SsStartStop
        '
        Me.SsStartStop.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.SsStartStop.Location = New System.Drawing.Point(204, 147)
        Me.SsStartStop.Name = "SsStartStop"
        Me.SsStartStop.Size = New System.Drawing.Size(110, 23)
        Me.SsStartStop.TabIndex = 0
        Me.SsStartStop.Text = "Change"
        Me.SsStartStop.UseVisualStyleBackColor = True
        '
        'TabProvNames
        '
        Me.TabProvNames.Controls.Add(Me.PnData)
        Me.TabProvNames.Location = New System.Drawing.Point(4, 22)
        Me.TabProvNames.Name = "TabProvNames"
        Me.TabProvNames.Padding = New System.Windows.Forms.Padding(3)
        Me.TabProvNames.Size = New System.Drawing.Size(518, 291)
        Me.TabProvNames.TabIndex = 2
        Me.TabProvNames.Text = "Provider Names"
        Me.TabProvNames.UseVisualStyleBackColor = True
        '
        'PnData
        '
        Me.PnData.AllowUserToResizeRows = False
        Me.PnData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PnData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PncProvcode, Me.PncDisplayname})
        Me.PnData.Location = New System.Drawing.Point(6, 6)
        Me.PnData.Name = "PnData"
        Me.PnData.Size = New System.Drawing.Size(506, 279)
        Me.PnData.TabIndex = 0
        '
        'PncProvcode
        '
        Me.PncProvcode.HeaderText = "Provider Code"
        Me.PncProvcode.Name = "PncProvcode"
        '
        'PncDisplayname
        '
        Me.PncDisplayname.HeaderText = "Display Name"
        Me.PncDisplayname.Name = "PncDisplayname"
        Me.PncDisplayname.Width = 280
        '
        'TabConfig
        '
        Me.TabConfig.BackColor = System.Drawing.Color.White
        Me.TabConfig.Controls.Add(Me.CfCharCount)
        Me.TabConfig.Controls.Add(Me.CfOk)
        Me.TabConfig.Controls.Add(Me.CfNewVal)
        Me.TabConfig.Controls.Add(Me.CfDesc)
        Me.TabConfig.Controls.Add(Me.CfCurrentVal)
        Me.TabConfig.Location = New System.Drawing.Point(4, 22)
        Me.TabConfig.Name = "TabConfig"
        Me.TabConfig.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfig.Size = New System.Drawing.Size(518, 291)
        Me.TabConfig.TabIndex = 1
        Me.TabConfig.Text = "Settings"
        '
        'CfCharCount
        '
        Me.CfCharCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CfCharCount.Location = New System.Drawing.Point(428, 246)
        Me.CfCharCount.Name = "CfCharCount"
        Me.CfCharCount.Size = New System.Drawing.Size(84, 14)
        Me.CfCharCount.TabIndex = 4
        Me.CfCharCount.TabStop = True
        Me.CfCharCount.Text = "Characters"
        Me.CfCharCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.CfCharCount.Visible = False
        '
        'CfOk
        '
        Me.CfOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CfOk.Enabled = False
        Me.CfOk.Location = New System.Drawing.Point(437, 263)
        Me.CfOk.Name = "CfOk"
        Me.CfOk.Size = New System.Drawing.Size(75, 23)
        Me.CfOk.TabIndex = 3
        Me.CfOk.Text = "Update"
        Me.CfOk.UseVisualStyleBackColor = True
        '
        'CfNewVal
        '
        Me.CfNewVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CfNewVal.Enabled = False
        Me.CfNewVal.Location = New System.Drawing.Point(9, 265)
        Me.CfNewVal.Name = "CfNewVal"
        Me.CfNewVal.Size = New System.Drawing.Size(426, 20)
        Me.CfNewVal.TabIndex = 2
        '
        'CfDesc
        '
        Me.CfDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CfDesc.Location = New System.Drawing.Point(6, 231)
        Me.CfDesc.Name = "CfDesc"
        Me.CfDesc.Size = New System.Drawing.Size(416, 28)
        Me.CfDesc.TabIndex = 1
        Me.CfDesc.Text = "Click a setting to modify it or learn more."
        Me.CfDesc.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CfCurrentVal
        '
        Me.CfCurrentVal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CfCurrentVal.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CfcSetting, Me.CfcValue})
        Me.CfCurrentVal.FullRowSelect = True
        Me.CfCurrentVal.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.CfCurrentVal.HideSelection = False
        Me.CfCurrentVal.Location = New System.Drawing.Point(6, 6)
        Me.CfCurrentVal.MultiSelect = False
        Me.CfCurrentVal.Name = "CfCurrentVal"
        Me.CfCurrentVal.ShowItemToolTips = True
        Me.CfCurrentVal.Size = New System.Drawing.Size(506, 222)
        Me.CfCurrentVal.TabIndex = 0
        Me.CfCurrentVal.UseCompatibleStateImageBehavior = False
        Me.CfCurrentVal.View = System.Windows.Forms.View.Details
        '
        'CfcSetting
        '
        Me.CfcSetting.Text = "Setting"
        Me.CfcSetting.Width = 116
        '
        'CfcValue
        '
        Me.CfcValue.Text = "Value"
        Me.CfcValue.Width = 380
        '
        'TabLicUpdate
        '
        Me.TabLicUpdate.Controls.Add(Me.LuUpdate)
        Me.TabLicUpdate.Controls.Add(Me.LuBrowse)
        Me.TabLicUpdate.Controls.Add(Me.LuPath)
        Me.TabLicUpdate.Location = New System.Drawing.Point(4, 22)
        Me.TabLicUpdate.Name = "TabLicUpdate"
        Me.TabLicUpdate.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLicUpdate.Size = New System.Drawing.Size(518, 291)
        Me.TabLicUpdate.TabIndex = 3
        Me.TabLicUpdate.Text = "License Update"
        Me.TabLicUpdate.UseVisualStyleBackColor = True
        '
        'LuUpdate
        '
        Me.LuUpdate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LuUpdate.Location = New System.Drawing.Point(304, 162)
        Me.LuUpdate.Name = "LuUpdate"
        Me.LuUpdate.Size = New System.Drawing.Size(133, 23)
        Me.LuUpdate.TabIndex = 2
        Me.LuUpdate.Text = "Install License"
        Me.LuUpdate.UseVisualStyleBackColor = True
        '
        'LuBrowse
        '
        Me.LuBrowse.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LuBrowse.Location = New System.Drawing.Point(362, 134)
        Me.LuBrowse.Name = "LuBrowse"
        Me.LuBrowse.Size = New System.Drawing.Size(75, 23)
        Me.LuBrowse.TabIndex = 1
        Me.LuBrowse.Text = "Browse"
        Me.LuBrowse.UseVisualStyleBackColor = True
        '
        'LuPath
        '
        Me.LuPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LuPath.Location = New System.Drawing.Point(81, 136)
        Me.LuPath.Name = "LuPath"
        Me.LuPath.Size = New System.Drawing.Size(275, 20)
        Me.LuPath.TabIndex = 0
        '
        'ButtonSave
        '
        Me.ButtonSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSave.Location = New System.Drawing.Point(457, 335)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(77, 23)
        Me.ButtonSave.TabIndex = 1
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(396, 335)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(55, 23)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Close"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'StatusPoke
        '
        Me.StatusPoke.Interval = 2000
        '
        'LinkLog
        '
        Me.LinkLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLog.AutoSize = True
        Me.LinkLog.Location = New System.Drawing.Point(12, 340)
        Me.LinkLog.Name = "LinkLog"
        Me.LinkLog.Size = New System.Drawing.Size(66, 13)
        Me.LinkLog.TabIndex = 3
        Me.LinkLog.TabStop = True
        Me.LinkLog.Text = "Open log file"
        '
        'LinkHelp
        '
        Me.LinkHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkHelp.AutoSize = True
        Me.LinkHelp.Location = New System.Drawing.Point(84, 340)
        Me.LinkHelp.Name = "LinkHelp"
        Me.LinkHelp.Size = New System.Drawing.Size(29, 13)
        Me.LinkHelp.TabIndex = 4
        Me.LinkHelp.TabStop = True
        Me.LinkHelp.Text = "Help"
        '
        'LinkDiagnose
        '
        Me.LinkDiagnose.AutoSize = True
        Me.LinkDiagnose.Location = New System.Drawing.Point(119, 340)
        Me.LinkDiagnose.Name = "LinkDiagnose"
        Me.LinkDiagnose.Size = New System.Drawing.Size(94, 13)
        Me.LinkDiagnose.TabIndex = 4
        Me.LinkDiagnose.TabStop = True
        Me.LinkDiagnose.Text = "Diagnose an issue"
        '
        'Manager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 370)
        Me.Controls.Add(Me.LinkDiagnose)
        Me.Controls.Add(Me.LinkHelp)
        Me.Controls.Add(Me.LinkLog)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.Tabs)
        Me.Name = "Manager"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TextMarshal Management"
        Me.Tabs.ResumeLayout(False)
        Me.TabService.ResumeLayout(False)
        Me.TabService.PerformLayout()
        Me.TabProvNames.ResumeLayout(False)
        CType(Me.PnData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabConfig.ResumeLayout(False)
        Me.TabConfig.PerformLayout()
        Me.TabLicUpdate.ResumeLayout(False)
        Me.TabLicUpdate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents TabService As System.Windows.Forms.TabPage
    Friend WithEvents TabConfig As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents SsCurrentState As System.Windows.Forms.Label
    Friend WithEvents SsStartStop As System.Windows.Forms.Button
    Friend WithEvents ServiceWatcher As System.ComponentModel.BackgroundWorker
    Friend WithEvents TabProvNames As System.Windows.Forms.TabPage
    Friend WithEvents PnData As System.Windows.Forms.DataGridView
    Friend WithEvents PncProvcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PncDisplayname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CfCharCount As System.Windows.Forms.LinkLabel
    Friend WithEvents CfOk As System.Windows.Forms.Button
    Friend WithEvents CfNewVal As System.Windows.Forms.TextBox
    Friend WithEvents CfDesc As System.Windows.Forms.Label
    Friend WithEvents CfCurrentVal As System.Windows.Forms.ListView
    Friend WithEvents CfcSetting As System.Windows.Forms.ColumnHeader
    Friend WithEvents CfcValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabLicUpdate As System.Windows.Forms.TabPage
    Friend WithEvents LuUpdate As System.Windows.Forms.Button
    Friend WithEvents LuBrowse As System.Windows.Forms.Button
    Friend WithEvents LuPath As System.Windows.Forms.TextBox
    Friend WithEvents StatusPoke As System.Windows.Forms.Timer
    Friend WithEvents LinkLog As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents SsResetState As System.Windows.Forms.Button
    Friend WithEvents SsAdvanced As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkDiagnose As System.Windows.Forms.LinkLabel
End Class
