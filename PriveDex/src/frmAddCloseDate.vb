''' <summary>
''' Two-button dialog that reports its result only through the public yameta field: Button1 sets it
''' False, Button2 sets it True, and each then closes the form, so the caller reads yameta after
''' closing.
''' </summary>
Public Class frmAddCloseDate

    Public yameta As Boolean


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        yameta = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        yameta = True
        Me.Close()
    End Sub

End Class
