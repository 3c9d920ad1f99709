Public Class frmLogIn

    ''' <summary>
    ''' The password to accept; set by the caller before ShowDialog.
    ''' </summary>
    Public truePass As String = ""

    ''' <summary>
    ''' Read after closing; True means cancelled. Stays True unless the right password was given.
    ''' </summary>
    Public loginCancel As Boolean = True


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtPass.Text = truePass Then
            loginCancel = False
            Me.Close()
        Else
            MsgBox("パスワードが違います。")
            txtPass.SelectAll()
            txtPass.Focus()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        loginCancel = True
        Me.Close()
    End Sub

End Class
