''' <summary>
''' Drives Manager's service controls against the state file that OpenManager writes for the
''' TextMarshal service. Start and Stop are carried out by ServiceWatcher, so after each click the
''' test waits until it is no longer busy before checking the file and the caption. Saving while the
''' service runs asks whether to restart it, and HandleMissingService offers re-registration only
''' when SOS TextMarshal.exe exists in the program folder.
''' </summary>
Public Class ServiceTests
    <Fact>
    Sub StartAndStopChangeTheServiceAndTheCaption()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager("")
                       Main.SsStartStop.PerformClick()
                       WaitWhile(Function() Main.ServiceWatcher.IsBusy)
                       Assert.Equal("Running", File.ReadAllText(ServiceFile))
                       Assert.Equal("Stop", Main.SsStartStop.Text)
                       Assert.Equal("TextMarshal is running.", Main.SsCurrentState.Text)

                       Main.SsStartStop.PerformClick()
                       WaitWhile(Function() Main.ServiceWatcher.IsBusy)
                       Assert.Equal("Stopped", File.ReadAllText(ServiceFile))
                       Assert.Equal("Start", Main.SsStartStop.Text)

                       ' Started outside this window: the timer's poll shows it.
                       File.WriteAllText(ServiceFile, "Running")
                       ' There is no click here: the caption changes only when the window's own
                       ' polling notices the file, so WaitWhile gives it up to 20 seconds.
                       WaitWhile(Function() Main.SsStartStop.Text = "Start")
                       Assert.Equal("Stop", Main.SsStartStop.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub SaveRestartsARunningServiceAfterYes()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager("", "Running")
                       Dim Before As Date = File.GetLastWriteTimeUtc(ServiceFile)
                       Dim Texts = Answering(AddressOf Main.ButtonSave.PerformClick, Press(DialogResult.Yes), Press(DialogResult.OK))
                       Assert.Equal({"Changes to the configuration will take effect next Time TextMarshal starts. Restart it now?", "Saved successfully."}, Texts)
                       WaitWhile(Function() Main.ServiceWatcher.IsBusy)
                       Assert.Equal("Running", File.ReadAllText(ServiceFile))
                       ' The state ends as Running, just as before, so only the newer write time
                       ' shows that the save rewrote the service state.
                       Assert.NotEqual(Before, File.GetLastWriteTimeUtc(ServiceFile))
                       Assert.Equal("Stop", Main.SsStartStop.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub MissingServiceIsReregisteredOnlyWhenInstalled()
        OnUiThread(Sub()
                       ' The form's default instance is taken without OpenManager, so the service
                       ' file can be deleted before the window is shown.
                       Dim Main As Manager = Global.TextMarshal.Management.My.MyProject.Forms.Manager
                       Directory.CreateDirectory("\TextMarshal")
                       File.Delete(ServiceFile)
                       File.Delete("\TextMarshal\SOS TextMarshal.exe")
                       Assert.Equal({"TextMarshal does not appear to be installed (service not registered). Please install it first."}, Answering(AddressOf Main.HandleMissingService, Press(DialogResult.OK)))
                       Assert.False(File.Exists(ServiceFile))

                       File.WriteAllText("\TextMarshal\SOS TextMarshal.exe", "")
                       Dim Texts = Answering(AddressOf Main.HandleMissingService, Press(DialogResult.Yes), Press(DialogResult.OK))
                       Assert.StartsWith("The service was re-registered successfully.", Texts(1))
                       Assert.Equal("Stopped", File.ReadAllText(ServiceFile).Trim())

                       Texts = Answering(AddressOf Main.HandleMissingService, Press(DialogResult.Yes), Press(DialogResult.OK))
                       ' The state file now exists, and registering again makes sc.exe exit with
                       ' code 1; the message carries the exception text.
                       Assert.StartsWith("Could not re-register the service. Technical details: System.Exception: sc.exe exited with code 1", Texts(1))
                   End Sub)
    End Sub
End Class
