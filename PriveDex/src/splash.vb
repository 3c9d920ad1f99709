''' <summary>
''' Splash form class; its Load handler does nothing.
''' </summary>
Public Class splash

    Private Sub splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
