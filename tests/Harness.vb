Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's own forms, through their default instances, and answers the modal windows they open
''' </summary>
Module Harness
    ''' <summary>
    ''' Work for the one thread on which the forms run: Mono's WinForms posts every completion (such as a
    ''' BackgroundWorker's) to the first thread that ran forms, so one thread serves every test
    ''' </summary>
    Private ReadOnly UiWork As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    Private Function StartUiThread() As Thread
        Dim Worker As New Thread(Sub()
                                     For Each Job As Action In UiWork.GetConsumingEnumerable()
                                         Job()
                                     Next
                                 End Sub) With {.IsBackground = True}
        Worker.SetApartmentState(ApartmentState.STA)
        Worker.Start()
        Return Worker
    End Function

    ''' <summary>
    ''' Runs Body on the forms' thread, then disposes every form, so that the next test gets new default
    ''' instances; rethrows what Body throws
    ''' </summary>
    Sub OnUiThread(ByVal Body As Action)
        Dim Failure As ExceptionDispatchInfo = Nothing
        Using Done As New ManualResetEventSlim()
            UiWork.Add(Sub()
                           Try
                               Body()
                           Catch ex As Exception
                               Failure = ExceptionDispatchInfo.Capture(ex)
                           Finally
                               For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList
                                   Open.Dispose()
                               Next
                               Done.Set()
                           End Try
                       End Sub)
            Done.Wait()
        End Using
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    ''' <summary>
    ''' Writes \TextMarshal\textmarshal.cfg, registers the service with the given state, and opens the
    ''' program's main window as the program does
    ''' </summary>
    Function OpenManager(ByVal Config As String, Optional ByVal ServiceState As String = "Stopped") As Manager
        Directory.CreateDirectory("\TextMarshal")
        File.WriteAllText("\TextMarshal\textmarshal.cfg", Config)
        File.WriteAllText(ServiceFile, ServiceState)
        Dim Main As Manager = Global.TextMarshal.Management.My.MyProject.Forms.Manager
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    ''' <summary>
    ''' The file in which the SCM stand-in keeps the TextMarshal service's state
    ''' </summary>
    ReadOnly Property ServiceFile As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("TEXTMARSHAL_SCM_DIR"), "TextMarshal")
        End Get
    End Property

    ''' <summary>
    ''' The row of the Settings list for the setting with this name
    ''' </summary>
    Function SettingItem(ByVal Main As Manager, ByVal ShortName As String) As ListViewItem
        Return Main.CfCurrentVal.Items.Cast(Of ListViewItem).Single(Function(Item) Item.Text = ShortName)
    End Function

    ''' <summary>
    ''' Picks the setting with this name on the Settings tab
    ''' </summary>
    Sub SelectSetting(ByVal Main As Manager, ByVal ShortName As String)
        Main.Tabs.SelectedTab = Main.TabConfig
        SettingItem(Main, ShortName).Selected = True
    End Sub

    ''' <summary>
    ''' Clicks a link as the mouse does, which raises both Click and LinkClicked
    ''' </summary>
    Sub ClickLink(ByVal Link As LinkLabel)
        Dim Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(Control).GetMethod("OnClick", Flags).Invoke(Link, {EventArgs.Empty})
        GetType(LinkLabel).GetMethod("OnLinkClicked", Flags).Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
    End Sub

    ''' <summary>
    ''' Pumps messages until Condition is false (at most 20 seconds)
    ''' </summary>
    Sub WaitWhile(ByVal Condition As Func(Of Boolean))
        Dim Deadline As Date = Now.AddSeconds(20)
        While Condition() AndAlso Now < Deadline
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' An answer that closes a message box with this button
    ''' </summary>
    Function Press(ByVal Button As DialogResult) As Action(Of Form)
        Return Sub(Box) Box.DialogResult = Button
    End Function

    ''' <summary>
    ''' Runs Action, answering each modal window that it opens, in turn, with the next of Answers (a
    ''' window beyond them is cancelled)
    ''' </summary>
    ''' <returns>The text of each message box, in order</returns>
    Function Answering(ByVal Action As Action, ByVal ParamArray Answers() As Action(Of Form)) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Pending As New Queue(Of Action(Of Form))(Answers)
        Dim LastAnswered As Form = Nothing
        Using Poll As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler Poll.Tick, Sub()
                                      Dim Top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                      ' A window stays answered until another has been answered after it.
                                      If Top Is Nothing OrElse Top Is LastAnswered Then Exit Sub
                                      LastAnswered = Top
                                      If Top.GetType().Name = "MessageBoxForm" Then Texts.Add(Top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Top))
                                      Dim Answer As Action(Of Form) = If(Pending.Count > 0, Pending.Dequeue(), Press(DialogResult.Cancel))
                                      ' Answered from the window's own message loop, so that what the answer opens is answered in turn.
                                      Top.BeginInvoke(Sub() Answer(Top))
                                  End Sub
            Poll.Start()
            Action()
        End Using
        Return Texts
    End Function
End Module
