''' <summary>
''' 更新情報のお知らせ。呼び出し側が位置・題名・本文・本文の色を入れてから Show する
''' </summary>
Public Class info

    Public iTop As Integer
    Public iLeft As Integer
    Public sTitle As String
    Public sDescription As String
    Public cDescriptionColor As Color = Color.Black

    ''' <summary>
    ''' The caller must set iTop, iLeft, sTitle, sDescription and cDescriptionColor before Show,
    ''' because they are copied into the form and its labels only once, when it loads.
    ''' </summary>
    Private Sub info_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = iTop
        Me.Left = iLeft
        lblTitle.Text = sTitle
        lblDescription.Text = sDescription
        lblDescription.ForeColor = cDescriptionColor
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
