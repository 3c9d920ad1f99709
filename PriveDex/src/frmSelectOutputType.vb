''' <summary>
''' OK clears yameta and sets outPutType to 1 when rdoType1 is checked, or 2 otherwise. Cancel sets
''' yameta. The caller reads both fields after the form closes.
''' </summary>
Public Class frmSelectOutputType
	Public yameta As Boolean
	Public outPutType As Integer

	Private Sub frmSelectOutputType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		yameta = False
		If rdoType1.Checked = True Then
			outPutType = 1
		Else
			outPutType = 2
		End If
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		yameta = True
		Me.Close()
	End Sub

End Class
