Imports System.Reflection

Public Class ManagerTests
    ''' <summary>
    ''' Mixes a key in another case with spaces around '=', a provider name, a line with no '=' and
    ''' a key that isn't a listed setting, so the tests can see how each is read and written back.
    ''' </summary>
    Const Config As String = "Text.Reminder = See you at %TIME%" & vbLf &
                             "sendon=Sunday,Monday,Tuesday,Wednesday,Thursday,Friday,Saturday" & vbLf &
                             "provname:drx=Dr X" & vbLf &
                             "not a setting" & vbLf &
                             "custom.key=kept" & vbLf

    <Fact>
    Sub OpenListsEverySettingWithItsValue()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       ' Text.Reminder is matched to the Reminder SMS row despite its case and
                       ' spacing, and settings absent from the file show blank.
                       Assert.Equal("See you at %TIME%", SettingItem(Main, "Reminder SMS").SubItems(1).Text)
                       Assert.Equal("", SettingItem(Main, "Earliest send time").SubItems(1).Text)
                       ' The row count is pinned for this config, so adding or removing a listed
                       ' setting changes it.
                       Assert.Equal(36, Main.CfCurrentVal.Items.Count)
                       ' The provider key provname:drx appears as the code DRX, with its name in
                       ' the next cell.
                       Assert.Equal("DRX", Main.PnData.Rows(0).Cells(0).Value)
                       Assert.Equal("Dr X", Main.PnData.Rows(0).Cells(1).Value)
                       Assert.Equal("TextMarshal is not running.", Main.SsCurrentState.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub EditTakesValuesThatPassTheirValidatorOnly()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       ' Each entry holds the setting's row name, its config key, a value that
                       ' passes its validator and one that fails. For the second reminder plan,
                       ' six commas give seven empty days and pass, while two named days fail.
                       For Each Check In {({"ClickSend poll interval", "clicksend.pollinterval", "2500", "2.5"}),
                                          ({"Earliest send time", "sendtime", "9:30", "half nine"}),
                                          ({"Enable diagnostics", "diagnostics", "true", "yes"}),
                                          ({"Second reminder plan", "remindon", ",,,,,,", "Monday,Tuesday"}),
                                          ({"ClickSend dedicated number", "clicksend.from", "+61412345678", "+6141234567"})}
                           SelectSetting(Main, Check(0))
                           ' Spaces are added around the good value to show that it is trimmed
                           ' before it is checked and stored.
                           Main.CfNewVal.Text = " " & Check(2) & " "
                           ' An accepted value opens no message box.
                           Assert.Empty(Answering(AddressOf Main.CfOk.PerformClick))
                           Assert.Equal(Check(2), SettingItem(Main, Check(0)).SubItems(1).Text)
                           Assert.Equal(Check(2), Main.ConfigItemOrBlank(Check(1)))

                           Main.CfNewVal.Text = Check(3)
                           ' A rejected value brings up one message and leaves both the list row
                           ' and the in-memory config at the earlier good value.
                           Assert.Equal({"The new value is not in an understandable format."}, Answering(AddressOf Main.CfOk.PerformClick, Press(DialogResult.OK)))
                           Assert.Equal(Check(2), SettingItem(Main, Check(0)).SubItems(1).Text)
                           Assert.Equal(Check(2), Main.ConfigItemOrBlank(Check(1)))
                       Next

                       ' Settings described as "leave blank to disable" take a blank value.
                       For Each ShortName In {"Second reminder plan", "Delivery check time"}
                           SelectSetting(Main, ShortName)
                           Main.CfNewVal.Text = ""
                           Assert.Empty(Answering(AddressOf Main.CfOk.PerformClick))
                           Assert.Equal("", SettingItem(Main, ShortName).SubItems(1).Text)
                       Next
                   End Sub)
    End Sub

    <Fact>
    Sub SmsSettingCountsCharacters()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       SelectSetting(Main, "Reminder SMS")
                       ' The count is taken over the raw text with its placeholder unexpanded:
                       ' "See you at " is 11 characters and %TIME% is 6, 17 in all. The count
                       ' follows each edit of the value box.
                       Assert.Equal("17 characters", Main.CfCharCount.Text)
                       Main.CfNewVal.Text = "Hello"
                       Assert.Equal("5 characters", Main.CfCharCount.Text)
                       ' For this setting the link explains multipart billing instead of running
                       ' an action.
                       Assert.Equal({"Text messages longer than 160 characters are usually billed as multiple messages."}, Answering(Sub() ClickLink(Main.CfCharCount), Press(DialogResult.OK)))
                   End Sub)
    End Sub

    <Fact>
    Sub SaveWritesTheFileSortedWithProviderNames()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       Main.Tabs.SelectedTab = Main.TabProvNames
                       ' The code is typed in mixed case and is written lowercased, as
                       ' provname:abc.
                       Main.PnData.Rows.Add("AbC", "Dr Abc")
                       Assert.Equal({"Saved successfully."}, Answering(AddressOf Main.ButtonSave.PerformClick, Press(DialogResult.OK)))
                       Dim Written As String() = File.ReadAllLines("\TextMarshal\textmarshal.cfg")
                       ' Checks that lines are ordered by the key before '='; lowercased keys such
                       ' as text.reminder sort with the rest.
                       Assert.Equal(Written.OrderBy(Function(Line) Split(Line, "=")(0)), Written)
                       Assert.Contains("provname:abc=Dr Abc", Written)
                       Assert.Contains("provname:drx=Dr X", Written)
                       Assert.Contains("text.reminder=See you at %TIME%", Written)
                       Assert.Contains("custom.key=kept", Written)
                       Assert.Contains("sendtime=", Written)
                       ' 39 is consistent with 36 listed settings, blank ones written as key=,
                       ' plus the two provider names and custom.key, with the line that has no '='
                       ' not written back.
                       Assert.Equal(39, Written.Length)
                   End Sub)
    End Sub

    <Fact>
    Sub ResetStateDeletesTheStateFileAfterYes()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       File.WriteAllText("\TextMarshal\textmarshal.dat", "state")
                       ' The reset button sits behind the Advanced link, so the link is clicked
                       ' first.
                       ClickLink(Main.SsAdvanced)
                       Answering(AddressOf Main.SsResetState.PerformClick, Press(DialogResult.No))
                       Assert.True(File.Exists("\TextMarshal\textmarshal.dat"))
                       ' After No the file is kept; after Yes a second box reports the deletion,
                       ' and that box is Texts(1).
                       Dim Texts = Answering(AddressOf Main.SsResetState.PerformClick, Press(DialogResult.Yes), Press(DialogResult.OK))
                       Assert.Equal("State file deleted successfully.", Texts(1))
                       Assert.False(File.Exists("\TextMarshal\textmarshal.dat"))
                   End Sub)
    End Sub

    <Fact>
    Sub InstallLicenseCopiesTheChosenFile()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       Main.Tabs.SelectedTab = Main.TabLicUpdate
                       ' Installing with an empty path only asks for a file; the path is then
                       ' typed in directly rather than picked through Browse.
                       Assert.Equal({"Please specify a license file by clicking Browse."}, Answering(AddressOf Main.LuUpdate.PerformClick, Press(DialogResult.OK)))
                       Dim Chosen As String = Path.GetTempFileName()
                       File.WriteAllText(Chosen, "licence")
                       Main.LuPath.Text = Chosen
                       Assert.Equal({"The new license was installed successfully."}, Answering(AddressOf Main.LuUpdate.PerformClick, Press(DialogResult.OK)))
                       ' The license is copied to textmarshal.lic unchanged.
                       Assert.Equal("licence", File.ReadAllText("\TextMarshal\textmarshal.lic"))
                   End Sub)
    End Sub

    <Fact>
    Sub LogLinksReportAMissingLog()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       ' With the log deleted, the log link reports that nothing has started yet
                       ' instead of opening a file.
                       File.Delete("\TextMarshal\tmlog.log")
                       Assert.Equal({"There is no TextMarshal log yet because TextMarshal has not started."}, Answering(Sub() ClickLink(Main.LinkLog), Press(DialogResult.OK)))
                   End Sub)
    End Sub

    <Fact>
    Sub DiagnoseReportsTheLastRecognisedEntry()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       ' The older connection failure is not the one reported, because only the
                       ' last recognised issue counts. The line indented by a space is later and
                       ' names a crash, yet it is not taken as an entry, and Started is not an
                       ' issue.
                       File.WriteAllLines("\TextMarshal\tmlog.log", {"2026-12-01 08:00:00: Couldn't connect to DB at startup: timeout",
                                                                     "2026-12-02 09:30:00: Missing configuration sendtime: no value",
                                                                     " 2026-12-03 10:00:00: SMS blast crashed: continuation",
                                                                     "2026-12-04 10:00:00: Started"})
                       Dim Report As String = Answering(Sub() ClickLink(Main.LinkDiagnose), Press(DialogResult.OK)).Single()
                       Assert.StartsWith("The last issue was encountered at 2026-12-02 09:30:00.", Report)
                       ' The technical information is the text that follows the entry's
                       ' description.
                       Assert.Contains("At that time, the configuration file was missing a setting. Technical information: no value", Report)
                       Assert.Contains("Suggested resolution (if the problem is still happening): fill out the configuration with the Settings tab.", Report)

                       ' A log that holds only a start entry reports no issues.
                       File.WriteAllLines("\TextMarshal\tmlog.log", {"2026-12-04 10:00:00: Started"})
                       Assert.Equal({"No issues were encountered recently."}, Answering(Sub() ClickLink(Main.LinkDiagnose), Press(DialogResult.OK)))
                   End Sub)
    End Sub

    <Fact>
    Sub CloseWithUnsavedChangesAsksOnce()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager(Config)
                       Main.Tabs.SelectedTab = Main.TabProvNames
                       Main.PnData.Rows(0).Cells(1).Value = "Dr Y"
                       ' Editing a provider name marks unsaved changes. No keeps the window open,
                       ' and Single shows that each click asks one question.
                       Assert.Single(Answering(AddressOf Main.ButtonCancel.PerformClick, Press(DialogResult.No)))
                       Assert.True(Main.Visible)
                       Assert.Equal({"Are you sure you want to exit without saving configuration changes?"}, Answering(AddressOf Main.ButtonCancel.PerformClick, Press(DialogResult.Yes)))
                       Assert.False(Main.Visible)
                   End Sub)
    End Sub

    <Fact>
    Sub BrowsePutsThePickedFolderInTheValueBox()
        OnUiThread(Sub()
                       ' An empty config is enough, since the Report folder row exists without a
                       ' value.
                       Dim Main As Manager = OpenManager("")
                       SelectSetting(Main, "Report folder")
                       Answering(Sub() ClickLink(Main.CfCharCount),
                                 Sub(Dialog)
                                     ' Mono's folder dialog is a form whose owner field holds the FolderBrowserDialog.
                                     Dim Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                                     Dim Picker As Object = Dialog.GetType().GetField("owner", Flags).GetValue(Dialog)
                                     ' Setting the private selected path and pressing the dialog's
                                     ' own OK button returns that folder as if the user had picked
                                     ' it.
                                     GetType(FolderBrowserDialog).GetField("selectedPath", Flags).SetValue(Picker, "/srv/reports")
                                     Dialog.Controls.OfType(Of Button).Single(Function(Button) Button.Text = "OK").PerformClick()
                                 End Sub)
                       Assert.Equal("/srv/reports", Main.CfNewVal.Text)
                   End Sub)
    End Sub
End Class
