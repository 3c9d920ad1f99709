' Handles three buttons of the time card form that change stored data for the selected staff
' member and then refresh the form's displays. One deletes the period's salary item rows, one
' calls deleteHideSalary for the selected section and staff and refreshes with fromRecalc raised,
' and one copies schedule entries between indicateData and lastDay into data_RecordTime as start
' and end punches. Each builds its SQL as text and picks the OleDb, SQLite or SqlClient classes
' from DBType. Dates go in as quoted strings for SQL Server and as OLE Automation numbers
' otherwise, so stored values must use the same form to match. Connections are opened per click
' and closed before the refresh methods run.
Imports System.Data.SQLite

Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    '//构造体定义
    Private Structure St_InCode
        ''' <summary>
        ''' Describes one grid column, with each field's role given by the comments beside it. As a
        ''' Structure it is copied field by field on assignment, but DtSorce holds a DataTable
        ''' reference, so copies share the same table.
        ''' </summary>
        Dim Name As String          '//数据名称
        Dim HjName As String        '//画面表示名称
        Dim Type As Integer         '//类型：１：数字；２：英数字；３：日付；４：（
        Dim Haba As Integer         '//項目の幅
        Dim Align As System.Windows.Forms.DataGridViewContentAlignment   '//項目のalign
        Dim ReadOn As Boolean       '//読み込み専用か?
        Dim Hyouji As Boolean       '//表示したか?
        Dim IME As System.Windows.Forms.ImeMode
        Dim SQL As String           '//コンボの場合使用
        Dim DispM As String         '//コンボの場合表示データのカラム
        Dim ComVal As String        '//コンボの場合の返す値のカラム
        Dim DtSorce As DataTable    '//データソース
        Dim [float] As Boolean
        Dim underPeriodDo As Boolean

        Dim kirisute As Boolean
        Dim addDoller As Boolean   '//３桁ごとに[,]表示する
    End Structure

    '//構造体定義
    Private Structure staff_Saraly
        ''' <summary>
        ''' A plain pair of an integer and a date; being a Structure, assigning it makes a copy, so
        ''' changing the copy leaves the original unchanged.
        ''' </summary>
        Dim saralyUnit As Integer
        Dim appDate As DateTime
    End Structure

    '//再計算の為の日付
    '//手当控除を再取得する
    Private Sub btnReGetTeate_Click(ByVal sender As System.Object _
                                  , ByVal e As System.EventArgs _
                                  ) Handles btnReGetTeate.Click
        ' Nothing is deleted without a selected staff member, and the confirmation below still
        ' lets the user cancel.
        If Me.lstStaff.SelectedIndex < 0 Then
            Exit Sub
        End If
        If MsgBox("この処理を実行すると、手当、控除の全ての項目、金額をマスタから再取得し、リセットされます。よろしいですか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' cnn and cmd have no declared type, so their members are resolved at run time and the
        ' same calls work on whichever of the three provider classes is created below.
        Dim cnn
        Dim cmd
        Dim StrSql As String
        ' Removes only the selected staff member's rows whose appDate equals lastDay; rows with
        ' other appDate values stay.
        StrSql = "DELETE FROM data_SalaryForItem"
        ' A staff member is selected here, because the handler exits above when the list has no
        ' selection.
        StrSql += "     WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
        '//登録の場合、更新の場合の処理（２度押し防止にもなる）
        Select Case DBType
            Case DBTypes.SQLServer
                ' SQL Server compares against a quoted short date string. The other databases get
                ' an OLE Automation number, where midnight is a whole day count and the time adds
                ' a fraction (06:00 adds 0.25), so a row matches only when its stored value
                ' carries the same time of day as lastDay.
                StrSql += " AND appDate = '" & lastDay.ToShortDateString & "'"
            Case Else
                StrSql += " AND appDate = " & lastDay.ToOADate.ToString
        End Select

        '//処理データセット
        Select Case DBType
            Case DBTypes.Access
                cnn = New System.Data.OleDb.OleDbConnection
            Case DBTypes.SQLite
                cnn = New System.Data.SQLite.SQLiteConnection
            Case Else
                cnn = New SqlClient.SqlConnection
        End Select

        cnn.ConnectionString = pbl_strConnectionString
        cnn.Open()

        '//登録処理

        Select Case DBType
            Case DBTypes.Access
                cmd = New System.Data.OleDb.OleDbCommand(StrSql, cnn)
            Case DBTypes.SQLite
                cmd = New System.Data.SQLite.SQLiteCommand(StrSql, cnn)
            Case Else
                cmd = New SqlClient.SqlCommand(StrSql, cnn)
        End Select

        ' Only the execution is guarded: a failure shows the exception text, and the method still
        ' closes the connection and redisplays.
        Try
            cmd.ExecuteNonQuery()
        Catch XE As Exception
            MsgBox(XE.ToString)
        End Try
        ' The connection is closed before indicateSalaryItemTable runs, so the redisplay happens
        ' after the delete has executed.
        cnn.Close()
        '//給料項目テーブルを再表示します
        indicateSalaryItemTable()
    End Sub

    '//余計な締めデータを削除する
    Private Sub btnDelteOutClose_Click(ByVal sender As System.Object _
                                     , ByVal e As System.EventArgs _
                                     ) Handles btnDelteOutClose.Click
        '//コントロールチェック
        If Me.cmbSection.SelectedIndex < 0 Then
            Exit Sub
        End If
        If Me.lstStaff.SelectedIndex < 0 Then
            Exit Sub
        End If
        If MsgBox("給料の締日を変更してしまって、余計な締め確定データがあると、課税額が正常に計算されない場合があります。その際にこの操作を実行すると余計な確定データが削除されます。同時に再計算も行われます。実行しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Passes the selected section id, the staff id and the period bounds indicateData and
            ' lastDay.
            deleteHideSalary(Me.cmbSection.SelectedItem.itemdata, Me.lstStaff.SelectedItem.itemdata, _
                             indicateData, lastDay)

            ' fromRecalc is True only while the four refresh calls run and is set back to False
            ' after them, so code that checks it can tell this refresh apart from an ordinary
            ' redisplay. The staff detail is shown first, then the time card, time zones and
            ' salary items.
            fromRecalc = True
            '//レコードデータエリア作成
            IndicateStaffDetail()
            IndicateTimeCard()
            indicateTimeZone()
            '//給料項目テーブルを再表示します
            indicateSalaryItemTable()
            fromRecalc = False
        End If
    End Sub

    '//予定表からタイムカードデータへ取り込む
    Private Sub btnGetYotei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                    Handles btnGetYotei.Click
        Dim cnn
        Dim DtaAdp
        Dim StrSql As String
        Dim Cmd
        Dim DtSt As DateTime
        Dim DtEd As DateTime
        Dim dtsYotei As DataSet
        Dim setDate As DateTime
        Dim intCou As Integer
        Dim rsTimeCard

        If Me.lstStaff.SelectedIndex < 0 Then
            Exit Sub
        End If
        If MsgBox("予定表のデータをそのままタイムカードデータとして取り込みます。よろしいですか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            '//該当範囲の予定データをテーブルに設定
            StrSql = "SELECT startTime, endTime, entryDate FROM data_Schedule"
            ' The range is half-open: entries from indicateData up to but not including the day
            ' after lastDay. Every entry on lastDay is therefore included, whatever its time.
            StrSql += " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            Select Case DBType
                Case DBTypes.SQLServer
                    StrSql += " AND entryDate >= '" & indicateData.ToShortDateString & "'"
                    StrSql += " AND entryDate < '" & lastDay.AddDays(1).ToShortDateString & "'"
                Case Else
                    StrSql += " AND entryDate >= " & indicateData.ToOADate.ToString
                    StrSql += " AND entryDate < " & lastDay.AddDays(1).ToOADate.ToString
            End Select

            '//処理データセット
            Select Case DBType
                Case DBTypes.Access
                    ' Fill opens and closes the adapter's own connection, so the schedule rows are
                    ' fully loaded before the connection used for writing is opened.
                    DtaAdp = New System.Data.OleDb.OleDbDataAdapter(StrSql, pbl_strConnectionString)
                Case DBTypes.SQLite
                    DtaAdp = New System.Data.SQLite.SQLiteDataAdapter(StrSql, pbl_strConnectionString)
                Case Else
                    DtaAdp = New SqlClient.SqlDataAdapter(StrSql, pbl_strConnectionString)
            End Select
            dtsYotei = New DataSet
            DtaAdp.fill(dtsYotei)

            '//処理データセットの設定
            Select Case DBType
                Case DBTypes.Access
                    cnn = New System.Data.OleDb.OleDbConnection
                Case DBTypes.SQLite
                    cnn = New System.Data.SQLite.SQLiteConnection
                Case Else
                    cnn = New SqlClient.SqlConnection
            End Select
            cnn.ConnectionString = pbl_strConnectionString
            cnn.Open()

            '//データの追加
            For intCou = 0 To dtsYotei.Tables(0).Rows.Count - 1

                ' For SQL Server, CDate converts the returned date values directly. Access and
                ' SQLite hold the times as OLE Automation numbers, which FromOADate turns back
                ' into DateTime.
                Select Case DBType
                    Case DBTypes.SQLServer
                        DtSt = CDate(dtsYotei.Tables(0).Rows(intCou).Item("startTime"))
                        DtEd = CDate(dtsYotei.Tables(0).Rows(intCou).Item("endTime"))
                    Case Else
                        DtSt = DateTime.FromOADate(dtsYotei.Tables(0).Rows(intCou).Item("startTime"))
                        DtEd = DateTime.FromOADate(dtsYotei.Tables(0).Rows(intCou).Item("endTime"))
                End Select

                '//タイムカードの開始を記録する
                StrSql = "SELECT flgDelete FROM data_RecordTime"
                ' Looks for a start punch (recordType 0) at exactly the scheduled start time, so a
                ' second import of the same schedule finds the row written by the first.
                StrSql &= " WHERE StaffID = " & lstStaff.SelectedItem.itemdata
                StrSql += " AND recordType = 0"
                '//登録の場合、更新の場合の処理（２度押し防止にもなる）
                Select Case DBType
                    Case DBTypes.SQLServer
                        StrSql += " AND recordTime = '" & DtSt.ToString & "'"
                    Case Else
                        StrSql += " AND recordTime = " & DtSt.ToOADate.ToString
                End Select

                Select Case DBType
                    Case DBTypes.Access
                        Cmd = New System.Data.OleDb.OleDbCommand(StrSql, cnn)
                    Case DBTypes.SQLite
                        Cmd = New System.Data.SQLite.SQLiteCommand(StrSql, cnn)
                    Case Else
                        Cmd = New SqlClient.SqlCommand(StrSql, cnn)
                End Select

                rsTimeCard = Cmd.ExecuteReader

                StrSql = ""
                ' Three cases: a matching row marked deleted is revived by clearing flgDelete. A
                ' matching row not marked deleted leaves StrSql empty, so nothing runs and no
                ' duplicate is created. No matching row leads to an INSERT.
                If rsTimeCard.read Then
                    If rsTimeCard.item("flgDelete") Then
                        StrSql = "UPDATE data_RecordTime SET flgDelete = 0"
                        StrSql &= " WHERE StaffID = " & lstStaff.SelectedItem.itemdata
                        StrSql += " AND recordType = 0"
                        '//登録の場合、更新の場合の処理（２度押し防止にもなる）
                        Select Case DBType
                            Case DBTypes.SQLServer
                                StrSql += " AND recordTime = '" & DtSt.ToString & "'"
                            Case Else
                                StrSql += " AND recordTime = " & DtSt.ToOADate.ToString
                        End Select
                    End If
                Else
                    '//INSERT文の発行
                    If DtSt.Hour < intChangeDate Then
                        ' Punches before the hour intChangeDate are dated to the previous day.
                        ' With intChangeDate of 5, a start at 03:00 gets the day before and one at
                        ' 09:00 keeps its own day. setDate keeps the punch's time of day; only the
                        ' date moves.
                        setDate = DtSt.AddDays(-1)
                    Else
                        setDate = DtSt
                    End If
                    StrSql = "INSERT INTO data_RecordTime ("
                    StrSql += " StaffID"
                    StrSql += ", recordTime"
                    StrSql += ", recordDate"
                    StrSql += ", recordType"
                    StrSql += ") VALUES ("
                    StrSql &= lstStaff.SelectedItem.itemdata
                    Select Case DBType
                        Case DBTypes.SQLServer
                            StrSql += ", '" & DtSt.ToString & "'"
                            StrSql += ", '" & setDate.ToString & "'"
                        Case Else
                            StrSql += ", " & DtSt.ToOADate.ToString
                            StrSql += ", " & setDate.ToOADate.ToString
                    End Select
                    StrSql += ", 0"
                    StrSql += ")"
                End If
                ' The reader is closed before the next command runs on the same connection, since
                ' SqlClient allows one open reader per connection unless multiple active result
                ' sets are enabled.
                rsTimeCard.close()

                ' An empty StrSql means the punch already exists and is active. A failed statement
                ' shows its error, and the loop goes on to the end punch and the remaining rows.
                If StrSql <> "" Then
                    '//処理データセット
                    Select Case DBType
                        Case DBTypes.Access
                            Cmd = New System.Data.OleDb.OleDbCommand(StrSql, cnn)
                        Case DBTypes.SQLite
                            Cmd = New System.Data.SQLite.SQLiteCommand(StrSql, cnn)
                        Case Else
                            Cmd = New SqlClient.SqlCommand(StrSql, cnn)
                    End Select
                    Try
                        Cmd.ExecuteNonQuery()
                    Catch XE As Exception
                        MsgBox(XE.ToString)
                    End Try
                End If


                '//タイムカードの終了を記録する
                StrSql = "SELECT flgDelete FROM data_RecordTime"
                ' Repeats the same lookup, revive or insert steps for the end punch (recordType 1)
                ' at the scheduled end time.
                StrSql &= " WHERE StaffID = " & lstStaff.SelectedItem.itemdata
                StrSql += " AND recordType = 1"
                '//登録の場合、更新の場合の処理（２度押し防止にもなる）
                Select Case DBType
                    Case DBTypes.SQLServer
                        StrSql += " AND recordTime = '" & DtEd.ToString & "'"
                    Case Else
                        StrSql += " AND recordTime = " & DtEd.ToOADate.ToString
                End Select

                Select Case DBType
                    Case DBTypes.Access
                        Cmd = New System.Data.OleDb.OleDbCommand(StrSql, cnn)
                    Case DBTypes.SQLite
                        Cmd = New System.Data.SQLite.SQLiteCommand(StrSql, cnn)
                    Case Else
                        Cmd = New SqlClient.SqlCommand(StrSql, cnn)
                End Select
                rsTimeCard = Cmd.ExecuteReader

                StrSql = ""
                If rsTimeCard.read Then
                    If rsTimeCard.item("flgDelete") Then
                        StrSql = "UPDATE data_RecordTime SET flgDelete = 0"
                        StrSql &= " WHERE StaffID = " & lstStaff.SelectedItem.itemdata
                        StrSql += " AND recordType = 1"
                        '//登録の場合、更新の場合の処理（２度押し防止にもなる）
                        Select Case DBType
                            Case DBTypes.SQLServer
                                StrSql += " AND recordTime = '" & DtEd.ToString & "'"
                            Case Else
                                StrSql += " AND recordTime = " & DtEd.ToOADate.ToString
                        End Select
                    End If
                Else
                    ' An end after midnight but before intChangeDate, such as 02:00 with
                    ' intChangeDate of 5, is dated to the previous day, the same work day as a
                    ' start on the evening before.
                    If DtEd.Hour < intChangeDate Then
                        setDate = DtEd.AddDays(-1)
                    Else
                        setDate = DtEd
                    End If
                    StrSql = "INSERT INTO data_RecordTime ("
                    StrSql += " StaffID"
                    StrSql += ", recordTime"
                    StrSql += ", recordDate"
                    StrSql += ", recordType"
                    StrSql += ") VALUES ("
                    StrSql &= lstStaff.SelectedItem.itemdata
                    Select Case DBType
                        Case DBTypes.SQLServer
                            StrSql += ", '" & DtEd.ToString & "'"
                            StrSql += ", '" & setDate.ToString & "'"
                        Case Else
                            StrSql += ", " & DtEd.ToOADate.ToString
                            StrSql += ", " & setDate.ToOADate.ToString
                    End Select
                    StrSql += ", 1"
                    StrSql += ")"
                End If
                rsTimeCard.close()
                If StrSql <> "" Then
                    '//処理データセット
                    Select Case DBType
                        Case DBTypes.Access
                            Cmd = New System.Data.OleDb.OleDbCommand(StrSql, cnn)
                        Case DBTypes.SQLite
                            Cmd = New System.Data.SQLite.SQLiteCommand(StrSql, cnn)
                        Case Else
                            Cmd = New SqlClient.SqlCommand(StrSql, cnn)
                    End Select
                    Try
                        Cmd.ExecuteNonQuery()
                    Catch XE As Exception
                        MsgBox(XE.ToString)
                    End Try
                End If
            Next
            ' The write connection is closed once after all rows, and the refreshes then show the
            ' imported punches. Unlike the closing cleanup handler, this one does not set
            ' fromRecalc and does not call IndicateStaffDetail.
            cnn.Close()

            '//レコードデータエリア作成
            IndicateTimeCard()
            indicateTimeZone()
            '//給料項目テーブルを再表示します
            indicateSalaryItemTable()
        End If

    End Sub

End Class
