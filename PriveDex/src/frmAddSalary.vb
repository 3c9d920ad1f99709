Public Class frmAddSalary

    ''' <summary>
    ''' Read after closing; True means cancelled, so ignore dtpAddDate and txtSalary.
    ''' </summary>
    Public yameta As Boolean = True


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        yameta = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        yameta = True
        Me.Close()
    End Sub

End Class
