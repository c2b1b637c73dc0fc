''' <summary>
''' The administrator's login asked for by Mode Settings → Edit. What is typed is checked against
''' the authentication settings that objSettings.objAuthServer loads; OK closes the dialog with
''' DialogResult.OK only when both match.
''' </summary>
Public Class frmDEPLogin
    Private mstrError As String = ""

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            lblMessage.Text = ""
            With objSettings.objAuthServer
                If Not .LoadAuthenticationSettings() Then Throw New Exception(.strError)
                If txtUser.Text <> .strUserName OrElse txtPassword.Text <> .strPassword Then Throw New Exception("Login refused.")
            End With
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = "Error : " & mstrError
        End Try
    End Sub
End Class
