Imports System                  'Console.WriteLine()を有効にする
Imports System.IO

Public Class clsSiyouKigen

    ''' <summary>
    ''' Number of days the program may be used, counted from the day stored as ID in the license
    ''' file; LogInMod subtracts the days elapsed since then from it.
    ''' </summary>
    Private Kikan As Integer = 30   '使用可能日数
    Public AtoHyoujiDay As Integer = 10 '使用可能期限があと何日になったら警告するか
    ''' <summary>
    ''' Day count from 2000/1/1 to the first run; it is written as the ID line and read back on each
    ''' login.
    ''' </summary>
    Private KaisiBi As Integer          'インストール日数
    ''' <summary>
    ''' Holds the Ver. value, which picks the branch in LogInMod: "2.0.5" while the period runs,
    ''' "2,0,5" once expiry has been recorded in the file.
    ''' </summary>
    Public KakusiPass As String        '隠し文字
    Public MakedPass As String         '今日の日付の暗号文字

    ' ***************************************************************
    ' * 処理名 : ログイン処理                                      *
    ' * 機能   :                                                     *
    ' *                                                               *
    ' * 備考   :                                                     *
    '            戻り値        Integer
    '                           >0:残り使用可能日数
    '                            0:使用可能日数切れ手続きしてない
    '                           -1:使用可能日数切れ手続きした後
    ' ***************************************************************
    Public Function LogInMod(ByVal kigenFileName As String) As Integer

        '基準日設定
        Dim startDay As DateTime = Convert.ToDateTime("2000/1/1")

        ' ***********************************************
        ' *   ライセンスファイルが存在するか？
        ' *       存在しない場合は、設定して新たに作る
        ' *                                             *
        ' ***********************************************
        If File.Exists(kigenFileName) = False Then                      '←このファイルが存在するか調べる
            ' ファイルが存在しないので、作成する
            KakusiPass = "2.0.5"                                        '隠し文字を最初のライセンス時にスタートさせる
            ' Days since the base date; for example, a first run 9000 days after 2000/1/1 stores
            ' ID=9000.
            KaisiBi = Now.Subtract(startDay).Days                       '月日を設定
            ' The result is stored as the key line of the license file.
            MakedPass = passwd.MakePass(Now.Year, Now.Month, Now.Day)  'パスワード作成 
            ' This must run before the reads below, because they open the file and would fail if
            ' it did not exist.
            SaveLogInMod(kigenFileName)                                 'ライセンスファイル書込み
        End If

        ' *************************************************
        ' *   ライセンスチェック
        ' *                                               *
        '   >0:残り使用可能日数
        '   0:使用可能日数切れ手続きしてない
        '   -1:使用可能日数切れ手続きした後
        ' *************************************************
        Dim ljKk As Integer = 0
        Dim jbDays As Integer       '時遣りの日数
        Dim ssDays As Integer       '直前勧告の日数

        '-ファイルから新しい情報を取得する-----------------------
        KaisiBi = Convert.ToInt32(GetProfilebytext("ID", "", kigenFileName))    '暗号化した時にファイルに記録した数値を呼出す
        KakusiPass = GetProfilebytext("Ver.", "", kigenFileName)                'バージョンを読込む
        MakedPass = GetProfilebytext("key", "", kigenFileName)                  '日時の暗号を呼出す
        '--------------------------------------------------------

        Select Case KakusiPass      'バージョンで分岐(バージョンによって、変わるもの)
            ' A Ver. of "2.0,5" returns 100 without any date calculation.
            Case "2.0,5"
                ljKk = 100                                      '使用期限を 100 にする
            '-------------------------------------------------------------------------
            Case "2.0.5"
                jbDays = Kikan              '使用可能期間
                ' Worked example: with ID=9000 and today 9010 days after the base date, 30 - (9010
                ' - 9000) = 20 days remain; on day 9030 the result is 0, which counts as expired.
                ssDays = Now.Subtract(startDay).Days    '現在の日付まで何日あるのか？
                ljKk = jbDays - (ssDays - KaisiBi)      '使用可能期間を比較して残り使用可能日数を算出する

                If ljKk <= 0 Then                           '使用可能期限が切れた
                    ' Writing "2,0,5" to the file makes later logins take the -1 branch directly,
                    ' with no date calculation, so the expiry stays recorded.
                    KakusiPass = "2,0,5"                        '隠し文字を使用可能日数切れにする
                    SaveLogInMod(kigenFileName)                 'ライセンスファイル書込み・・・必須
                    ljKk = -1                                   '使用可能日数切れ手続きした後
                End If                                      '
            Case "2,0,5"                '使用可能日数切れ手続きした後
                ljKk = -1
        End Select

        ' Any Ver. value not listed falls through every case and returns 0.
        Return ljKk
    End Function

    ' ***************************************************************
    ' * 処理名 : 使用期限データを取得 
    ' * 機能   : GetProfileStringAPIの代わり              
    ' *                                                               *
    ' * 備考   :                                                      *
    ' ***************************************************************
    Private Function GetProfilebytext(ByVal lpKeyName As String _
                                    , ByVal lpDefault As String _
                                    , ByVal lpFileName As String _
                                    ) As String

        Dim myStreamReader As StreamReader
        Dim myStreamLine As String
        Dim sKikan As String
        Dim flgfound As Boolean

        sKikan = ""
        flgfound = False

        ' Code page 932 is Shift_JIS, the same encoding that SaveLogInMod writes with.
        myStreamReader = New StreamReader(lpFileName, System.Text.Encoding.GetEncoding(932))

        Dim lptSp As String() 'キーと値を分解
        Dim lpStr As Integer = 0

        myStreamLine = myStreamReader.ReadLine
        ' Scanning stops at the first empty line or at end of file, because ReadLine returns
        ' Nothing there and Nothing compares equal to "" in VB.
        While myStreamLine <> ""        'そのほかの行かを調べる 
            ' The key is matched as a substring anywhere in the line, so the first line that
            ' contains the key text wins.
            If InStr(myStreamLine, lpKeyName) > 0 Then
                '文字列の分解
                flgfound = True
                ' Only the text between the first and second "=" is returned; a matching line with
                ' no "=" makes lptSp(1) out of range.
                lptSp = Split(myStreamLine, "=")
                sKikan = lptSp(1)
                Exit While
            Else
                myStreamLine = myStreamReader.ReadLine
            End If
        End While
        ' A key that appears on no line before the stop yields lpDefault, which LogInMod passes as
        ' "".
        If flgfound = False Then sKikan = lpDefault '見つからなければ、デフォルト値をとり出す

        myStreamReader.Close()

        Return sKikan

    End Function

    ' ***************************************************************
    ' * 処理名 : 使用期限データを保存 
    ' * 機能   :                                                  *
    ' *                                                               *
    ' * 備考   :                                                     *
    ' ***************************************************************
    Public Function SaveLogInMod(ByVal kigenFileName As String) As Boolean
        ' The value stays -1 unless every write and the close succeed, so the function returns
        ' True only on a complete save.
        Dim ljKk As Short = -1

        Try
            '期間データ保存
            Dim myStreamWriter As New System.IO.StreamWriter(kigenFileName, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
            myStreamWriter.Write("ID=" + KaisiBi.ToString())
            myStreamWriter.Write(vbCrLf)
            myStreamWriter.Write("key=" + MakedPass)
            myStreamWriter.Write(vbCrLf)            '入力文字の暗号化した文字
            myStreamWriter.Write("Ver.=" + KakusiPass)
            myStreamWriter.Write(vbCrLf)            'バージョン

            myStreamWriter.Close()
            ljKk = 1
        Catch ex As Exception
            ' On any write error the user sees the exception text, and the function returns False.
            Dim result As DialogResult = MessageBox.Show(ex.ToString + "データの登録に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
        Return ljKk = 1
    End Function

End Class
