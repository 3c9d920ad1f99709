''' <summary>
''' Clicking OK clears TimeCancel and clicking Cancel sets it, then either button closes the form,
''' so the caller reads TimeCancel to learn the choice.
''' </summary>
Public Class frmConfirmTime

    Public TimeCancel As Boolean

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        TimeCancel = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        TimeCancel = True
        Me.Close()
    End Sub

End Class
