''' <summary>
''' Dialog whose caller reads two public fields after it closes. The cancel button sets addCancel
''' True and leaves addType untouched. The start and end buttons clear addCancel and set addType to
''' 0 or 1. Closing the window any other way changes neither field.
''' </summary>
Public Class frmAddRecordTime

    Public addCancel As Boolean
    Public addType As Integer '追加する打刻の種類を表す変数　0 出勤打刻  1 退勤打刻

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        addCancel = True
        Me.Close()

    End Sub

    Private Sub btnRecordStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecordStart.Click

        addType = 0
        addCancel = False
        Me.Close()

    End Sub

    Private Sub btnRecordEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecordEnd.Click

        addType = 1
        addCancel = False
        Me.Close()

    End Sub
End Class
