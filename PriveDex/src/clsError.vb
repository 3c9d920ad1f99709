''' <summary>
''' Holds fixed Japanese message texts as shared constants that are read by name;
''' MessageCannotGetData has the same text that clsEncode's catch blocks pass to MessageBox.Show as
''' a literal.
''' </summary>
Public Class clsError

    ''' <summary>
    ''' Its text matches the caption that clsEncode's error dialogs pass as a literal.
    ''' </summary>
    Public Const MessageError As String = "エラー"
    Public Const MessageCannotDuplicatePg As String = "プログラムはすでに起動されています。"
    Public Const MessageCannotStartPg As String = "プログラムの起動を中止します。"
    Public Const MessageCannotConnectDb As String = "データベースへの接続に失敗しました。"
    Public Const MessageCannotConnectSb As String = "サーバーへの接続に失敗しました。"
    Public Const MessageInitFileIncorrect As String = "設定ファイルの内容に誤りがあります。"
    Public Const MessageCannotGetData As String = "データの取得に失敗しました。"
    Public Const MessageCannotGetDataFromDb As String = "データベースからのデータ取得に失敗しました。"
    Public Const MessageCannotRegistData As String = "データの登録に失敗しました。"
    Public Const MessageCannotDeleteData As String = "データの削除に失敗しました。"
    Public Const MessageCannotConnectServer As String = "サーバに接続できません。"

End Class
