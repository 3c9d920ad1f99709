''' <summary>
''' Records which button closed the form: OK clears numCancel and Cancel sets it, so the caller can
''' read numCancel after the form closes.
''' </summary>
Public Class frmSelectNumber

	Public numCancel As Boolean

	Private Sub ｂｔｎOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ｂｔｎOK.Click
		numCancel = False
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		numCancel = True
		Me.Close()
	End Sub
End Class
