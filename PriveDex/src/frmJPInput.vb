Public Class frmJPInput

    ''' <summary>
    ''' Read after closing; True means cancelled, so ignore txtMain's text.
    ''' </summary>
    Public Yameta As Boolean = True


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Yameta = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Yameta = True
        Me.Close()
    End Sub

End Class
