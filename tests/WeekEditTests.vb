''' <summary>
''' Checks the Week plan setting's link, which opens WeekEdit with the current plan, takes back the
''' edited plan on OK and keeps the old plan on Cancel.
''' </summary>
Public Class WeekEditTests
    <Fact>
    Sub EditPlanAppliesTheChosenDaysAndCancelKeepsThePlan()
        OnUiThread(Sub()
                       Dim Main As Manager = OpenManager("sendon=Saturday,Monday,Tuesday,Wednesday,Thursday,Friday,Someday" & vbLf)
                       SelectSetting(Main, "Week plan")
                       Dim Shown As String = ""
                       Answering(Sub() ClickLink(Main.CfCharCount),
                                 Sub(Dialog)
                                     Dim Editor As WeekEdit = Dialog
                                     Shown = Editor.WeSunday.Text & "|" & Editor.WeSaturday.Text
                                     Editor.WeSaturday.SelectedItem = "Friday"
                                     Editor.WeOk.PerformClick()
                                 End Sub)
                       ' Sunday shows the first part, Saturday. The seventh part, Someday, is not
                       ' a day name, so Saturday's box starts empty and the chosen Friday fills
                       ' it.
                       Assert.Equal("Saturday|", Shown)
                       Dim Plan As String = "Saturday,Monday,Tuesday,Wednesday,Thursday,Friday,Friday"
                       Assert.Equal(Plan, SettingItem(Main, "Week plan").SubItems(1).Text)
                       Assert.Equal(Plan, Main.ConfigItemOrBlank("sendon"))

                       Answering(Sub() ClickLink(Main.CfCharCount),
                                 Sub(Dialog)
                                     CType(Dialog, WeekEdit).WeSunday.SelectedItem = "Monday"
                                     CType(Dialog, WeekEdit).WeCancel.PerformClick()
                                 End Sub)
                       ' Cancel makes Present return an empty string, yet the plan stays as it
                       ' was.
                       Assert.Equal(Plan, SettingItem(Main, "Week plan").SubItems(1).Text)
                       Assert.Equal(Plan, Main.ConfigItemOrBlank("sendon"))
                   End Sub)
    End Sub
End Class
