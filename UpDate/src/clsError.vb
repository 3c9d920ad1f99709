''' <summary>
''' エラークラス
''' </summary>
''' <remarks></remarks>
Public Class clsError

#Region "定数"
    ''' <summary>
    ''' Message texts are fixed Japanese strings held as constants, and the class keeps no other
    ''' state, so every instance returns the same text and callers may create one wherever a message
    ''' is needed.
    ''' </summary>
    Private Const prv_strMessageError As String = "エラー"
    ''' <summary>
    ''' These are start-up texts; the duplicate-launch text and the start-aborted text are kept
    ''' apart, so each can be shown alone or combined by the caller.
    ''' </summary>
    Private Const prv_strMessageCannotDuplicatePg As String = "プログラムはすでに起動されています。"
    Private Const prv_strMessageCannotStartPg As String = "プログラムの起動を中止します。"
    ''' <summary>
    ''' Database, retrieval, registration and deletion failures each have their own text; retrieval
    ''' has both a general form and a database-specific form.
    ''' </summary>
    Private Const prv_strMessageCannotConnectDb As String = "データベースへの接続に失敗しました。"
    Private Const prv_strMessageInitFileIncorrect As String = "設定ファイルの内容に誤りがあります。"
    Private Const prv_strMessageCannotGetData As String = "データの取得に失敗しました。"
    Private Const prv_strMessageCannotGetDataFromDb As String = "データベースからのデータ取得に失敗しました。"
    Private Const prv_strMessageCannotRegistData As String = "データの登録に失敗しました。"
    Private Const prv_strMessageCannotDeleteData As String = "データの削除に失敗しました。"
    ''' <summary>
    ''' These hold the server, authentication and contract-term texts; the contract pair separates a
    ''' term that has not begun from one that has ended.
    ''' </summary>
    Private Const prv_strMessageCannotConnectServer As String = "サーバに接続できません。"
    Private Const prv_strMessageAuthorizationFailed As String = "認証に失敗しました。"
    Private Const prv_strMessageBeforeContractTerm As String = "ご契約期間はまだ始まっていません。"
    Private Const prv_strMessageAfterContractTerm As String = "ご契約期間はすでに終了しています。"
    ''' <summary>
    ''' These are the scanner texts: the first asks the user to check the scanner connection, and
    ''' the second reports that scanned data holds invalid characters.
    ''' </summary>
    Private Const prv_strMessageInvalidPort As String = "スキャナを読み込むことができません。正しく接続されているか確認してください。"
    Private Const prv_strMessageInvalidQrData As String = "読み込んだデータには無効な文字列が含まれています。"
#End Region

#Region "プロパティ"
    'エラータイトル
    Public ReadOnly Property MessageError() As String
        Get
            ' This is used as a title rather than a message body; like every getter here, it just
            ' hands back its constant.
            Return prv_strMessageError
        End Get
    End Property

    'プログラムは実行中です。
    Public ReadOnly Property MessageCannotDuplicatePg() As String
        Get
            Return prv_strMessageCannotDuplicatePg
        End Get
    End Property

    'プログラムの起動を中止します。
    Public ReadOnly Property MessageCannotStartPg() As String
        Get
            Return prv_strMessageCannotStartPg
        End Get
    End Property

    'データベースへの接続に失敗しました。
    Public ReadOnly Property MessageCannotConnectDb() As String
        Get
            Return prv_strMessageCannotConnectDb
        End Get
    End Property

    'ＩＮＩファイルの内容に誤りがあります。
    Public ReadOnly Property MessageInitFileIncorrect() As String
        Get
            Return prv_strMessageInitFileIncorrect
        End Get
    End Property

    'データの取得に失敗しました。
    Public ReadOnly Property MessageCannotGetData() As String
        Get
            Return prv_strMessageCannotGetData
        End Get
    End Property

    'データベースからのデータ取得に失敗しました。
    Public ReadOnly Property MessageCannotGetDataFromDb() As String
        Get
            Return prv_strMessageCannotGetDataFromDb
        End Get
    End Property

    'データの登録に失敗しました。
    Public ReadOnly Property MessageCannotRegistData() As String
        Get
            ' Assigning to the property name instead of using Return gives the same result in VB,
            ' because the getter returns the last value assigned to its own name.
            MessageCannotRegistData = prv_strMessageCannotRegistData
        End Get
    End Property

    'データの削除に失敗しました。
    Public ReadOnly Property MessageCannotDeleteData() As String
        Get
            MessageCannotDeleteData = prv_strMessageCannotDeleteData
        End Get
    End Property

    'サーバに接続できません。
    Public ReadOnly Property MessageCannotConnectServer() As String
        Get
            Return prv_strMessageCannotConnectServer
        End Get
    End Property

    '認証に失敗しました。
    Public ReadOnly Property MessageAuthorizationFailed() As String
        Get
            Return prv_strMessageAuthorizationFailed
        End Get
    End Property

    'ご契約期間はまだ始まっていません。
    Public ReadOnly Property MessageBeforeContractTerm() As String
        Get
            Return prv_strMessageBeforeContractTerm
        End Get
    End Property

    'ご契約期間はすでに終了しています。
    Public ReadOnly Property MessageAfterContractTerm() As String
        Get
            Return prv_strMessageAfterContractTerm
        End Get
    End Property

    'スキャナを読み込むことができません。正しく接続されているか確認してください。
    Public ReadOnly Property MessageInvalidPort() As String
        Get
            Return prv_strMessageInvalidPort
        End Get
    End Property

    '読み込んだデータには無効な文字列が含まれています。
    Public ReadOnly Property MessageInvalidQrData() As String
        Get
            Return prv_strMessageInvalidQrData
        End Get
    End Property
#End Region

End Class
