''' <summary>
''' Two-button dialog that records in YesNo which button closed it, for the caller to read
''' afterwards.
''' </summary>
Public Class frmMsgBox

    ''' <summary>
    ''' True after Button1, False after Button2. It keeps its previous value (False by default) if
    ''' the form closes another way.
    ''' </summary>
    Public YesNo As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        YesNo = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        YesNo = False
        Me.Close()
    End Sub

    Private Sub frmMsgBox_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub frmMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
