Public Class frmLogin

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        frmMain._sUser = txtUser.Text
        frmMain._sPassword = txtPassword.Text
        ' A second login (also as another user) replaces the open connection.
        If frmMain._conn.State = ADODB.ObjectStateEnum.adStateOpen Then frmMain._conn.Close()
        Try
            frmMain._conn.Open(My.Settings.ConnectionString, frmMain._sUser, frmMain._sPassword)
        Catch ex As Exception
            ' The server refused: tell the user and stay open for another try.
            lblMessage.Text = ex.Message
            Exit Sub
        End Try
        lblMessage.Text = ""
        frmMain.lblUser.Text = frmMain._sUser
        Me.Close()
    End Sub

End Class
