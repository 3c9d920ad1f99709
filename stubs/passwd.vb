''' <summary>
''' 代用品(stand-in): 販売元のライセンス認証の代わり。解除コードは販売元だけが作るため、
''' ここでは試用キーを平文の日付で返し、解除コードはどの入力とも一致しない値を返す(常に拒否)。
''' </summary>
Public Class passwd
    ''' <summary>試用キー(exe.log の key= に保存され、frmKeyMessage に表示される)</summary>
    Public Shared Function MakePass(ByVal y As Integer, ByVal m As Integer, ByVal d As Integer) As String
        Return y.ToString("0000") & m.ToString("00") & d.ToString("00")
    End Function

    ''' <summary>解除コード。改行は入力欄に打てないので、どの入力(キャンセルの空文字も)とも一致しない</summary>
    Public Shared Function MakePassWard(ByVal key As String) As String
        Return vbCrLf
    End Function
End Class
