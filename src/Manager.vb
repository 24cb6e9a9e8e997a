' Provides a Windows Forms window for managing a background Windows service that sends appointment
' text reminders. It reads a key=value configuration file into an in-memory dictionary, lists each
' known setting with its own validator, and writes the dictionary back sorted by key. Load, the
' setting editor, the connection test and save all share the Configuration dictionary, and
' ChangesMade tracks unsaved edits so closing can be blocked. The service is driven through a
' ServiceController: the Start/Stop button sends a command, a background worker waits for the
' target state and restarts the service when asked, and a timer refreshes the status while the
' worker is idle. Other actions install a license file, delete the service's state file, and
' summarise the last recognised error in the service log.
Imports System.IO
Imports System.ServiceProcess
Imports System.Data.Odbc
Imports System.ComponentModel

''' <summary>
''' Configuration holds every setting except provider display names, which live only in the PnData
''' grid between load and save and are merged back in when the file is written.
''' </summary>
Public Class Manager
    ''' <summary>
    ''' Authentication command string that must be sent whenever opening a connection to the SOS database
    ''' </summary>
    Public Const SosAuthCommand As String = "SET TEMPORARY OPTION CONNECTION_AUTHENTICATION='Company=Synergistic Office Solutions, Inc.;Application=SOS Application Suite;Signature=<signature>'"

    ''' <summary>
    ''' The TextMarshal service, as controlled by the Service Control Manager
    ''' </summary>
    Private TMService As ServiceController
    ''' <summary>
    ''' Configuration read from the configuration file
    ''' </summary>
    Private Configuration As Dictionary(Of String, String)
    ''' <summary>
    ''' True if the service is stopping (false if starting)
    ''' </summary>
    Private Stopping As Boolean
    ''' <summary>
    ''' True if the service should restart as soon as it's stopped
    ''' </summary>
    Private Restarting As Boolean
    ''' <summary>
    ''' True if configuration has changed since the file was last saved
    ''' </summary>
    Private ChangesMade As Boolean = False
    ''' <summary>
    ''' Lookup table that maps strings to TMSetting
    ''' </summary>
    Private OptionInfo As New Dictionary(Of String, TMSetting)
    ''' <summary>
    ''' The type of special setting for the currently selected setting
    ''' </summary>
    Private CurrentSpecialSettingType As SpecialSetting

    ''' <summary>
    ''' Closes only if CheckExit allows it. Me.Close then raises FormClosing, which calls CheckExit
    ''' a second time; that second call passes silently because a confirmed exit has already cleared
    ''' ChangesMade.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        If CheckExit() Then Me.Close()
    End Sub

    ''' <summary>
    ''' Any close that raises FormClosing is routed through the same unsaved-changes prompt, and
    ''' answering No cancels the close.
    ''' </summary>
    Private Sub Manager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = Not CheckExit()
    End Sub

    ''' <summary>
    ''' Check whether there are unsaved configuration changes, and prompt the user if so (allowing one last chance to cancel)
    ''' </summary>
    ''' <returns>False if the user doesn't want to continue, true otherwise</returns>
    Public Function CheckExit() As Boolean
        If Not ChangesMade Then Return True
        If MsgBox("Are you sure you want to exit without saving configuration changes?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
            ' Clearing the flag here stops the FormClosing handler from asking the same question
            ' again right after the Cancel button has already asked it.
            ChangesMade = False
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The steps run in a fixed order. The file is read first, because NewConfig only fills blanks
    ''' for keys the file lacked and shows the values it read. Provider names are pulled out
    ''' afterwards. The service lookup comes last because a missing service ends the program.
    ''' </summary>
    Private Sub Manager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Check if there's a configuration file at all
        If Not File.Exists("\TextMarshal\textmarshal.cfg") Then
            ' End stops the whole application at once, without raising closing events, so nothing
            ' below runs.
            MsgBox("TextMarshal does not appear to be installed (can't find configuration file). Please install it first.", MsgBoxStyle.Exclamation)
            End
        End If

        'Read configuration file in
        Try
            Configuration = New Dictionary(Of String, String)
            ' The path is rooted at the top of the current drive, not at the program's folder, and
            ' the same fixed location is used for saving.
            Using ConfStream As StreamReader = New StreamReader("\TextMarshal\textmarshal.cfg")
                While Not ConfStream.EndOfStream
                    ' Each line is trimmed, and blank lines or lines without "=" are skipped.
                    ' Splitting at the first "=" only means " SendOn = a=b " becomes key "sendon"
                    ' and value "a=b". Keys are lowercased, so lookups elsewhere must use
                    ' lowercase names.
                    Dim iLine As String = Trim(ConfStream.ReadLine())
                    If iLine <> "" AndAlso iLine.Contains("=") Then
                        Dim Parts As String() = Split(iLine, "=", 2)
                        Dim ConfKey As String = Trim(Parts(0).ToLowerInvariant)
                        ' If a key appears twice, only its first value is kept and later lines are
                        ' ignored.
                        If Not Configuration.ContainsKey(ConfKey) Then
                            Configuration.Add(ConfKey, Trim(Parts(1)))
                        End If
                    End If
                End While
            End Using

        Catch ex As Exception
            MsgBox("The TextMarshal configuration file is invalid. Please repair it or contact support.", MsgBoxStyle.Exclamation)
            ChangesMade = False
            Me.Close()
        End Try

        ' Defines an option with a short name
        Dim NewConfig = Sub(TechName As String, ShortName As String, Validator As Func(Of String, Boolean), Description As String, Special As SpecialSetting)
                            ' A setting the file lacks gets an empty entry, so the lookup on the
                            ' next lines cannot fail and a save writes the key out.
                            If Not Configuration.ContainsKey(TechName) Then Configuration.Add(TechName, "")
                            ' The TMSetting on the row's Tag is the only link between a list row
                            ' and its key, description, validator and action type;
                            ' SelectedIndexChanged and CfOk_Click both read it back from there.
                            Dim NewOption As New TMSetting(Description, Special, Validator, TechName)
                            Dim ListItem As ListViewItem = CfCurrentVal.Items.Add(ShortName)
                            ListItem.SubItems.Add(Configuration(TechName))
                            ListItem.Tag = NewOption
                        End Sub
        'Common validators
        Dim IsAnything = Function(s) True
        ' "1500" passes, while "1.5", "" and values outside the Integer range fail.
        Dim IsInteger = Function(s) As Boolean
                            Dim Buffer As Integer
                            Return Integer.TryParse(s, Buffer)
                        End Function
        Dim IsTime = Function(s) As Boolean
                         ' Parsing follows the current culture and accepts times as well as dates.
                         Dim Buffer As Date
                         ' A blank value fails, so settings using IsTime cannot be left empty.
                         Return Date.TryParse(s, Buffer)
                     End Function
        ' For the times whose descriptions say to leave them blank to disable them.
        Dim IsTimeOrBlank = Function(s As String) s = "" OrElse IsTime(s)
        Dim IsBoolean = Function(s) As Boolean
                            Dim Buffer As Boolean
                            Return Boolean.TryParse(s, Buffer)
                        End Function
        ' This checks only that there are exactly seven comma-separated parts ("a,b,c,d,e,f,g"
        ' passes); the parts themselves aren't checked. A blank value also passes, as the week
        ' plans are left blank to fall back on the weekend jump or to disable second reminders.
        Dim IsWeekPlan = Function(s As String) s = "" OrElse s.Split(","c).Length = 7
        ' Requires a leading "+" and exactly 12 characters whose remainder parses as a Long, so
        ' "+12345678901" passes. A blank value fails.
        Dim IsNumber = Function(s As String) s.StartsWith("+") And s.Length = 12 AndAlso Long.TryParse(s.Substring(1), 0)

#Region "Regular options"
        ' Each call adds one list row, in the order written here. Technical names must be
        ' lowercase to match the lowercased keys read from the file.
        NewConfig("text.reminder", "Reminder SMS", IsAnything, "Reminder message used when no display name is set for the provider (%TIME% is replaced with the appointment time; %DATE% with its date)", SpecialSetting.SMS)
        NewConfig("text.pnreminder", "Named-provider reminder SMS", IsAnything, "Reminder message used with named providers (%TIME% replaced with the appointment time, %DATE% with its date, %PROVNAME% with the provider's display name)", SpecialSetting.SMS)
        NewConfig("text.firstcontact", "'First contact' SMS", IsAnything, "Reply message when non-patients text (leave blank to ignore)", SpecialSetting.SMS)
        NewConfig("text.unsolicited", "'Unsolicited' SMS", IsAnything, "Reply message when patient texts without pending appointments", SpecialSetting.SMS)
        NewConfig("text.confused", "'Confused' SMS", IsAnything, "Reply message when patient's message is not understandable", SpecialSetting.SMS)
        NewConfig("text.confirm", "'Confirmed' SMS", IsAnything, "Reply message when patient confirms appointment", SpecialSetting.SMS)
        NewConfig("text.preempted", "'Preempted' SMS", IsAnything, "Reply message when patient's appointment status has already been changed", SpecialSetting.SMS)

        NewConfig("words.confirm", "Confirm words", IsAnything, "Comma-separated list of incoming words that are considered confirmations", SpecialSetting.Normal)

        ' Both credential rows share the provisioning action, which fills in the username and
        ' password together.
        NewConfig("username", "SOS username", IsAnything, "Username to connect to the SOS database (set to 'SOS' if using a 2015 or older version of SOS)", SpecialSetting.ProvisionSuper)
        NewConfig("password", "SOS password", IsAnything, "Password to connect to the SOS database (leave blank if using a 2015 or older version of SOS)", SpecialSetting.ProvisionSuper)

        NewConfig("sendtime", "Earliest send time", IsTime, "Earliest time of day when reminders can be sent", SpecialSetting.Normal)
        NewConfig("lastsendtime", "Latest send time", IsTime, "Latest time of day when reminders can be sent", SpecialSetting.Normal)
        NewConfig("checktime", "Delivery check time", IsTimeOrBlank, "Time of day to check confirmation rate and send alert if low (leave blank to disable)", SpecialSetting.Normal)

        NewConfig("oktextflag", "'OK to text' indicator", IsAnything, "Word in patient's extension field that indicates consent to receive text reminders", SpecialSetting.Normal) 'Would be nicer selected from a dropdown, but chicken and egg on querying the database
        NewConfig("ignoreappttypes", "Ignored appointment types", IsAnything, "Comma-separated list of appointment type IDs to not send reminders for", SpecialSetting.Normal)
        NewConfig("ignoreprov", "Ignored provider codes", IsAnything, "Comma-separated list of provider codes to not send reminders for", SpecialSetting.Normal)
        NewConfig("ignoredays", "Ignored days", IsAnything, "Comma-separated list of weekday names to not send reminders for", SpecialSetting.Normal)

        ' Week-plan rows get the plan editor as their action instead of free typing only.
        NewConfig("sendon", "Week plan", IsWeekPlan, "Comma-separated list, starting Sunday, of which day to send each day's reminders on", SpecialSetting.WeekEdit)
        NewConfig("weekendjump", "Weekend jump", IsAnything, "When to send for Monday's appointments if 'week plan' is blank: 'Sunday', 'Saturday', or 'Friday'", SpecialSetting.Normal)

        NewConfig("remindon", "Second reminder plan", IsWeekPlan, "Comma-separated list, starting Sunday, of which day to send each day's second reminders on (leave blank to disable)", SpecialSetting.WeekEdit)
        NewConfig("remindtime", "Second reminder send time", IsTimeOrBlank, "Earliest time of day when second reminders can be sent (leave blank to disable)", SpecialSetting.Normal)
        NewConfig("remindprefix", "Second reminder prefix", IsAnything, "Prefix for second-reminder SMS messages", SpecialSetting.SMS)

        NewConfig("defaultarea", "Default area code", IsAnything, "Area code to use when not specified in the database", SpecialSetting.Normal)
        NewConfig("confirmstatus", "Confirmation status", IsAnything, "Status code to set when a client confirms an appointment (CONFIRMED by default, AK for appointment-kept)", SpecialSetting.Normal)

        NewConfig("licensealertnumber", "Licensee SMS number", IsAnything, "Full phone number (international format) to send license status SMS to", SpecialSetting.Normal)
        NewConfig("remotemanagers", "Remote managers", IsAnything, "List of full international-format phone numbers (semicolon-delimited) that are allowed to manage TextMarshal remotely", SpecialSetting.Normal)

        NewConfig("reportfolder", "Report folder", IsAnything, "Path to the folder in which to place a report of confirmations (blank for no report)", SpecialSetting.Browse)
        NewConfig("diagnostics", "Enable diagnostics", IsBoolean, "Whether (true/false) to allow TextMarshal to send some diagnostic events to support. No client data is included.", SpecialSetting.Normal)

        NewConfig("clicksend.from", "ClickSend dedicated number", IsNumber, "The full international-format dedicated number to send messages from", SpecialSetting.Normal)
        NewConfig("clicksend.username", "ClickSend user ID", IsAnything, "ClickSend username from which to send messages", SpecialSetting.Normal)
        NewConfig("clicksend.key", "ClickSend key", IsAnything, "ClickSend API key with which to exchange messages", SpecialSetting.Normal)
        NewConfig("clicksend.pollinterval", "ClickSend poll interval", IsInteger, "Milliseconds between checks for new messages from ClickSend", SpecialSetting.Normal)
        NewConfig("clicksend.relay", "Use message relay", IsBoolean, "Whether (true/false) to use the Ralrorex Technical centralized relay to receive messages", SpecialSetting.Normal)

        ' The %USERNAME% and %PASSWORD% placeholders are filled in by GetConString; the stored
        ' value keeps the placeholders.
        NewConfig("dbcon", "Connection string", IsAnything, "The connection string used to find and connect to the SOS database (%USERNAME% replaced with SOS username, %PASSWORD% with SOS password)", SpecialSetting.ConnTest)
        NewConfig("dbretryinterval", "DB retry interval", IsInteger, "Milliseconds between attempts to reconnect a lost database session", SpecialSetting.Normal)

        NewConfig("checkpointinterval", "Checkpoint interval", IsInteger, "Maximum age (milliseconds) of unsaved data in memory", SpecialSetting.Normal)
#End Region

        'Load provider names
        For Each Kvp As KeyValuePair(Of String, String) In Configuration.ToList
            ' For example, "provname:dr1=Dr A" becomes grid row "DR1" / "Dr A". Removing the key
            ' keeps it out of the settings, and save re-adds it from the grid so it is not written
            ' twice.
            If Kvp.Key.StartsWith("provname:") Then
                'KVP found; load into grid
                PnData.Rows.Add(UCase(Split(Kvp.Key, ":", 2)(1)), Kvp.Value)
                Configuration.Remove(Kvp.Key)
            End If
        Next

        'Look for service, checking for existence
        Try
            ' Any exception while creating or reading the controller is treated as "service not
            ' registered". HandleMissingService may re-register it, but End exits either way,
            ' which is why its success message asks for a restart.
            TMService = New ServiceController("TextMarshal")
            TMService.ServiceName.ToString()
        Catch ex As Exception
            HandleMissingService()
            End
        End Try

        'Check statuses
        UpdateServiceStatus()
        ' Starts periodic status refreshes, which later pause while the background watcher is
        ' busy.
        StatusPoke.Start()

        ' Resets the flag so that anything done during loading never counts as an unsaved change.
        ChangesMade = False
    End Sub

    ''' <summary>
    ''' Offers re-registration only when the service executable exists at its fixed install path;
    ''' otherwise it just reports that the service is not installed.
    ''' </summary>
    Public Sub HandleMissingService()
        If File.Exists("\TextMarshal\SOS TextMarshal.exe") Then
            'Binary exists
            If MsgBox("TextMarshal is installed, but the service is not registered, so it cannot run. Would you like to attempt to re-register it?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            'Register service
            Try
                ' sc.exe's syntax needs a space after each "option=". The inner escaped quotes
                ' keep the binary path, which contains a space, as one value. "start= auto"
                ' registers the service to start automatically.
                Dim ScProcess As Process = Diagnostics.Process.Start(New ProcessStartInfo With {.CreateNoWindow = True, .UseShellExecute = False, .WindowStyle = ProcessWindowStyle.Hidden, .FileName = "sc.exe", .Arguments = "create TextMarshal binPath= ""\""\TextMarshal\SOS TextMarshal.exe\"" \TextMarshal"" type= own start= auto DisplayName= ""SOS TextMarshal"""})
                ScProcess.WaitForExit()
                ' A nonzero exit code is turned into an exception so it reaches the same failure
                ' message as a failed launch.
                If ScProcess.ExitCode <> 0 Then Throw New Exception($"sc.exe exited with code {ScProcess.ExitCode}")
                MsgBox("The service was re-registered successfully. Please restart TextMarshal Management to configure and start TextMarshal.", MsgBoxStyle.Information)
            Catch ex As Exception
                MsgBox("Could not re-register the service. Technical details: " & ex.ToString, MsgBoxStyle.Critical)
            End Try

        Else
            'No binary
            MsgBox("TextMarshal does not appear to be installed (service not registered). Please install it first.", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Update the service status
    ''' </summary>
    Public Sub UpdateServiceStatus()
        'Possibilities
        'Stopped: Start
        'Running: Stop
        'Start Pending/Continue Pending: Disabled (please wait)
        'Stop pending/pause pending: Disabled (please wait)

        Dim CanWorkWithService As Boolean = False
        ' These defaults apply to any status not listed below, such as paused or continue-pending,
        ' which leaves the button disabled and the state shown as unknown.
        Dim NewCommandText As String = "Start"
        Dim StatusName As String = "in an unknown state"

        ' Status keeps the state it last read until Refresh, so it is re-read on every update.
        TMService.Refresh()
        Select Case TMService.Status
            Case ServiceControllerStatus.Running
                'Running: Stop
                CanWorkWithService = True
                NewCommandText = "Stop"
                StatusName = "running"
            Case ServiceControllerStatus.StartPending
                CanWorkWithService = False
                StatusName = "starting up.."
            Case ServiceControllerStatus.Stopped
                CanWorkWithService = True
                NewCommandText = "Start"
                StatusName = "not running"
            Case ServiceControllerStatus.StopPending
                CanWorkWithService = False
                StatusName = "shutting down.."
        End Select

        SsStartStop.Enabled = CanWorkWithService
        SsCurrentState.Text = "TextMarshal is " & StatusName & "."
        ' SsStartStop_Click decides which command to send by comparing this text with "Start", so
        ' the label must stay exactly "Start" or "Stop".
        If CanWorkWithService Then SsStartStop.Text = NewCommandText Else SsStartStop.Text = "Please wait..."
    End Sub

    Private Sub SsStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SsStartStop.Click
        Try
            If SsStartStop.Text = "Start" Then
                ' The flag tells ServiceWatcher which state to wait for, so it must be set before
                ' RunWorkerAsync.
                Stopping = False
                TMService.Start()
            Else
                Stopping = True
                TMService.Stop()
            End If
            UpdateServiceStatus()
            ' If the watcher is still busy from an earlier command, RunWorkerAsync throws, and the
            ' catch below shows the "did not accept the command" message.
            ServiceWatcher.RunWorkerAsync()
        Catch ex As Exception
            MsgBox("The TextMarshal service did not accept the command. Please wait a moment and try again." & vbNewLine & vbNewLine &
                   "If the problem persists, verify that a valid, current license is installed and that the configuration is intact.", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Try
            ' The copy keeps provider rows out of the dictionary itself, so they are rebuilt from
            ' the grid on every save instead of piling up.
            Dim NewConfig As List(Of KeyValuePair(Of String, String)) = Configuration.ToList

            'Add provider names in
            For Each Row As DataGridViewRow In PnData.Rows
                ' Rows with a blank code are dropped. Codes are lowercased here and uppercased
                ' again on load.
                If Trim(Row.Cells(0).Value) <> "" Then NewConfig.Add(New KeyValuePair(Of String, String)("provname:" & LCase(Row.Cells(0).Value), Row.Cells(1).Value))
            Next

            ' False overwrites the whole file instead of appending to it.
            Using ConfOutput As StreamWriter = New StreamWriter("\TextMarshal\textmarshal.cfg", False)
                'Write configuration
                For Each Kvp As KeyValuePair(Of String, String) In NewConfig.OrderBy(Function(i) i.Key)
                    ConfOutput.WriteLine(Kvp.Key & "=" & Kvp.Value)
                Next
            End Using

        Catch ex As Exception
            MsgBox("Unable to write new configuration file. Please try again, or contact support.", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        'Reaching this point means no exception has been thrown
        ChangesMade = False

        ' The restart offer appears only when the status is not Stopped and the button is enabled,
        ' which under UpdateServiceStatus means Running. Status here is the value from the last
        ' refresh.
        If Not TMService.Status = ServiceControllerStatus.Stopped And SsStartStop.Enabled Then
            If MsgBox("Changes to the configuration will take effect next Time TextMarshal starts. Restart it now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' With both flags set, the watcher first waits for Stopped, then starts the
                ' service and waits for Running.
                Stopping = True
                Restarting = True
                Try
                    TMService.Stop()
                    UpdateServiceStatus()
                    ServiceWatcher.RunWorkerAsync()
                Catch ex As Exception
                    MsgBox("The TextMarshal service could not be stopped. Please close and restart TextMarshal Management. Then, press the Stop button, and once TextMarshal stops, press Start.", MsgBoxStyle.Exclamation)
                End Try
            End If
        End If
        MsgBox("Saved successfully.", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so every form update goes through Me.Invoke to run on the UI
    ''' thread.
    ''' </summary>
    Private Sub ServiceWatcher_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ServiceWatcher.DoWork
        ' Each wait is limited to 15 seconds, so a restart can take up to 30 seconds in total.
        Dim Timeout As TimeSpan = TimeSpan.FromSeconds(15)
        Try
            If Stopping Then
                ' WaitForStatus throws a TimeoutException once the limit passes. The worker
                ' captures the exception, the Finally block still runs, and the last Invoke is
                ' skipped, so the display is next refreshed by StatusPoke.
                TMService.WaitForStatus(ServiceControllerStatus.Stopped, Timeout)
            Else
                TMService.WaitForStatus(ServiceControllerStatus.Running, Timeout)
            End If
            If Restarting Then
                'Restart service
                TMService.Start()
                ' Shows the interim "starting up" state between the stop and the restart.
                Me.Invoke(Sub() UpdateServiceStatus())
                TMService.WaitForStatus(ServiceControllerStatus.Running, Timeout)
            End If
        Finally
            ' This is cleared after every wait, even one that timed out, so a later plain Start or
            ' Stop doesn't trigger a restart.
            Restarting = False
        End Try
        Me.Invoke(Sub() UpdateServiceStatus())
    End Sub

    ''' <summary>
    ''' Returns "" for an unknown key instead of throwing, as GetConString relies on.
    ''' </summary>
    Public Function ConfigItemOrBlank(ByVal ID As String) As String
        If Configuration.ContainsKey(ID) Then Return Configuration(ID) Else Return ""
    End Function

    Private Sub CfCharCount_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles CfCharCount.LinkClicked
        ' The value was set by the last list selection. The link is hidden for Normal settings, so
        ' the Normal case only guards against a stray click.
        Select Case CurrentSpecialSettingType
            Case SpecialSetting.Normal
                Exit Sub

            Case SpecialSetting.SMS
                MsgBox("Text messages longer than 160 characters are usually billed as multiple messages.", MsgBoxStyle.Information)

            Case SpecialSetting.ConnTest
                'Try to connect
                Try
                    ' Using closes the connection, also when the test fails.
                    Using TestConn As New OdbcConnection
                        ' The test uses the connection string and credentials held in
                        ' Configuration, so text typed in the box must be applied with OK before
                        ' it takes part in the test.
                        TestConn.ConnectionString = GetConString()
                        TestConn.Open()
                        'Send the auth string
                        Dim AuthCmd As OdbcCommand = TestConn.CreateCommand()
                        AuthCmd.CommandText = SosAuthCommand
                        ' The authentication command is sent right after opening, as any real
                        ' session must do. A failure here counts as a failed test, just like a
                        ' failed open.
                        AuthCmd.ExecuteNonQuery()
                    End Using

                    MsgBox("The connection test was successful.", MsgBoxStyle.Information)
                Catch ex As Exception
                    MsgBox("The connection test failed. Make sure the database is running and that the SOS credentials are valid. Technical details:" & vbNewLine & vbNewLine &
                           ": " & ex.Message, MsgBoxStyle.Exclamation)
                End Try


            Case SpecialSetting.Browse
                Using PickFolder As New FolderBrowserDialog With {.Description = "Folder where TextMarshal saves the day's confirmations report"}
                    ' Only fills the text box; the value is stored after the user presses OK,
                    ' which also runs its validator.
                    If PickFolder.ShowDialog = Windows.Forms.DialogResult.OK Then CfNewVal.Text = PickFolder.SelectedPath
                End Using

            Case SpecialSetting.ProvisionSuper
                ' Answering No leaves the credentials unchanged.
                If MsgBox("The account provisioning feature is only necessary on 2016 and newer versions of SOS. Do you have at least a 2016 version?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                ' The dialog's new credentials are written straight into Configuration and the
                ' list, without going through the validators; both of those validators accept
                ' anything anyway.
                If ProvisionSuper.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Configuration("username") = ProvisionSuper.NewUsername
                    Configuration("password") = ProvisionSuper.NewPassword
                    ChangesMade = True
                    ' List rows are not indexed by key, so the rows to update are found by the
                    ' TechName on each row's Tag.
                    For Each SettingItem As ListViewItem In CfCurrentVal.Items
                        Select Case CType(SettingItem.Tag, TMSetting).TechName
                            Case "username"
                                SettingItem.SubItems(1).Text = ProvisionSuper.NewUsername
                            Case "password"
                                SettingItem.SubItems(1).Text = ProvisionSuper.NewPassword
                        End Select
                    Next
                    'Refresh the present state
                    CfCurrentVal_SelectedIndexChanged(Nothing, Nothing)
                End If

            Case SpecialSetting.WeekEdit
                ' A blank result leaves the value unchanged. Otherwise the plan goes through
                ' CfOk_Click, which validates it with IsWeekPlan, stores it and marks the change.
                ' That call reads SelectedItems(0), so it depends on the row still being selected.
                Dim NewPlan As String = WeekEdit.Present(CfNewVal.Text)
                If NewPlan <> "" Then
                    CfNewVal.Text = NewPlan
                    CfOk_Click(Nothing, Nothing)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The live character count applies only to SMS settings; for other types the link keeps its
    ''' action label.
    ''' </summary>
    Private Sub CfNewVal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CfNewVal.TextChanged
        If CurrentSpecialSettingType = SpecialSetting.SMS Then
            CfCharCount.Text = String.Format("{0} characters", CfNewVal.TextLength)
        End If
    End Sub

    ''' <summary>
    ''' Produces a database connection string with the given credentials
    ''' </summary>
    ''' <param name="Username">The SOS username to use (if blank, uses the configuration value)</param>
    ''' <param name="Password">The SOS password to use (if blank, uses the configuration value)</param>
    ''' <returns>A string suitable for the preferred connection object</returns>
    Public Function GetConString(Optional ByVal Username As String = "", Optional ByVal Password As String = "") As String
        ' Blank arguments fall back to the stored values. For example, username "clinic" with a
        ' blank password replaces %PASSWORD% with an empty string.
        If Username = "" Then Username = ConfigItemOrBlank("username")
        If Password = "" Then Password = ConfigItemOrBlank("password")
        ' When the username is exactly that fixed account name and no password is set, a built-in
        ' password is used instead.
        If Username = "SOS" And Password = "" Then Password = "<sos-default-password>"
        ' The "dbcon" key always exists after load because NewConfig adds it, so this lookup does
        ' not throw.
        Return Configuration("dbcon").Replace("%USERNAME%", Username).Replace("%PASSWORD%", Password)
    End Function

    Private Sub CfCurrentVal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CfCurrentVal.SelectedIndexChanged
        ' With nothing selected, which also happens for a moment while the ListView moves the
        ' selection, editing is disabled.
        If CfCurrentVal.SelectedItems.Count = 0 Then
            CfNewVal.Enabled = False
            CfOk.Enabled = False
            Exit Sub
        End If
        Dim li As ListViewItem = CfCurrentVal.SelectedItems(0)
        Dim info As TMSetting = li.Tag
        ' This must be set before CfNewVal.Text changes, because the TextChanged handler reads it
        ' to decide whether to show a character count.
        CurrentSpecialSettingType = info.LinkBehavior
        'Update textbox
        CfNewVal.Text = li.SubItems(1).Text
        ' The action link is hidden for Normal settings and shown with a per-type label for all
        ' others.
        CfCharCount.Visible = info.LinkBehavior <> SpecialSetting.Normal
        Select Case CurrentSpecialSettingType
            Case SpecialSetting.SMS
                CfCharCount.Text = CfNewVal.TextLength & " characters"
            Case SpecialSetting.ConnTest
                CfCharCount.Text = "Test DB"
            Case SpecialSetting.Browse
                CfCharCount.Text = "Browse"
            Case SpecialSetting.ProvisionSuper
                CfCharCount.Text = "Provision"
            Case SpecialSetting.WeekEdit
                CfCharCount.Text = "Edit plan"
        End Select

        CfDesc.Text = info.Description
        CfNewVal.Enabled = True
        CfOk.Enabled = True
    End Sub

    Private Sub CfOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CfOk.Click
        Dim li As ListViewItem = CfCurrentVal.SelectedItems(0)
        Dim info As TMSetting = li.Tag
        ' The value is trimmed before it is checked, so " 1500 " is stored as "1500", in line with
        ' the trimming done when the file is read.
        CfNewVal.Text = Trim(CfNewVal.Text)
        ' If validation fails, neither the list nor Configuration changes, but the box keeps the
        ' trimmed text for correction.
        If info.Validator(CfNewVal.Text) Then
            li.SubItems(1).Text = CfNewVal.Text
            Configuration(info.TechName) = CfNewVal.Text
            ChangesMade = True
        Else
            MsgBox("The new value is not in an understandable format.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Any grid edit counts as an unsaved change, because provider names are only written out on
    ''' save.
    ''' </summary>
    Private Sub PnData_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles PnData.CellValueChanged
        ChangesMade = True
    End Sub

    Private Sub LuBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LuBrowse.Click
        Using ldb As New OpenFileDialog
            ldb.Filter = "License files|*.lic"
            If ldb.ShowDialog = Windows.Forms.DialogResult.OK Then LuPath.Text = ldb.FileName
        End Using
    End Sub

    Private Sub LuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LuUpdate.Click
        If Not File.Exists(LuPath.Text) Then
            MsgBox("Please specify a license file by clicking Browse.")
            Exit Sub
        End If
        ' True overwrites any license already installed at the fixed location.
        File.Copy(LuPath.Text, "\TextMarshal\textmarshal.lic", True)
        LuPath.Text = ""
        MsgBox("The new license was installed successfully.", MsgBoxStyle.Information)
    End Sub

    Private Sub StatusPoke_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusPoke.Tick
        ' Skips the refresh while the watcher is waiting, since the watcher updates the status
        ' itself through Invoke.
        If ServiceWatcher.IsBusy Then Exit Sub
        Try
            UpdateServiceStatus()
        Catch ex As Exception
            'Perhaps the window loaded as the service is being set up; try again the next time
            Exit Sub
        End Try
    End Sub

    Private Sub LinkHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkHelp.LinkClicked
        Process.Start("http://docs.example/Management.html")
    End Sub

    Private Sub LinkLog_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLog.LinkClicked
        If Not File.Exists("\TextMarshal\tmlog.log") Then
            MsgBox("There is no TextMarshal log yet because TextMarshal has not started.", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Process.Start is given the file path, so the log opens in whatever program is associated
        ' with .log files.
        Process.Start("\TextMarshal\tmlog.log")
    End Sub

    Private Sub Manager_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' -2 is the ListView width value that sizes a column to its header, applied again on every
        ' resize.
        CfcValue.Width = -2
    End Sub

    Private Sub SsResetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SsResetState.Click
        'Are you sure?
        If MsgBox("Are you sure you want to clear the TextMarshal state? First make sure TextMarshal is stopped.", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        Try
            ' File.Delete does not throw when the file is missing, so the success message also
            ' appears when there was no state file.
            File.Delete("\TextMarshal\textmarshal.dat")
            MsgBox("State file deleted successfully.", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Couldn't delete the state file: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub LinkDiagnose_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkDiagnose.LinkClicked
        If Not File.Exists("\TextMarshal\tmlog.log") Then
            MsgBox("There is no diagnostic data available because TextMarshal has not yet started.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim LogLines As New List(Of String)

        Try
            ' FileShare.ReadWrite lets the log be read while the service still has it open for
            ' writing.
            Using LogReader As FileStream = New FileStream("\TextMarshal\tmlog.log", FileMode.Open, FileAccess.Read, FileShare.ReadWrite), Reader As New StreamReader(LogReader)
                While Not Reader.EndOfStream
                    LogLines.Add(Reader.ReadLine())
                End While
            End Using
        Catch ex As Exception
            MsgBox("The log file could not be opened: " & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

        Try
            'Define (too) many variables for an analysis
            Dim FailureCode As String = ""
            Dim FailureDate As String = ""
            Dim GodAwfulTechDetailString As String = ""
            Dim Resolution As String = ""
            Dim FoundIssue As Boolean
            'Go through lines looking for level 1/2 entries
            For Each Ln As String In LogLines
                ' A line such as "<timestamp>: Configuration invalid: key x" splits into the
                ' timestamp and "Configuration invalid: key x".
                Dim Segments() As String = Split(Ln, ": ", 2)
                ' Takes whatever follows the message's own next ": " as technical detail, so the
                ' example above yields "key x". If there is no further ": ", the detail is
                ' cleared.
                Dim HandleTechMsg = Sub()
                                        If Segments(1).Contains(": ") Then
                                            GodAwfulTechDetailString = Split(Segments(1), ": ", 2)(1)
                                        Else
                                            GodAwfulTechDetailString = ""
                                        End If
                                    End Sub
                ' Only lines that are not indented, contain ": ", and begin with a text that
                ' parses as a date are treated as entries.
                If Not Ln.StartsWith(" ") AndAlso Segments.Length >= 2 AndAlso Date.TryParse(Segments(0), Now) Then
                    'Have a validated error entry; try extraction
                    Dim IssueRecognized As Boolean = True
                    'Try to demystify a common error code
                    If Segments(1).StartsWith("Missing configuration ") Then
                        FailureCode = "the configuration file was missing a setting"
                        HandleTechMsg()
                        Resolution = "fill out the configuration with the Settings tab"
                    ElseIf Segments(1).StartsWith("Configuration invalid") Then
                        FailureCode = "the configuration was not valid"
                        HandleTechMsg()
                        Resolution = "correct the configuration with the Settings tab"
                    ElseIf Segments(1).StartsWith("Currently within the texting window,") Then
                        FailureCode = "the state file could not be loaded and the previous could not be discarded"
                        GodAwfulTechDetailString = ""
                        Resolution = "if today's texts have not gone out, use Reset State (under Advanced); if they have gone out, do that tomorrow"
                    ElseIf Segments(1).StartsWith("This TextMarshal license is temporarily ") Then
                        FailureCode = "the license was on hold"
                        GodAwfulTechDetailString = ""
                        Resolution = "contact support to resolve the licensing problem"
                    ElseIf Segments(1).StartsWith("LICENSING VIOLATION") Then
                        FailureCode = "the license was not valid"
                        HandleTechMsg()
                        Resolution = "install a valid license, or contact support to renew"
                    ElseIf Segments(1).StartsWith("SMS blast crashed") Then
                        FailureCode = "the text batch had a problem processing information from the database"
                        HandleTechMsg()
                        Resolution = "make sure the SOS database is intact, or contact support for assistance"
                    ElseIf Segments(1).StartsWith("General job crashed") Then
                        FailureCode = "there was a problem scheduling tasks"
                        HandleTechMsg()
                        Resolution = "contact support for assistance"
                    ElseIf Segments(1).StartsWith("Failed to write the day's") Then
                        FailureCode = "the day's confirmations report could not be written"
                        HandleTechMsg()
                        Resolution = "make sure the confirmations folder exists (check the Settings tab) and that you have free disk space"
                    ElseIf Segments(1).StartsWith("Couldn't save the state") Then
                        FailureCode = "the state file could not be saved"
                        HandleTechMsg()
                        Resolution = "make sure there is free disk space"
                    ElseIf Segments(1).StartsWith("Couldn't connect to DB at ") Then
                        FailureCode = "a database connection could not be established at startup"
                        GodAwfulTechDetailString = ""
                        Resolution = "make sure the database is running, or use Test DB (on ""Connection string"" in Settings) to check the connection"
                    Else
                        'Didn't determine a usable problem in this line
                        IssueRecognized = False
                    End If
                    ' Later matches overwrite earlier ones, so the report shows the last
                    ' recognised issue in the file. An unrecognised entry leaves the previous
                    ' findings untouched.
                    If IssueRecognized Then FailureDate = Segments(0) : FoundIssue = True
                End If
            Next
            If FoundIssue Then
                MsgBox("The last issue was encountered at " & FailureDate & "." & vbNewLine & vbNewLine &
                       "At that time, " & FailureCode & "." & If(GodAwfulTechDetailString = "", "", " Technical information: " & GodAwfulTechDetailString) & vbNewLine & vbNewLine &
                       "Suggested resolution (if the problem is still happening): " & Resolution & ".", MsgBoxStyle.Information)
            Else
                ' Reached when no line matched any known message prefix, even if the log contains
                ' other entries.
                MsgBox("No issues were encountered recently.", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            MsgBox("The log file could not be processed: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub SsAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SsAdvanced.Click
        ' The reset action stays hidden until Advanced is clicked, which keeps the state-file
        ' deletion one step removed.
        SsAdvanced.Visible = False
        SsResetState.Visible = True
    End Sub
End Class
