''' <summary>
''' Editor for a week plan: for each day, starting Sunday, the day on which that day's reminders are sent
''' </summary>
Public Class WeekEdit
    ''' <summary>
    ''' Show the editor, starting from the given plan
    ''' </summary>
    ''' <param name="Current">Comma-separated list of seven day names, starting Sunday</param>
    ''' <returns>The edited plan in the same form, or "" if the user cancelled</returns>
    Public Function Present(ByVal Current As String) As String
        Dim DayPicks() As ComboBox = {WeSunday, WeMonday, WeTuesday, WeWednesday, WeThursday, WeFriday, WeSaturday}
        Dim Parts() As String = Split(Current, ",")
        For i As Integer = 0 To DayPicks.Length - 1
            ' A missing part, or one that isn't a day name, leaves the drop-down empty.
            DayPicks(i).SelectedIndex = If(i < Parts.Length, DayPicks(i).FindStringExact(Trim(Parts(i))), -1)
        Next
        If ShowDialog() <> Windows.Forms.DialogResult.OK Then Return ""
        Return String.Join(",", DayPicks.Select(Function(Pick) Pick.Text))
    End Function
End Class
