''' <summary>
''' Test DB and Provision, against the SOS database stand-in (stubs/sosodbc), which the test command registers
''' </summary>
Public Class DatabaseTests
    ''' <summary>
    ''' The connection string's %USERNAME% and %PASSWORD% are filled from the username and password
    ''' settings below, which is why changing only the password makes the connection test fail; DBF
    ''' names the accounts file that OpenWithAccounts writes.
    ''' </summary>
    Const Config As String = "dbcon=DRIVER={SOS stand-in};DBF=/TextMarshal/sos-accounts.txt;UID=%USERNAME%;PWD=%PASSWORD%" & vbLf &
                             "username=dba" & vbLf & "password=sql" & vbLf
    Const Success As String = "The connection test was successful."

    Private Function OpenWithAccounts() As Manager
        Directory.CreateDirectory("\TextMarshal")
        ' One account per line, name then password; this one matches the configured credentials,
        ' so the first connection test succeeds.
        File.WriteAllText("\TextMarshal\sos-accounts.txt", "dba sql" & vbLf)
        Return OpenManager(Config)
    End Function

    Private Function TestDb(ByVal Main As Manager) As String
        ' On the Connection string row the CfCharCount link runs the connection test, and Single
        ' fails unless exactly one message box reports its result.
        SelectSetting(Main, "Connection string")
        Return Answering(Sub() ClickLink(Main.CfCharCount), Press(DialogResult.OK)).Single()
    End Function

    <Fact>
    Sub TestDbConnectsWithTheConfiguredCredentials()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenWithAccounts()
                       Assert.Equal(Success, TestDb(Main))

                       SelectSetting(Main, "SOS password")
                       ' Applied with OK but not saved, the wrong password is still what the next
                       ' connection test uses.
                       Main.CfNewVal.Text = "wrong"
                       Main.CfOk.PerformClick()
                       Dim Failure As String = TestDb(Main)
                       Assert.StartsWith("The connection test failed.", Failure)
                       Assert.Contains("Invalid user ID or password", Failure)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Fills in the Provision dialog and presses OK
    ''' </summary>
    Private Function Provision(ByVal AdminPassword As String) As Action(Of Form)
        Return Sub(Dialog)
                   Dim Provisioner As ProvisionSuper = Dialog
                   Provisioner.PsAdminName.Text = "dba"
                   Provisioner.PsAdminPassword.Text = AdminPassword
                   Provisioner.PsNewName.Text = "textmarshal"
                   Provisioner.PsNewPassword.Text = "tm-secret"
                   Provisioner.PsOk.PerformClick()
               End Sub
    End Function

    <Fact>
    Sub ProvisionCreatesTheAccountAndTakesItsCredentials()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenWithAccounts()
                       SelectSetting(Main, "SOS username")
                       ' Yes opens ProvisionSuper, and the bad administrator password makes it
                       ' show an error, which is Texts(1). The dialog stays open because
                       ' PsOk_Click exits before setting DialogResult. Once that box is answered
                       ' with OK, the dialog is again the newest unanswered modal and Cancel
                       ' closes it, so both credentials stay unchanged.
                       Dim Texts = Answering(Sub() ClickLink(Main.CfCharCount), Press(DialogResult.Yes), Provision("bad"), Press(DialogResult.OK), Press(DialogResult.Cancel))
                       Assert.Contains("Invalid user ID or password", Texts(1))
                       Assert.Equal("dba", SettingItem(Main, "SOS username").SubItems(1).Text)
                       Assert.Equal("sql", Main.ConfigItemOrBlank("password"))

                       SelectSetting(Main, "SOS username")
                       ' With the right administrator password the dialog closes itself with OK,
                       ' so no answer beyond Provision is needed.
                       Answering(Sub() ClickLink(Main.CfCharCount), Press(DialogResult.Yes), Provision("sql"))
                       Assert.Equal("textmarshal", SettingItem(Main, "SOS username").SubItems(1).Text)
                       Assert.Equal("tm-secret", SettingItem(Main, "SOS password").SubItems(1).Text)
                       Assert.Equal("textmarshal", Main.ConfigItemOrBlank("username"))
                       Assert.Equal("tm-secret", Main.ConfigItemOrBlank("password"))
                       Assert.Equal(Success, TestDb(Main))
                       ' The new credentials are unsaved changes.
                       Assert.Equal({"Are you sure you want to exit without saving configuration changes?"}, Answering(AddressOf Main.ButtonCancel.PerformClick, Press(DialogResult.No)))
                   End Sub)
    End Sub
End Class
