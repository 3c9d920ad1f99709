''' <summary>
''' Hosts the schedule form as an MDI child inside a window sized to the primary screen, and closes
''' both from its own button.
''' </summary>
Public Class frmShiftContainer

#Region "フォームイベント"

    Private Sub frmShiftContainer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 0
        Me.Top = 0
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 50 'タスクバー分

        ' Setting MdiParent needs this form to be an MDI container; the child is the default
        ' frmSchedule instance.
        frmSchedule.MdiParent = Me
        frmSchedule.Show()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closes the child before the container.
        frmSchedule.Close()
        Me.Close()
    End Sub

    Private Sub frmShiftContainer_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '閉じるボタンの位置調整
        btnClose.Left = Me.Width - btnClose.Width - 10
    End Sub
#End Region

End Class
