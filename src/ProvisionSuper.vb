Imports System.Data.Odbc

''' <summary>
''' Creates the SOS database account that TextMarshal connects with, using an existing account that may create logins
''' </summary>
Public Class ProvisionSuper
    ''' <summary>
    ''' Name of the account created, once the dialog has closed with OK
    ''' </summary>
    Public NewUsername As String
    ''' <summary>
    ''' Password of the account created, once the dialog has closed with OK
    ''' </summary>
    Public NewPassword As String

    Private Sub PsOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PsOk.Click
        Try
            ' Manager's default instance is the main window, which holds the connection string.
            Using AdminConn As New OdbcConnection(Manager.GetConString(PsAdminName.Text, PsAdminPassword.Text))
                AdminConn.Open()
                Dim Cmd As OdbcCommand = AdminConn.CreateCommand()
                Cmd.CommandText = Manager.SosAuthCommand
                Cmd.ExecuteNonQuery()
                Cmd.CommandText = "CALL sp_addlogin(?, ?)"
                Cmd.Parameters.AddWithValue("name", PsNewName.Text)
                Cmd.Parameters.AddWithValue("password", PsNewPassword.Text)
                Cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("The account could not be provisioned. Make sure the database is running and that the administrator credentials are valid. Technical details:" & vbNewLine & vbNewLine &
                   ": " & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        NewUsername = PsNewName.Text
        NewPassword = PsNewPassword.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
