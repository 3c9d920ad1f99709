''' <summary>
''' A form whose only handler closes it when btnClose is clicked.
''' </summary>
Public Class frmKeyMessage

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
