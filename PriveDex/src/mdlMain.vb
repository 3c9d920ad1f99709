Option Strict Off
Option Explicit On

Imports System.Data.Oledb
Imports System.Data.Sql
Imports System.Data
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo.Agent
Imports ICSharpCode.SharpZipLib.Zip

Module mdlMain


    Sub Main()
        Try
            'アプリケーションが2重起動されていた場合
            If UBound(System.Diagnostics.Process.GetProcessesByName _
                      (System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
                ' UBound above 0 means at least two processes share this executable's process
                ' name, the current one included, so a second start shows this and ends.
                MessageBox.Show("プログラムはすでに起動されています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End
            End If
            ' StartUpPg must finish before the main form exists, because it sets DBType, the
            ' connection string and the symbol tables; an exception it rethrows lands in the Catch
            ' below and ends the program.
            StartUpPg()
            System.Windows.Forms.Application.Run(New Main())
        Catch ex As Exception
            MessageBox.Show("プログラムの起動を中止します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try

    End Sub


    ''' <summary>
    ''' 起動チェック
    ''' </summary>
    Public Sub StartUpPg()
        Try
            'この位置にて、使用期限等のチェックをする。


            Dim s As clsSiyouKigen = New clsSiyouKigen
            ' The result drives the Select below: 100 counts as unlocked, -1 as an ended trial,
            ' and any other value as the number of trial days left.
            Dim m As Integer = s.LogInMod(custumFolder & "\exe.log")
            If m <> 100 Then
                Dim t As String = InputBox("期限解除のパスワードを入力して下さい。わからない時はキャンセルを押してください。", "期限解除")
                ' A matching password is saved back to exe.log and m is forced to 100, so the
                ' Select below treats this run as unlocked.
                If t = passwd.MakePassWard(s.MakedPass) Then
                    s.KakusiPass = "2.0,5"
                    s.SaveLogInMod(custumFolder & "\exe.log")
                    m = 100
                Else
                    'キー送信
                    Dim f As New frmKeyMessage
                    ' On a wrong entry MakedPass is shown in frmKeyMessage and m keeps its value,
                    ' so the trial state still applies.
                    f.TextBox1.Text = s.MakedPass
                    f.ShowDialog()
                    f.Dispose()
                End If
            End If

            Select Case m
                Case 100
                    s.MakedPass = ""
                    PurchaseStatus = 0
                Case -1
                    MsgBox("このソフトの試用期間は終了しました。以降は一部機能が使えなくなります。")
                    PurchaseStatus = -1
                Case Else
                    ' The days-left notice appears only once m is at or below AtoHyoujiDay; with
                    ' 30 days left and a limit of 7 nothing is shown, yet PurchaseStatus is still
                    ' 1.
                    If m <= s.AtoHyoujiDay Then
                        MsgBox("ご利用ありがとうございます。このソフトの試用期間はあと" & m.ToString & "日です。それ以降は一部機能(給料一覧と各種印刷)が使えなくなります。")
                    End If
                    PurchaseStatus = 1
            End Select
            'スプラッシュを開く
            pbl_frmSplash.Show()
            pbl_frmSplash.BringToFront()
            pbl_frmSplash.Cursor = Cursors.WaitCursor

            ' The folder must exist first, because LoadIniFile calls CreateIniFile when setup.txt
            ' is missing, and that creates only the file, not its folder.
            If Not (System.IO.Directory.Exists(custumFolder)) Then
                ' フォルダー作成
                System.IO.Directory.CreateDirectory(custumFolder)
            End If

            'iniファイルの読み込み
            ShowInfo("設定ファイルを読み込んでいます...")
            ' Both loaders return -1 on failure; the Throw sends control to the final Catch, which
            ' shows the exception and rethrows to Main.
            If LoadIniFile() < 0 Then
                MessageBox.Show("設定ファイルの内容に誤りがあります。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New Exception
            End If
            ' LoadInfoIniFile also returns -1 when UpInfo.ini does not exist, so that file must be
            ' present for startup to continue.
            If LoadInfoIniFile() < 0 Then
                MessageBox.Show("設定ファイルの内容に誤りがあります。", "アップデート", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Throw New Exception
            End If


            'DBの設定
            If Not System.IO.File.Exists(pbl_strAppPath & "\shiftdb.mdb") Then
                ' A failed download or extraction is ignored; the Access case below then still
                ' finds no file and falls back to SQLite.
                Try
                    Dim rxWebClient As System.Net.WebClient = New System.Net.WebClient()

                    rxWebClient.DownloadFile("https://downloads.example/PriveDex/shiftdb.zip", pbl_strAppPath & "\shiftdb.zip")
                    Dim xfastZip As ICSharpCode.SharpZipLib.Zip.FastZip
                    xfastZip = New ICSharpCode.SharpZipLib.Zip.FastZip
                    xfastZip.ExtractZip(pbl_strAppPath & "\shiftdb.zip", pbl_strAppPath, "")
                Catch ex As Exception

                End Try
            End If
            Select Case DBType
                Case DBTypes.SQLite
                    pbl_strConnectionString = "Data Source=bssift.db"
                Case DBTypes.Access
                    If Not System.IO.File.Exists(pbl_strAppPath & "\shiftdb.mdb") Then
                        MsgBox("MDBのファイルが存在しません。インターネットに接続できる環境でソフトを起動していただくと、ファイルが自動的にダウンロードされます。その後でデータベースタイプをMDBにご変更ください。")
                        ' Only the in-memory DBType changes; nothing here writes it to setup.txt,
                        ' so later starts repeat this check unless the settings are saved
                        ' elsewhere.
                        DBType = DBTypes.SQLite
                        pbl_strConnectionString = "Data Source=bssift.db"
                    Else
                        pbl_strConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pbl_strMdbFilePath & ";Jet OLEDB:Database Password=" & pbl_strMdbPassword & ";"
                    End If
                Case DBTypes.SQLServer
                    ' With no saved ServerName the user chooses this machine or types a name,
                    ' which is saved at once so later starts skip the question; an empty name ends
                    ' the program.
                    If ServerName = "" Then
                        If MsgBox("このコンピュータの中にデータベースがありますか？他のコンピュータやサーバーなどにデータベースがある場合は「いいえ」をクリックして下さい。", MsgBoxStyle.YesNo) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            ServerName = System.Environment.MachineName
                        Else
                            ServerName = InputBox("サーバーとなるコンピュータのコンピュータ名を入力して下さい。空白でソフトは終了します。コントロールパネル(クラシック)のシステムをダブルクリックするとコンピュータ名にフルコンピュータ名として記載されています。この時の最後のピリオドは取ってください。")
                        End If
                        SaveIniFile()
                        If ServerName = "" Then
                            End
                        End If
                    End If
                    ' A server on this machine uses its local SQLEXPRESS instance; otherwise SQLIP
                    ' is asked for once, saved, and appended after a comma.
                    If System.Environment.MachineName = ServerName Then
                        pbl_strSQLServer = ServerName & "\SQLEXPRESS"
                    Else
                        If SQLIP = "" Then
                            SQLIP = InputBox("SQLサーバーのTCPIPを入力して下さい。空白でソフトは終了します。")
                            SaveIniFile()
                            If SQLIP = "" Then
                                End
                            End If
                        End If
                        pbl_strSQLServer = ServerName & "\SQLEXPRESS," & SQLIP
                    End If
                    pbl_strSQLFileName = "PriveDexDB"
                    pbl_strSQLID = "bssiftowner"
                    pbl_strSQLPassword = "YOUR_SQL_PASSWORD"
                    pbl_strConnectionString = "Data Source=" & pbl_strSQLServer & ";Initial Catalog=" & pbl_strSQLFileName & ";Persist Security Info=True;User ID=" & pbl_strSQLID & ";Password=" & pbl_strSQLPassword
            End Select


            ShowInfo("データベース情報を更新しています...")
            'データベース接続チェック
            Dim m_clsMkSQL As clsMkSQL = New clsMkSQL
            ' When the first check fails the database is created and the thread waits 5000 ms
            ' whether or not creation succeeded; neither failure stops startup.
            If Not (m_clsMkSQL.DBConCheck) Then
                'DB作成
                If Not (m_clsMkSQL.mkDataBase) Then
                    MsgBox("データベース接続エラーです。システム管理者までご連絡ください。もしくは、SQLサーバーがインストールされていません")
                End If
                Threading.Thread.Sleep(5000)
            End If

            'テーブル作成
            If Not (m_clsMkSQL.TblCheck) Then
                ' A failed table update is only reported; startup still goes on to the login step.
                MsgBox("テーブルの更新に失敗しました")
            End If
            'ログイン
            logInStatus = 0
            ' logInStatus stays 0 when no password is used or the login completes, and becomes 9
            ' only when the login form is cancelled; StartUpPg itself does not stop on 9.
            If passUse = ePassUse.Use Then
                Dim f As New frmLogIn
                f.lblTitle.Text = ""
                f.truePass = PassWord
                f.ShowDialog()
                If f.loginCancel Then
                    logInStatus = 9
                End If
                f.Dispose()
            End If

            'システム用文字設定
            patSymbolSuu = 23
            ' ReDim with Count - 1 gives exactly Count elements, unlike DtIn_Cust_DtID in mdlStd,
            ' which is sized one larger than its count.
            ReDim patSymbol(patSymbolSuu - 1)
            patSymbol(0) = "○"
            patSymbol(1) = "●"
            patSymbol(2) = "◎"
            patSymbol(3) = "◇"
            patSymbol(4) = "◆"
            patSymbol(5) = "□"
            patSymbol(6) = "■"
            patSymbol(7) = "△"
            patSymbol(8) = "▲"
            patSymbol(9) = "▽"
            patSymbol(10) = "▼"
            patSymbol(11) = "＃"
            patSymbol(12) = "※"
            patSymbol(13) = "☆"
            patSymbol(14) = "♂"
            patSymbol(15) = "♀"
            patSymbol(16) = "∧"
            patSymbol(17) = "∨"
            patSymbol(18) = "↑"
            patSymbol(19) = "&"
            patSymbol(20) = "%"
            patSymbol(21) = "$"
            patSymbol(22) = "〆"

            etoStrSuu = 12
            ' The twelve zodiac animals in their usual order, from the rat at index 0.
            ReDim etoStr(etoStrSuu - 1)
            etoStr(0) = "ねずみ"
            etoStr(1) = "うし"
            etoStr(2) = "とら"
            etoStr(3) = "うさぎ"
            etoStr(4) = "たつ"
            etoStr(5) = "へび"
            etoStr(6) = "うま"
            etoStr(7) = "ひつじ"
            etoStr(8) = "さる"
            etoStr(9) = "とり"
            etoStr(10) = "いぬ"
            etoStr(11) = "いのしし"

            howTotuukinSuu = 4
            ReDim howToTuukin(howTotuukinSuu - 1)
            howToTuukin(0) = "車"
            howToTuukin(1) = "電車・バス等"
            howToTuukin(2) = "送迎"
            howToTuukin(3) = "その他"
            ShowInfo("メイン画面を起動します...")

        Catch ex As Exception
            ' The full exception text is shown, then rethrown so Main shows its abort message and
            ' ends.
            MsgBox(ex.ToString)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' スプラッシュへの情報表示
    ''' </summary>
    Public Sub ShowInfo(ByVal txtInformation As String)
        ' Refresh paints the label at once; startup runs before Application.Run starts the message
        ' loop, so the splash would otherwise not update.
        pbl_frmSplash.lblInfo.Text = txtInformation
        pbl_frmSplash.Refresh()
    End Sub

    ''' <summary>
    ''' Deletes data_ReciptSaraly rows of one staff member whose SaralyCloseDate lies from startDate
    ''' up to, but not including, endDate.
    ''' </summary>
    Public Sub deleteHideSalary(ByVal intSectionID As Integer, _
                                ByVal intStaffID As Integer, _
                                ByVal startDate As Date, _
                                ByVal endDate As Date)

        ' The connection and command are late-bound Objects so one code path serves all three
        ' providers.
        Dim m_SQLCon
        Select Case DBType
            Case DBTypes.SQLite
                m_SQLCon = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                m_SQLCon = New System.Data.OleDb.OleDbConnection
            Case Else
                m_SQLCon = New System.Data.SqlClient.SqlConnection
        End Select

        m_SQLCon.ConnectionString = pbl_strConnectionString
        ' Open runs before the Try, so a connection failure reaches the caller with nothing left
        ' open.
        m_SQLCon.Open()

        Try
            Dim m_sqlCom
            Dim m_strSQL As String

            m_strSQL = "DELETE FROM data_ReciptSaraly"
            m_strSQL = m_strSQL & " WHERE StaffID = " & intStaffID.ToString
            Select Case DBType
                Case DBTypes.SQLServer
                    ' SQL Server receives the bounds as quoted text in the current culture's short
                    ' date form.
                    m_strSQL = m_strSQL & " AND SaralyCloseDate >= '" & startDate.ToShortDateString & "'"
                    m_strSQL = m_strSQL & " AND SaralyCloseDate < '" & endDate.ToShortDateString & "'"
                Case Else
                    ' The other types receive the bounds as OLE Automation day numbers, where
                    ' midday adds 0.5, and compare them as numbers.
                    m_strSQL = m_strSQL & " AND SaralyCloseDate >= " & startDate.ToOADate.ToString
                    m_strSQL = m_strSQL & " AND SaralyCloseDate < " & endDate.ToOADate.ToString
            End Select

            Select Case DBType
                Case DBTypes.SQLite
                    m_sqlCom = New System.Data.SQLite.SQLiteCommand(m_strSQL, m_SQLCon)
                Case DBTypes.Access
                    m_sqlCom = New System.Data.OleDb.OleDbCommand(m_strSQL, m_SQLCon)
                Case Else
                    m_sqlCom = New System.Data.SqlClient.SqlCommand(m_strSQL, m_SQLCon)
            End Select

            m_sqlCom.ExecuteNonQuery()
        Finally
            m_SQLCon.close()
        End Try
    End Sub


    ''' <summary>
    ''' Returns the ItemValue of the first base_Basic row read for strBaseItemName, or "" when no
    ''' row matches or the value is NULL.
    ''' </summary>
    Function getBasicSetting(ByVal strBaseItemName As String) As String
        getBasicSetting = ""
        Dim m_strSQL As String
        m_strSQL = "SELECT ItemValue FROM base_Basic"
        m_strSQL = m_strSQL & " WHERE ItemName = @ItemName"
        Dim m_SQLCon
        Select Case DBType
            Case DBTypes.SQLite
                m_SQLCon = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                m_SQLCon = New System.Data.OleDb.OleDbConnection
            Case Else
                m_SQLCon = New System.Data.SqlClient.SqlConnection
        End Select
        m_SQLCon.ConnectionString = pbl_strConnectionString
        m_SQLCon.Open()


        Dim m_objCom
        Select Case DBType
            Case DBTypes.SQLite
                m_objCom = New System.Data.SQLite.SQLiteCommand(m_strSQL, m_SQLCon)
            Case DBTypes.Access
                m_objCom = New System.Data.OleDb.OleDbCommand(m_strSQL, m_SQLCon)
            Case Else
                m_objCom = New System.Data.SqlClient.SqlCommand(m_strSQL, m_SQLCon)
        End Select
        ' A Nothing name becomes "", so the lookup then searches for an empty name. OleDb binds
        ' parameters by position, which works here because the query has only one.
        m_objCom.Parameters.AddWithValue("@ItemName", If(strBaseItemName, ""))

        Dim m_reader = Nothing
        Try
            m_reader = m_objCom.ExecuteReader

            If m_reader.Read Then
                If Not IsDBNull(m_reader.Item("ItemValue")) Then
                    getBasicSetting = CStr(m_reader.Item("ItemValue"))
                End If
            End If
        Finally
            ' The reader is closed before the connection, even when reading throws.
            If m_reader IsNot Nothing Then m_reader.Close()
            m_SQLCon.Close()
        End Try
    End Function


End Module
