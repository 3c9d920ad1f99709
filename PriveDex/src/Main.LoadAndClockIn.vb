' Runs the main time-clock screen: startup, a live clock, choosing a section and staff member,
' opening the master-maintenance dialogs, recording clock-ins, and backing up the database on
' exit. Main_Load reads the day-change hour into intChangeDate, fetches online information through
' prv_clsRdf and shows it with ShowInfo, then fills the section combo through ComboSET. Choosing a
' section reloads the staff list, and choosing a staff member updates selectedStaffID, which
' btnRecordStart_Click uses for its INSERT. ComboSET and the clock-in routine choose their
' provider from DBType, and the exit routine's backup branches also depend on it. Dialog handlers
' reload the combo or list after the dialog closes, so the screen reflects any master changes.
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    '修正情報検索用

    '日付変更時間

    '変更可能ComboData入力モジュール
    Private Sub ComboSET(ByVal toCmb As ComboBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String,
                         ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String,
                         ByVal matchID As Integer)
        '－－IN変数について－－
        '入力上書きするコンボボックス(ComboBox)－省略不可
        'データ取得元テーブル(String)－省略不可
        'データ取得元フィールド(String)－省略不可
        '取得元データのID自体のフィールド(String)－省略不可
        '並び順フラグ(Boolean)－省略不可
        '「すべて」などの項目入力有無(Boolean)－省略不可
        '「すべて」の文言選択(Selecter):0「なし」1「すべて」2「選択して下さい」3「出勤不可」
        'その他(String)－省略可
        'ID一致データ選択フラグ(Integer)－省略不可

        Dim strSql As String

        ' The query is plain concatenation: Sonota goes in verbatim as the WHERE text, and
        ' Hyoujijun requires a sortOrder column in the table. For example, motoTable "mst_Section"
        ' with an empty Sonota and Hyoujijun True gives "SELECT * FROM mst_Section ORDER BY
        ' sortOrder;".
        strSql = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            strSql = strSql & " WHERE " & Sonota
        End If
        If Hyoujijun = True Then
            strSql = strSql & " ORDER BY " & "sortOrder" & ";"
        Else
            strSql = strSql & ";"
        End If

        ' These are declared as Object so one code path serves SQLite, OleDb and SqlClient.
        ' Members such as ConnectionString, ExecuteReader and Item are therefore bound at run
        ' time, not compile time.
        Dim clsKeitai As Object
        Dim cmdKeitai As Object
        Dim rdrKeitai As Object = Nothing

        ' Any DBType other than SQLite or Access falls through to a SqlClient connection.
        Select Case DBType
            Case DBTypes.SQLite
                clsKeitai = New SQLiteConnection
            Case DBTypes.Access
                clsKeitai = New System.Data.OleDb.OleDbConnection
            Case Else
                clsKeitai = New SqlClient.SqlConnection
        End Select
        clsKeitai.ConnectionString = pbl_strConnectionString
        clsKeitai.Open()

        Select Case DBType
            Case DBTypes.SQLite
                cmdKeitai = New SQLiteCommand(strSql, CType(clsKeitai, SQLiteConnection))
            Case DBTypes.Access
                cmdKeitai = New System.Data.OleDb.OleDbCommand(strSql, CType(clsKeitai, OleDb.OleDbConnection))
            Case Else
                cmdKeitai = New SqlClient.SqlCommand(strSql, CType(clsKeitai, SqlClient.SqlConnection))
        End Select
        Try
        ' The items are cleared only after the reader opens. If the query throws, the combo keeps
        ' its previous items, the Finally block closes the connection, and the exception passes to
        ' the caller.
        rdrKeitai = cmdKeitai.ExecuteReader()
        toCmb.Items.Clear()

        ' This adds the optional leading entry. Types 0 to 2 carry ID 0 and type 3 carries ID -1,
        ' while any other subeteType adds nothing even when Subete is True.
        If Subete = True Then
            Select Case subeteType
                Case 0 : toCmb.Items.Add(New MyList("なし", 0, ""))
                Case 1 : toCmb.Items.Add(New MyList("全て", 0, ""))
                Case 2 : toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                Case 3 : toCmb.Items.Add(New MyList("出勤不可", -1, ""))
            End Select
        End If

        If rdrKeitai.HasRows = True Then
            While rdrKeitai.Read
                ' The ID is converted through ToString and then CInt, so a null or non-numeric ID
                ' column throws and stops the fill partway.
                toCmb.Items.Add(New MyList(rdrKeitai.Item(strField).ToString, CInt(rdrKeitai.Item(IDField).ToString), ""))

                ' Each row whose ID equals matchID moves the selection to itself, so if IDs
                ' repeat, the last matching row stays selected.
                If rdrKeitai.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            End While
        End If

        Finally
            If rdrKeitai IsNot Nothing Then rdrKeitai.Close()
            clsKeitai.Close()
        End Try

        'ID一致データがない場合1行目抽出
        If matchID = 0 And toCmb.Items.Count > 0 Then
            ' A matchID of 0 always selects index 0, overriding any row match; with a leading
            ' entry, that entry is what gets selected. A nonzero matchID with no match leaves
            ' nothing selected after the Clear, which is why callers check for SelectedIndex < 0.
            toCmb.SelectedIndex = 0
        End If
    End Sub

    'ロード時
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Val takes the leading number of the setting, and a non-numeric value gives 0. A value of
        ' 5, for example, makes clock-ins before 05:00 count toward the previous day, while 0
        ' never rolls the date back.
        intChangeDate = CInt(Val(getBasicSetting("日付変更時間")))
        ' The labels are filled once here so they show the time before the timer's first tick.
        showTime()
        Timer1.Start()

        ' The popup position is computed from the form's position before any ShowInfo call below
        ' reads it.
        prv_intInfoLocationX = Me.Left + 70
        prv_intInfoLocationY = Me.Top + Me.Height - 270

        '======インターネット上に存在する情報を検索
        If prv_clsRdf.GetInformation > 0 Then
            '情報が存在する場合は各種アクションを実際に行う
            pbl_blnIsEnableTransfer = True

            ' An Information item is shown only until pbl_shtDaysOfShowInfo days after its date;
            ' with 7 days, an item dated on the 1st shows until the 8th. Update needs a version
            ' newer than pbl_dblVersion, and Alert is always shown. Any other subject shows
            ' nothing, though transfer is still enabled.
            If prv_clsRdf.pbl_strInformationSubject = "Information" And _
                prv_clsRdf.pbl_dttInformationDate.AddDays(pbl_shtDaysOfShowInfo).CompareTo(Now) > 0 Then
                '□通常メッセージ表示
                ShowInfo(prv_clsRdf.pbl_strInformationSubject, prv_clsRdf.pbl_strInformationDescription, 0)
                blnIsInformationExists = True

            ElseIf prv_clsRdf.pbl_strInformationSubject = "Update" And prv_clsRdf.pbl_dblNewestVersionNumber > pbl_dblVersion Then
                '□アップデートのお知らせ
                ShowInfo(prv_clsRdf.pbl_strInformationSubject, prv_clsRdf.pbl_strInformationDescription, 1)
                ' blnIsUpdateRequired gates every picUpdate mouse handler. Setting it here, in the
                ' same branch as ShowInfo, ensures prv_frmInfo exists when MouseUp closes it.
                blnIsUpdateRequired = True
                picUpdateDisbled.Visible = False
                picUpdateDisbled.Enabled = False
                picUpdate.Visible = True
                picUpdate.Enabled = True

                ' Refresh repaints the swapped update pictures immediately, instead of waiting for
                ' the rest of the load to finish.
                Me.Refresh()

                blnIsInformationExists = True

            ElseIf prv_clsRdf.pbl_strInformationSubject = "Alert" Then
                '□重要なお知らせ
                ShowInfo(prv_clsRdf.pbl_strInformationSubject, prv_clsRdf.pbl_strInformationDescription, 2)
                blnIsInformationExists = True

            End If

        End If

        Me.Text = pbl_strAppNameDefault & " ver." & CStr(pbl_dblVersion)

        ' Both IDs start at 0, so the ComboSET call below takes its matchID = 0 path and selects
        ' the first section.
        selectedSectionID = 0
        selectedStaffID = 0

        ' The offline label appears whenever the transfer flag is still False at this point, which
        ' includes the case where GetInformation returned zero or less.
        If pbl_blnIsEnableTransfer = False Then
            lblOffline.Visible = True
        End If

        pbl_frmSplash.Cursor = Cursors.Arrow
        pbl_frmSplash.Hide()

        ' Setting SelectedIndex inside ComboSET raises cmbSection_SelectedIndexChanged, which
        ' loads the staff list for that section.
        ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", selectedSectionID)

        ' This catches the case where ComboSET left nothing selected, so a section is chosen
        ' whenever any exist.
        If cmbSection.Items.Count > 0 And cmbSection.SelectedIndex < 0 Then
            cmbSection.SelectedIndex = 0
        End If

        ' A logInStatus of 9 disables all four setup groups, while clock-in and the other buttons
        ' stay available.
        If logInStatus = 9 Then
            grpBasicSetUp.Enabled = False
            grpDailySetUp.Enabled = False
            grpData.Enabled = False
            grpDataSetUp.Enabled = False
        End If

        '試用期間の終了によるデータ抽出中止
        If PurchaseStatus < 0 Then
            ' A negative PurchaseStatus disables only these two data-extraction buttons.
            btnTodayStaff.Enabled = False
            btnSaralyList.Enabled = False
        End If

        ' The update history is added with the newest version first.
        lstUpdate.Items.Add("ver.1.047　勤務予定をそのままタイムカードに反映できるようにしました。")
        lstUpdate.Items.Add("ver.1.046　給料の確定データを作成した後に締め日を変更すると、確定データを削除できなくなることに対応しました。")
        lstUpdate.Items.Add("ver.1.045　タイムカードの画面で、手当や控除をリセットしてマスタから再取得する機能を付加しました。")
        lstUpdate.Items.Add("ver.1.044　給料一覧の確定給料で従業員様を表示順で表示するように修正しました。")
        lstUpdate.Items.Add("ver.1.043　手当て、控除の項目で削除したものが残ってしまうバグを修正しました。")
        lstUpdate.Items.Add("ver.1.032　手当て・控除マスタ設定で該当のチェックを外した時に設定が反映されないバグを修正しました。")
        lstUpdate.Items.Add("ver.1.031　XP用にデータベースにMDBを使えるようにし、いくつかのバグを修正しました。")
        lstUpdate.Items.Add("ver.1.03　タイムカードの打刻が不揃いの場合に給料一覧画面を表示する際にエラーとなるのを修正しました。")
        lstUpdate.Items.Add("ver.1.029　タイムカード画面での印刷に打刻データの印刷を加えました。")
        lstUpdate.Items.Add("ver.1.028　月末日が31日でない場合に課税対象額に先月分が含まれてしまうエラーを修正しました。")
        lstUpdate.Items.Add("ver.1.027　タイムカード、給料一覧及び明細印刷において支給総額、控除総額を記載しました。")
        lstUpdate.Items.Add("ver.1.026　シフト表を作成しながら予定人件費を確認できるようにしました。")
        lstUpdate.Items.Add("ver.1.025　期間給料一覧を表示・CSV作成できるようにしました。")
        lstUpdate.Items.Add("ver.1.024　子機バージョンと連動するようにしました。")
        lstUpdate.Items.Add("ver.1.023　一部所得税が正常に計算されていない不具合を修正いたしました。")
        lstUpdate.Items.Add("ver.1.022   旧バージョンのデータを取り込むときに期間を選択できるようにしました。 ")
    End Sub


    ''' <summary>
    ''' Each call creates a new info form and replaces the prv_frmInfo reference. Levels 0 to 2
    ''' choose the description colour (black, dark violet or red), and any other level leaves the
    ''' form's default.
    ''' </summary>
    Private Sub ShowInfo(ByVal val_strShowTitle As String, ByVal val_strShowText As String, ByVal val_shtShowLevel As Int16)
        prv_frmInfo = New info
        prv_frmInfo.iTop = prv_intInfoLocationY
        prv_frmInfo.iLeft = prv_intInfoLocationX
        prv_frmInfo.sTitle = val_strShowTitle
        prv_frmInfo.sDescription = val_strShowText

        Select Case val_shtShowLevel
            Case 0
                '一般情報
                prv_frmInfo.cDescriptionColor = Color.Black
            Case 1
                'アップデート
                prv_frmInfo.cDescriptionColor = Color.DarkViolet
            Case 2
                '緊急情報
                prv_frmInfo.cDescriptionColor = Color.Red
        End Select

        prv_frmInfo.Show()
    End Sub


    ''' <summary>
    ''' Together with MouseUp, this gives a pressed effect: the picture moves 4 pixels down and
    ''' right, then back.
    ''' </summary>
    Private Sub picUpdate_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUpdate.MouseDown
        If blnIsUpdateRequired Then
            picUpdate.Location = New Point(picUpdate.Location.X + 4, picUpdate.Location.Y + 4)
        End If
    End Sub

    Private Sub picUpdate_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picUpdate.MouseEnter
        If blnIsUpdateRequired Then lblUpdate.ForeColor = Color.DarkViolet
    End Sub

    Private Sub picUpdate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picUpdate.MouseLeave
        If blnIsUpdateRequired Then lblUpdate.ForeColor = Color.Silver
    End Sub

    ''' <summary>
    ''' The position is restored and the popup closed before the question, so answering No leaves
    ''' the button in its normal place.
    ''' </summary>
    Private Sub picUpdate_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUpdate.MouseUp
        If blnIsUpdateRequired Then
            picUpdate.Location = New Point(picUpdate.Location.X - 4, picUpdate.Location.Y - 4)
            prv_frmInfo.Close()

            ' Button2 (No) is the default, so pressing Enter cancels the update.
            If MessageBox.Show("更新されたファイルのダウンロードを開始します。" & vbCrLf & "この作業には少し時間がかかる場合があります。" & _
                vbCrLf & vbCrLf & "続行してもよろしいですか？", "アップデート", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

            'アップデートファイルを起動
            Shell(custumFolder & "\Update.exe", AppWinStyle.NormalFocus, True)

            'アプリケーション終了
            End
        End If

    End Sub


    Private Sub showTime()
        lblDate.Text = Now.ToString("yyyy年MM月dd日")
        lblTime.Text = Now.ToString("HH:mm:ss")
    End Sub

    ''' <summary>
    ''' On exit, this backs up the database to the folder configured under バックアップフォルダ, then calls
    ''' Application.Exit. The backup is skipped whenever that folder setting is empty or cannot be
    ''' read.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click

        '終了時にサーバー名が一致した場合"bssift"のバックアップをDATA SET UPで指定したバックアップフォルダにするよう保存処理
        If DBType = DBTypes.SQLServer Then
            '任意でBS shift用サーバーを選べるグレードの場合
            If System.Environment.MachineName = ServerName Then

                ' A single-element HyoujiItem array names the setting to fetch; the folder is read
                ' from SyutokuVale only after SyutokuBasic returns True.
                Dim stytoku As New clsStytoku
                stytoku.HyoujiItem = Nothing
                ReDim stytoku.HyoujiItem(0)
                stytoku.HyoujiItem(0).SyutokuKoumoku = "バックアップフォルダ"

                If stytoku.SyutokuBasic AndAlso stytoku.HyoujiItem(0).SyutokuVale <> "" Then

                    ' The progress window has its buttons hidden and is refreshed by hand so it
                    ' paints before the blocking backup starts.
                    Dim frm As New frmMsgBox
                    frm.Label1.Text = "データバックアップ中..."
                    frm.Button1.Visible = False
                    frm.Button2.Visible = False
                    frm.Show()
                    frm.Refresh()

                    Try
                        Dim filePath As String
                        Dim s As New Server()
                        s.ConnectionContext.ServerInstance = pbl_strSQLServer
                        ' LoginSecure True connects to the server using Windows authentication.
                        s.ConnectionContext.LoginSecure = True
                        Dim bkup As New Backup()
                        bkup.Action = BackupActionType.Database
                        bkup.Database = pbl_strSQLFileName
                        bkup.Incremental = False
                        ' This takes a full, non-incremental backup, and Initialize overwrites any
                        ' backup sets already on the device. Any old bssift.bak is deleted first
                        ' in any case.
                        bkup.Initialize = True
                        bkup.LogTruncation = BackupTruncateLogType.Truncate

                        filePath = stytoku.HyoujiItem(0).SyutokuVale & "\bssift.bak"
                        If System.IO.File.Exists(filePath) Then
                            System.IO.File.Delete(filePath)
                        End If
                        Dim dbd As New BackupDeviceItem(filePath, DeviceType.File)
                        bkup.Devices.Add(dbd)

                        bkup.PercentCompleteNotification = 10
                        'バックアップ実行
                        bkup.SqlBackup(s)
                    Catch ex As Exception
                        ' A backup error is only reported; the progress window still closes and
                        ' the application still exits.
                        MessageBox.Show(ex.Message, "エラー")
                    End Try

                    frm.Close()

                End If

            End If
        End If

        ' This file-copy backup copies bssift.db from the application folder. The old bssift.bak
        ' is deleted first because File.Copy without the overwrite flag throws if the target
        ' exists.
        If DBtype = 0 Then

            Dim stytoku As New clsStytoku
            stytoku.HyoujiItem = Nothing
            ReDim stytoku.HyoujiItem(0)
            stytoku.HyoujiItem(0).SyutokuKoumoku = "バックアップフォルダ"

            If stytoku.SyutokuBasic AndAlso stytoku.HyoujiItem(0).SyutokuVale <> "" Then

                Dim frm As New frmMsgBox
                frm.Label1.Text = "データバックアップ中..."
                frm.Button1.Visible = False
                frm.Button2.Visible = False
                frm.Show()
                frm.Refresh()

                Dim strFilePath As String
                strFilePath = IO.Path.Combine(stytoku.HyoujiItem(0).SyutokuVale, "bssift.bak")
                If System.IO.File.Exists(strFilePath) Then
                    System.IO.File.Delete(strFilePath)
                End If

                System.IO.File.Copy(IO.Path.Combine(pbl_strAppPath, "bssift.db"), strFilePath)

                frm.Close()

            End If

        End If


        ' This branch copies shiftdb.mdb using the same delete-then-copy order and the same
        ' bssift.bak target name.
        If DBtype = 1 Then

            Dim stytoku As New clsStytoku
            stytoku.HyoujiItem = Nothing
            ReDim stytoku.HyoujiItem(0)
            stytoku.HyoujiItem(0).SyutokuKoumoku = "バックアップフォルダ"

            If stytoku.SyutokuBasic AndAlso stytoku.HyoujiItem(0).SyutokuVale <> "" Then

                Dim frm As New frmMsgBox
                frm.Label1.Text = "データバックアップ中..."
                frm.Button1.Visible = False
                frm.Button2.Visible = False
                frm.Show()
                frm.Refresh()

                Dim strFilePath As String
                strFilePath = stytoku.HyoujiItem(0).SyutokuVale & "\bssift.bak"
                If System.IO.File.Exists(strFilePath) Then
                    System.IO.File.Delete(strFilePath)
                End If

                System.IO.File.Copy(pbl_strAppPath & "\" & "shiftdb.mdb", strFilePath)

                frm.Close()

            End If

        End If
        Application.Exit()
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' After the setup dialog closes, the section combo is reloaded, and selectedSectionID
        ' keeps the current section selected if it still exists.
        Dim optDlg As New SetUp
        optDlg.ShowDialog()
        ' Disposed here: under Mono a dialog left to the finalizer can throw there and end the program.
        optDlg.Dispose()
        ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", selectedSectionID)

        If cmbSection.Items.Count > 0 And cmbSection.SelectedIndex < 0 Then
            cmbSection.SelectedIndex = 0
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        flgHJ = True
        Dim optDlg As New frmMasterBySection
        optDlg.ShowDialog()
        optDlg.Dispose()
        ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", selectedSectionID)

        If cmbSection.Items.Count > 0 And cmbSection.SelectedIndex < 0 Then
            cmbSection.SelectedIndex = 0
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        flgHJ = True
        Dim optDlg As New frmMstStaff
        optDlg.ShowDialog()
        optDlg.Dispose()

        If cmbSection.SelectedIndex >= 0 Then

            ' The section's ItemData becomes the filter text; for example, section 3 yields
            ' "SectionID = 3 AND notIndicate = 0".
            listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString & " AND notIndicate = 0", selectedStaffID)

            If lstStaff.Items.Count > 0 And lstStaff.SelectedIndex < 0 Then
                lstStaff.SelectedIndex = 0
            End If

            ' selectedSectionID is set after the staff list is reloaded, so the reload uses the
            ' previous selectedStaffID.
            selectedSectionID = CInt(cmbSection.SelectedItem.itemdata.ToString)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        flgHJ = True
        Dim optDlg As New frmMaster
        optDlg.ShowDialog()
        optDlg.Dispose()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        flgHJ = True
        Dim optDlg As New frmMstCalc
        optDlg.ShowDialog()
        optDlg.Dispose()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        ' DBtoCSV reports success as True, and only the message shown depends on that result.
        If DBtoCSV(True, "") Then
            MsgBox("ファイルを作成しました")
        Else
            MsgBox("ファイル作成を中断しました")
        End If

    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' The confirmation defaults to No, because the CSV restore overwrites the current
        ' database.
        If MsgBox("この処理はバックアップしてあるファイルの状態に現在のデータベースの内容を戻してしまう作業です。" & _
                  "よほどのデータ異常でない限りは必要ありません。本当にリカバリーしますか？", _
                  MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical) = MsgBoxResult.No Then Exit Sub

        If CSVtoDB(True, True, "") Then
            ' After a restore, the section combo is rebuilt so it matches the restored master
            ' data.
            ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", selectedSectionID)

            If cmbSection.Items.Count > 0 And cmbSection.SelectedIndex < 0 Then
                cmbSection.SelectedIndex = 0
            End If

            MsgBox("リカバリーしました")
        Else
            MsgBox("リカバリーを中断しました")
        End If

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim frm As New frmCalendar
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        If cmbSection.SelectedIndex >= 0 Then
            ' Changing the section reloads the staff list, keeping selectedStaffID selected when
            ' that staff member belongs to the new section.
            listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString & " AND notIndicate = 0", selectedStaffID)

            If lstStaff.Items.Count > 0 And lstStaff.SelectedIndex < 0 Then
                lstStaff.SelectedIndex = 0
            End If

            selectedSectionID = CInt(cmbSection.SelectedItem.itemdata.ToString)
        End If
    End Sub

    Private Sub lstStaff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStaff.SelectedIndexChanged

        If lstStaff.SelectedIndex >= 0 Then
            ' The guard skips the -1 index that a list raises while being cleared, so
            ' selectedStaffID keeps its last valid value.
            selectedStaffID = CInt(lstStaff.SelectedItem.itemdata.ToString)
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        showTime()
    End Sub

    Private Sub btnRecordStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecordStart.Click


        If lstStaff.SelectedIndex < 0 Then
            MsgBox("従業員が選択されていません。")
            Exit Sub
        End If

        Dim strLastBeat As String
        ' A non-empty result from chkPat(0) is treated as the time of an earlier clock-in; it is
        ' shown in the dialog and triggers a second confirmation below.
        strLastBeat = chkPat(0)

        Dim optDlg As New frmConfirmTime
        optDlg.lblName.Text = lstStaff.SelectedItem.ToString
        optDlg.lblType.Text = "出勤または再入"
        If strLastBeat <> "" Then
            optDlg.lblNotice.Text = "前回の出勤が" & strLastBeat & "に打刻されています。"
        End If

        optDlg.ShowDialog()
        optDlg.Dispose()

        ' Nothing is written when the time dialog was cancelled. When an earlier clock-in exists,
        ' a second prompt defaulting to Cancel must also be accepted.
        If optDlg.TimeCancel = False Then
            '出勤打刻

            If strLastBeat <> "" Then
                If MsgBox("前回の出勤が" & strLastBeat & "に打刻されています。再度出勤を打刻しますか？" & _
                    "退勤忘れの場合はタイムカード画面で修正してください。", MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            Dim strSQLKeitai As System.Text.StringBuilder
            Dim clsKeitai As Object
            Dim cmdKeitai As Object

            strSQLKeitai = New System.Text.StringBuilder
            ' recordType 0 marks a clock-in, and the staff ID comes from the selected item's
            ' ItemData.
            strSQLKeitai.Append("INSERT INTO data_RecordTime (StaffID, recordType, recordTime, recordDate) VALUES (")
            strSQLKeitai.Append(lstStaff.SelectedItem.itemdata.ToString)
            strSQLKeitai.Append(",0")

            '出勤打刻時間を入れる
            Select Case DBType
                ' DBType 2 stores the time as a quoted text string, while the other types store an
                ' OLE Automation date number, where noon adds .5 to the day count.
                Case 2 : strSQLKeitai.Append(",'" & Now.ToString & "'")
                Case Else : strSQLKeitai.Append("," & Now.ToOADate.ToString)
            End Select

            '出勤日付を入れる
            If Now.Hour < intChangeDate Then
                ' This decides the business date. With intChangeDate 5, a clock-in at 03:10 is
                ' dated the previous day, and one at 05:00 is dated today. Passing the date
                ' through ToShortDateString drops the time, so the stored OA value is a whole day
                ' number.
                Select Case DBType
                    Case 2 : strSQLKeitai.Append(",'" & Now.AddDays(-1).ToShortDateString & "'")
                    Case Else : strSQLKeitai.Append("," & CDate(Now.AddDays(-1).ToShortDateString).ToOADate.ToString)
                End Select

            Else

                Select Case DBType
                    Case 2 : strSQLKeitai.Append(",'" & Now.ToShortDateString & "'")
                    Case Else : strSQLKeitai.Append("," & CDate(Now.ToShortDateString).ToOADate.ToString)
                End Select
            End If

            strSQLKeitai.Append(");")

            ' The provider is chosen the same way as in ComboSET; the connection is opened, runs
            ' the single INSERT, and is closed.
            Select Case DBType
                Case DBTypes.SQLite
                    clsKeitai = New SQLiteConnection
                Case DBTypes.Access
                    clsKeitai = New System.Data.OleDb.OleDbConnection
                Case Else
                    clsKeitai = New SqlClient.SqlConnection
            End Select
            clsKeitai.ConnectionString = pbl_strConnectionString
            clsKeitai.Open()

            Select Case DBType
                Case DBTypes.SQLite
                    cmdKeitai = New SQLiteCommand(strSQLKeitai.ToString, CType(clsKeitai, SQLiteConnection))
                Case DBTypes.Access
                    cmdKeitai = New System.Data.OleDb.OleDbCommand(strSQLKeitai.ToString, CType(clsKeitai, OleDb.OleDbConnection))
                Case Else
                    cmdKeitai = New SqlClient.SqlCommand(strSQLKeitai.ToString, CType(clsKeitai, SqlClient.SqlConnection))
            End Select
            cmdKeitai.ExecuteNonQuery()

            clsKeitai.close()

            MsgBox("打刻登録しました")

        End If

    End Sub


End Class
