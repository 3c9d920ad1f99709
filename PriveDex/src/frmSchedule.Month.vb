Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form

    '表示日付関連

    Private Sub cmbClass_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbClass.SelectedIndexChanged

        '内部処理中は表示を制限する
        If sender.selectedindex >= 0 Then
            ' The wait cursor covers the whole refresh, but it is put back only if every call
            ' returns, because an exception skips the reset below. Index -1, as when the list is
            ' cleared, skips the refresh entirely.
            Cursor = Cursors.WaitCursor

            'データ表示処理を呼ぶ
            indicateTitleAndSchedule()                  '表示タイトル
            ' indicateSumPat filters on indicateData and lastDay, and indicateTitleAndSchedule has
            ' just computed lastDay, so these two calls must stay in this order.
            indicateSumPat()                            '表示項目をパートリストに一致させ色も変える
            indicateEachTime(-1)
            ' The period buttons do not call this, so dtsSalaly is rebuilt only when the class
            ' changes.
            mkSalalyTable()
            IndicateTotalSalaly(0)
            Cursor = Cursors.Default
        End If

        '内部処理中表示を解除する

    End Sub


    ''' <summary>
    ''' Fills a new dtsSalaly with one row per visible staff member of the selected section, plus
    ''' the class when one past index 0 is chosen. It then appends eight computed columns that start
    ''' as DBNull in every row. cmbSection must have a selected item, or the late-bound itemdata
    ''' call below throws.
    ''' </summary>
    Private Sub mkSalalyTable()

        Dim baseSQL = "SELECT StaffID, StaffName, SaralyType, baseJikyuu, UseStaffTimeZone, addUsualUpWithHoliday, NoZoneUp, NoHolydayUp"

        '本体SQL生成
        baseSQL = baseSQL & " FROM mst_Staff "
        ' The filter and ORDER BY match the schedule and count queries, so rows come out in the
        ' same staff order.
        baseSQL = baseSQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString

        'クラス指定があれば条件に追加する
        If cmbClass.SelectedIndex > 0 Then
            ' Index 0 adds no class filter, so the first entry of cmbClass stands for every class.
            baseSQL = baseSQL & " AND ClassifyID = " & cmbClass.SelectedItem.itemdata.ToString
        End If

        '表示有り無しの指定を追加する
        baseSQL = baseSQL & " AND notIndicate = 0"

        '並び順を追加する
        baseSQL = baseSQL & " ORDER BY sortOrder"

        'データアダプタ生成
        Select Case DBType
            ' dataAdapter is a form-level field and is replaced on each call. Each adapter is
            ' built from the SQL and the connection string, so Fill opens and closes its own
            ' connection.
            Case DBTypes.SQLite
                dataAdapter = New System.Data.SQLite.SQLiteDataAdapter(baseSQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New System.Data.OleDb.OleDbDataAdapter(baseSQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New System.Data.SqlClient.SqlDataAdapter(baseSQL, pbl_strConnectionString)
        End Select

        'データセット生成
        dtsSalaly = New DataSet

        'データ取得
        dataAdapter.fill(dtsSalaly)

        'データテーブル処理
        'テーブルにカラムを追加する(労働日数まで)
        dtsSalaly.Tables(0).Columns.Add("労働日数", Type.GetType("System.Int32"))
        ' These columns exist only in the in-memory table and not in the query, so they can be
        ' found only by these exact names. Each one is Decimal, except the Int32 day count added
        ' just above.
        dtsSalaly.Tables(0).Columns.Add("労働時間", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("自動差引休憩時間", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("残業手当", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("基本給", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("割増", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("休日割増", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("salaly", Type.GetType("System.Decimal"))

    End Sub


    Private Sub btnDeletePat_Click(sender As Object, e As EventArgs) Handles btnDeletePat.Click
        ' A selected pattern switches to delete mode. Setting the index to -1 raises
        ' cmbPat_SelectedIndexChanged, which sets selectedPatID to 0, and then the pink delete
        ' look is applied.
        If selectedPatID > 0 Then
            ' The change handler runs synchronously here. Its branch for index -1 sets
            ' selectedPatID to 0 and leaves the button's text and colour alone, so the pink look
            ' set next stays in place.
            cmbPat.SelectedIndex = -1
            btnDeletePat.BackColor = Color.Pink
            btnDeletePat.Text = "削除中.."

        Else
            ' Otherwise delete mode ends by selecting the first pattern. The change handler then
            ' restores the normal text and colour.
            If cmbPat.Items.Count > 0 Then
                ' When the list is empty, the click changes nothing, and selectedPatID stays 0.
                cmbPat.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' selectedPatID is the pattern ID that later code reads, and 0 stands for delete mode. Only a
    ''' real selection restores the normal button text and colour.
    ''' </summary>
    Private Sub cmbPat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPat.SelectedIndexChanged

        ' sender is late-bound. Its SelectedIndex is -1 when the list is cleared or delete mode is
        ' entered.
        If sender.selectedindex >= 0 Then
            btnDeletePat.Text = "予定削除"
            btnDeletePat.BackColor = Color.LightGray

            ' A value of 0 means no pattern is selected, which is delete mode.
            selectedPatID = CType(cmbPat.SelectedItem.itemdata.ToString, Integer)             '選択されたパートタイムID

        Else
            selectedPatID = 0            '選択された表示パターンID
        End If

    End Sub

    ''' <summary>
    ''' Moves to the next close-day row in DrCloseDay, cycling through the rows, and sets
    ''' indicateData to the day after that row's close day. It then redraws every grid for the new
    ''' period.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click

        ' Resetting the flag forces the shift grid columns to be rebuilt, because the day columns
        ' are named by date and change with each period.
        Syokai = False                  '一行集計の初回判定
        SyokaiEachTime = False            '時間別初回判定

        '　締日の変更
        If indicateDateNo = DrCloseDay.Length - 1 Then
            ' Past the last row, the index wraps back to row 0, so several close days are used in
            ' turn.
            indicateDateNo = 0
        Else
            indicateDateNo = indicateDateNo + 1
        End If

        '次頁の表示基準日付を算出(締日の変更を考慮し構造体から値を求めて算出)
        Dim closeDay As Integer = CType(DrCloseDay(indicateDateNo)("CloseDay"), Integer)

        '変換した締め日を元に表示期間の設定を行う
        If closeDay > indicateData.Day Then
            ' A close day above 28 is treated as month end, so the period restarts on the 1st. For
            ' example, start 2024/04/01 with close day 31 gives 2024/05/01. CDate parses the y/m/d
            ' string under the current culture.
            If closeDay > 28 Then
                indicateData = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/1")
            Else
                ' The close day is still ahead in this month. For example, start 2024/04/05 with
                ' close day 20 gives 2024/04/20 + 1 = 2024/04/21.
                indicateData = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & closeDay.ToString) _
                    .AddDays(1)
            End If
        Else
            ' The close day has been reached already. For example, start 2024/03/30 with close day
            ' 29 takes AddMonths(2) and gives 2024/05/01.
            If closeDay > 28 Then
                indicateData = CDate(indicateData.AddMonths(2).Year.ToString & "/" & indicateData.AddMonths(2).Month.ToString & "/1")
            Else
                ' For example, start 2024/04/21 with close day 20 gives 2024/05/20 + 1 =
                ' 2024/05/21.
                indicateData = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & closeDay.ToString) _
                    .AddDays(1)
            End If
        End If

        '選択された期末日を起点としてスプレッドシートの表示項目を変化

        selectedSchedDate = indicateData            '表示開始日取得

        '内部処理中は表示を制限する
        Cursor = Cursors.WaitCursor
        '期日などの指定を戻す
        indicateTitleAndSchedule()                  'SQL生成から表示まで

        indicateSumPat()                            '表示項目をパートリストに一致させ色も変える
        indicateEachTime(-1)
        IndicateTotalSalaly(0)                       '給与リスト
        Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Steps back one close-day row, cycling through the rows, and moves indicateData to the start
    ''' of the earlier period. The rest mirrors btnNext_Click.
    ''' </summary>
    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        Syokai = False                  '一行集計の初回判定
        SyokaiEachTime = False          '時間別初回判定

        '締日の変更
        If indicateDateNo = 0 Then
            ' Before row 0, the index wraps to the last row.
            indicateDateNo = DrCloseDay.Length - 1
        Else
            indicateDateNo = indicateDateNo - 1
        End If

        '前頁の表示基準日付を算出(締日の変更を考慮し構造体から値を求めて算出)
        Dim closeDay As Integer = CType(DrCloseDay(indicateDateNo)("CloseDay"), Integer)

        '変換した締め日を元に表示期間の設定を行う
        If closeDay < indicateData.Day Then
            'カレンダーの切り替え処理を調整
            If DrCloseDay.Length = 1 Then
                ' With a single close-day row, every period starts on the same day of the month,
                ' so going back one month is enough. For example, 2024/05/21 gives 2024/04/21.
                indicateData = indicateData.AddMonths(-1)
            Else
                ' With several rows, the earlier period starts the day after this row's close day
                ' in the same month. For example, rows 10 and 25 with start 2024/05/26 move to row
                ' 0 and give 2024/05/11.
                indicateData = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & closeDay.ToString).AddDays(1)
            End If
        Else
            If closeDay > 28 Then
                '締め日が28日より大きい数値か調整
                If DrCloseDay.Length = 1 Then
                    ' For example, a single row with close day 31 and start 2024/05/01 gives
                    ' 2024/04/01.
                    indicateData = CDate(indicateData.AddMonths(-1).Year.ToString & "/" & indicateData.AddMonths(-1).Month.ToString & "/1")
                Else
                    ' With several rows, the month-end close falls just before the 1st of the
                    ' current month, so the start becomes that 1st.
                    indicateData = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/1")
                End If
            Else
                ' For example, close day 25 with start 2024/05/11 gives 2024/04/25 + 1 =
                ' 2024/04/26.
                indicateData = CDate(indicateData.AddMonths(-1).Year.ToString & "/" & indicateData.AddMonths(-1).Month.ToString & "/" & closeDay.ToString) _
                    .AddDays(1)
            End If
        End If

        ' selectedSchedDate follows the new start date.
        selectedSchedDate = indicateData            '表示開始日取得

        '内部処理中は表示を制限する
        Cursor = Cursors.WaitCursor
        '期日などの指定を戻す
        indicateTitleAndSchedule()                  'SQL生成から表示まで
        indicateSumPat()                            '表示項目をパートリストに一致させ色も変える
        indicateEachTime(-1)
        IndicateTotalSalaly(0)                       '給与リスト
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a query with one row per visible staff member and one column per day from
    ''' indicateData to lastDay, holding that day's WorkPatID or '-1'. It then defines the matching
    ''' column layout in HyoujiItem, loads the result into bindingSourceShift, and builds the
    ''' grdShift columns only when Syokai is False. This is why the period buttons reset Syokai: the
    ''' day columns change with each period.
    ''' </summary>
    Private Sub indicateTitleAndSchedule()

        '本体SQL生成
        flgHyouji = True

        ' The close day that ends the period, taken from the row after indicateDateNo.
        Dim closeDay As Integer
        ' The period ends on the close day of the next row, wrapping to row 0, which is the row
        ' btnNext will move to.
        If indicateDateNo = DrCloseDay.Length - 1 Then
            ' With a single close-day row, this is the row's own close day, so each period ends
            ' one day before the next start.
            closeDay = CType(DrCloseDay(0)("CloseDay"), Integer)
        Else
            closeDay = CType(DrCloseDay(indicateDateNo + 1)("CloseDay"), Integer)
        End If

        ' Example: start 2024/04/21 with close day 20 gives lastDay 2024/05/20 and indiDays 30.
        ' Close day 31 from 2024/04/01 gives 2024/05/01 - 1 = 2024/04/30.
        If closeDay > indicateData.Day Then
            If closeDay > 28 Then
                ' For example, start 2024/04/01 with close day 31 gives 2024/04/30, the day before
                ' 2024/05/01.
                lastDay = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/1").AddDays(-1)
            Else
                ' For example, start 2024/04/05 with close day 20 gives 2024/04/20.
                lastDay = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & closeDay.ToString)
            End If
        Else
            If closeDay > 28 Then
                ' For example, start 2024/03/30 with close day 29 gives 2024/05/01 - 1 =
                ' 2024/04/30.
                lastDay = CDate(indicateData.AddMonths(2).Year.ToString & "/" & indicateData.AddMonths(2).Month.ToString & "/1").AddDays(-1)
            Else
                lastDay = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & closeDay.ToString)
            End If
        End If

        lblIndicateDate.Text = indicateData.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd")

        'スケジュールセットSQL文生成 
        indiDays = lastDay.Subtract(indicateData).Days + 1
        ' Columns come out as StaffID, StaffName, and then one D column per day, in date order.
        csv_SqlStr = "SELECT  mst_Staff.StaffID, mst_Staff.StaffName"
        ' Each day adds two copies of the same subquery: the first is only tested for NULL, and
        ' the second supplies the value.
        For i = 0 To indiDays - 1
            ' DBType 1 builds IIF(cond, a, b) and the others build CASE WHEN cond THEN a ELSE b
            ' END. Each piece below is written in pairs, so every DBType branch must be kept in
            ' step.
            If DBType = DBTypes.Access Then
                csv_SqlStr = csv_SqlStr & ",    IIF("                                   'If文
            Else
                csv_SqlStr = csv_SqlStr & ",    CASE WHEN"
            End If
            csv_SqlStr = csv_SqlStr & "     (SELECT" & If(DBType = DBTypes.SQLite, "", " TOP 1") & " data_Schedule.WorkPatID"
            csv_SqlStr = csv_SqlStr & "      FROM data_Schedule"
            csv_SqlStr = csv_SqlStr & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"

            ' DBType 2 compares entryDate with a culture-dependent short date string. The others
            ' compare it with the OLE Automation day number, so a match needs entryDate stored at
            ' midnight.
            Select Case DBType
                Case DBTypes.SQLServer
                    csv_SqlStr = csv_SqlStr & " AND data_Schedule.entryDate = '" & indicateData.AddDays(i).ToShortDateString & "'"
                Case Else
                    csv_SqlStr = csv_SqlStr & " AND data_Schedule.entryDate = " & indicateData.AddDays(i).ToOADate.ToString
            End Select

            ' When a staff member has several rows on one day, the highest WorkPatID comes first.
            ' The scalar subquery uses that first row (SQLite by itself, the others by TOP 1).
            csv_SqlStr = csv_SqlStr & "      ORDER BY data_Schedule.WorkPatID DESC"

            csv_SqlStr = csv_SqlStr & "     )"   'IsNothing()の括弧
            ' IS NULL is true both when no row exists for that day and when the first row's
            ' WorkPatID is NULL. Either way the cell shows '-1'.
            csv_SqlStr = csv_SqlStr & "     IS NULL"

            If DBType = DBTypes.Access Then
                csv_SqlStr = csv_SqlStr & " ,"
            Else
                csv_SqlStr = csv_SqlStr & " THEN"
            End If

            ' A day with no schedule row shows the string -1.
            csv_SqlStr = csv_SqlStr & " '-1'"

            If DBType = DBTypes.Access Then
                csv_SqlStr = csv_SqlStr & " ,"
            Else
                csv_SqlStr = csv_SqlStr & " ELSE"
            End If

            ' This copy must keep the same filter and ordering as the tested copy above, or the
            ' NULL test and the shown value would refer to different rows.
            csv_SqlStr = csv_SqlStr & "     (SELECT" & If(DBType = DBTypes.SQLite, "", " TOP 1") & " data_Schedule.WorkPatID"
            csv_SqlStr = csv_SqlStr & "      FROM data_Schedule"
            csv_SqlStr = csv_SqlStr & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"
            Select Case DBType
                Case DBTypes.SQLServer
                    csv_SqlStr = csv_SqlStr & " AND data_Schedule.entryDate = '" & indicateData.AddDays(i).ToShortDateString & "'"
                Case Else
                    csv_SqlStr = csv_SqlStr & " AND data_Schedule.entryDate = " & indicateData.AddDays(i).ToOADate.ToString
            End Select


            csv_SqlStr = csv_SqlStr & "      ORDER BY data_Schedule.WorkPatID DESC"

            csv_SqlStr = csv_SqlStr & "     )"   'Ifの条件の括弧

            If DBType = DBTypes.Access Then
                ' Closes the IIF that was opened at the start of this day's column.
                csv_SqlStr = csv_SqlStr & "     )"   'Ifの条件の括弧
            Else
                csv_SqlStr = csv_SqlStr & "     END"
            End If

            ' The alias D plus yyyyMMdd must equal HyoujiItem(i + 1).Name below, or the column is
            ' not matched.
            csv_SqlStr = csv_SqlStr & " AS D" & indicateData.AddDays(i).ToString("yyyyMMdd")

        Next

        csv_SqlStr = csv_SqlStr & " FROM mst_Staff "
        csv_SqlStr = csv_SqlStr & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString

        '表示区分が指定されていればそれを追加する
        If cmbClass.SelectedIndex > 0 Then
            csv_SqlStr = csv_SqlStr & " AND mst_Staff.ClassifyID = " & cmbClass.SelectedItem.itemdata.ToString
        End If

        '表示されない指定がついているものは省く
        csv_SqlStr = csv_SqlStr & " AND mst_Staff.notIndicate = 0"
        '並び順を追加する
        csv_SqlStr = csv_SqlStr & " ORDER BY mst_Staff.sortOrder"

        '表示項目名、表示項目名、表示となるフィールド(データフィールド)を設定する
        HyoujiItemSuu = indiDays + 2                                 '職員名、日
        ' Slot 0 holds the name, slots 1 to indiDays hold the days, and the last slot holds
        ' StaffID. For example, 30 days give 32 items.
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        'パート職員名の子分の設定
        HyoujiItem(0).Name = "StaffName"                            'データのフィールド名
        HyoujiItem(0).HjName = "従業員名"                           '見出し名
        HyoujiItem(0).Type = 0                                      '型設定
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft                          '表示位置　中央　左　右
        HyoujiItem(0).ReadOn = True                                 '読取専用化
        HyoujiItem(0).Haba = 80                                     '幅設定　※設定されていない場合は表示時に調整される
        HyoujiItem(0).Hyouji = True                                 '表示・非表示　省略時非表示
        HyoujiItem(0).IME = ImeMode.Disable                   'IMEモードの指定          

        '集計の子分
        For i = 0 To indiDays - 1
            ' The header shows only the day of the month, so a period that crosses a month shows,
            ' for example, 21 to 31 and then 01 to 20.
            HyoujiItem(i + 1).Name = "D" & indicateData.AddDays(i).ToString("yyyyMMdd")
            HyoujiItem(i + 1).HjName = indicateData.AddDays(i).ToString("dd")
            HyoujiItem(i + 1).Align = DataGridViewContentAlignment.MiddleCenter
            HyoujiItem(i + 1).ReadOn = True
            HyoujiItem(i + 1).Haba = 25
            HyoujiItem(i + 1).Hyouji = True
            HyoujiItem(i + 1).IME = ImeMode.Disable
        Next

        'パート職員IDは非表示
        HyoujiItem(indiDays + 1).Name = "StaffID"   '(インデックス+1)がHyoujiItemの要素数になる
        ' StaffID is kept in the data so that rows can be identified, but it is hidden from the
        ' grid.
        HyoujiItem(indiDays + 1).Hyouji = False

        '現状の条件をコピーする
        csv_HyoujiItemSuu = HyoujiItemSuu
        ' indicateSumPat reallocates HyoujiItem next, so this copy is what still holds the
        ' day-column layout afterwards.
        ReDim csv_HyoujiItem(csv_HyoujiItemSuu - 1)
        For i = 0 To HyoujiItemSuu - 1
            csv_HyoujiItem(i) = HyoujiItem(i)
        Next

        'データを取得して表示する
        GetData(csv_SqlStr, bindingSourceShift)

        ' 表示仕様を設定
        '(データの取得後、データグリッドを初期化して表示形式を設定する)
        '初回描画時のみに限る
        If Syokai = False Then
            ' Columns are built once per reset of Syokai. Later calls only rebind new data through
            ' GetData and keep the existing columns, including the button column.
            Syokai = True

            'DataGridView設定
            grdShift.Columns.Clear()
            SetupGrid(grdShift, bindingSourceShift)

            '基本給取込ボタンを追加する
            Dim btnCol As New DataGridViewButtonColumn
            With btnCol
                .HeaderText = "基本"
                .Name = "insBase"               '計算用ボタン
                .Text = "取込"
                .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .FlatStyle = Windows.Forms.FlatStyle.Popup
                .UseColumnTextForButtonValue = True
                .DefaultCellStyle.BackColor = Color.AliceBlue
                .Width = 50
                .Visible = True

                .Frozen = False
            End With
            ' Index 1 places the unbound button column right after the grid's first column. It is
            ' added after SetupGrid, so it survives only until the next Columns.Clear.
            grdShift.Columns.Insert(1, btnCol)

        End If

        ' This is reset only when the method ends normally. An exception leaves it True.
        flgHyouji = False

    End Sub

    ''' <summary>
    ''' For each visible staff member, counts the schedule rows between indicateData and lastDay for
    ''' each pattern in cmbPat, plus pattern 0 as P0. It then defines the count columns, headed by
    ''' the abbreviations in mapTypeAbr, and loads them into bindingSourceSumType.
    ''' </summary>
    Private Sub indicateSumPat()

        Dim baseSQL As String                               'DataAdapter用SQL文

        '本体SQL生成
        flgHyouji = True                                                    'フラグON　選択リスト設定中でないことを明示

        '指定した期間についてユーザーがセットしたスケジュールの合計の計算取得のためSQL生成

        '設定を集計用に調整する
        baseSQL = "SELECT  mst_Staff.StaffID"
        ' One count column is added per cmbPat item, in list order, which is also the order of the
        ' HyoujiItem entries below.
        For i As Integer = 0 To cmbPat.Items.Count - 1
            If DBType = DBTypes.Access Then
                baseSQL = baseSQL & ",    IIF("                                   'If文
            Else
                baseSQL = baseSQL & ",    CASE WHEN"
            End If
            ' An aggregate subquery with COUNT returns 0 rather than NULL when no rows match. The
            ' ELSE branch therefore supplies the value, and the result is 0 for a pattern that is
            ' not used.
            baseSQL = baseSQL & "     (SELECT COUNT(data_Schedule.WorkPatID)"
            baseSQL = baseSQL & "      FROM data_Schedule"
            baseSQL = baseSQL & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"

            Select Case DBType
                Case DBTypes.SQLServer
                    baseSQL = baseSQL & " AND data_Schedule.entryDate >= '" & indicateData.ToShortDateString & "'"
                    ' The range is half-open up to the day after lastDay, so the whole last day is
                    ' counted even if entryDate holds a time.
                    baseSQL = baseSQL & " AND data_Schedule.entryDate < '" & lastDay.AddDays(1).ToShortDateString & "'"
                Case Else
                    baseSQL = baseSQL & " AND data_Schedule.entryDate >= " & indicateData.ToOADate.ToString
                    baseSQL = baseSQL & " AND data_Schedule.entryDate < " & lastDay.AddDays(1).ToOADate.ToString
            End Select

            ' The pattern ID comes from the itemdata of each cmbPat item, so it matches the ID
            ' stored in data_Schedule.WorkPatID.
            baseSQL = baseSQL & "      AND data_Schedule.WorkPatID = " & cmbPat.Items.Item(i).itemdata.ToString
            baseSQL = baseSQL & "     )"
            baseSQL = baseSQL & "     IS NULL"

            If DBType = DBTypes.Access Then
                baseSQL = baseSQL & " ,"
            Else
                baseSQL = baseSQL & " THEN"
            End If

            baseSQL = baseSQL & " 0"

            If DBType = DBTypes.Access Then
                baseSQL = baseSQL & " ,"
            Else
                baseSQL = baseSQL & " ELSE"
            End If

            baseSQL = baseSQL & "     (SELECT COUNT(data_Schedule.WorkPatID)"
            baseSQL = baseSQL & "      FROM data_Schedule"
            baseSQL = baseSQL & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"
            Select Case DBType
                Case DBTypes.SQLServer
                    baseSQL = baseSQL & " AND data_Schedule.entryDate >= '" & indicateData.ToShortDateString & "'"
                    baseSQL = baseSQL & " AND data_Schedule.entryDate < '" & lastDay.AddDays(1).ToShortDateString & "'"
                Case Else
                    baseSQL = baseSQL & " AND data_Schedule.entryDate >= " & indicateData.ToOADate.ToString
                    baseSQL = baseSQL & " AND data_Schedule.entryDate < " & lastDay.AddDays(1).ToOADate.ToString
            End Select

            ' This must repeat the same pattern filter as the tested subquery above.
            baseSQL = baseSQL & "      AND data_Schedule.WorkPatID = " & cmbPat.Items.Item(i).itemdata.ToString
            baseSQL = baseSQL & "     )"

            If DBType = DBTypes.Access Then
                baseSQL = baseSQL & "     )"
            Else
                baseSQL = baseSQL & "     END"
            End If

            ' The alias P plus pattern ID must equal HyoujiItem(i).Name. Pattern ID 0 is counted
            ' separately as P0, so a listed pattern with ID 0 would repeat the alias.
            baseSQL = baseSQL & " AS P" & cmbPat.Items.Item(i).itemdata.ToString 'パターンID

        Next

        '他休暇シフト用国民の日なども含めて集計
        If DBType = DBTypes.Access Then
            baseSQL = baseSQL & ",    IIF("                                   'If文
        Else
            baseSQL = baseSQL & ",    CASE WHEN"
        End If
        baseSQL = baseSQL & "     (SELECT COUNT(data_Schedule.WorkPatID)"
        baseSQL = baseSQL & "      FROM data_Schedule"
        baseSQL = baseSQL & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"

        Select Case DBType
            Case DBTypes.SQLServer
                baseSQL = baseSQL & " AND data_Schedule.entryDate >= '" & indicateData.ToShortDateString & "'"
                baseSQL = baseSQL & " AND data_Schedule.entryDate < '" & lastDay.AddDays(1).ToShortDateString & "'"
            Case Else
                baseSQL = baseSQL & " AND data_Schedule.entryDate >= " & indicateData.ToOADate.ToString
                baseSQL = baseSQL & " AND data_Schedule.entryDate < " & lastDay.AddDays(1).ToOADate.ToString
        End Select

        ' Rows with WorkPatID 0 are counted separately here, whatever the cmbPat list holds.
        baseSQL = baseSQL & "      AND data_Schedule.WorkPatID = 0"
        baseSQL = baseSQL & "     )"
        baseSQL = baseSQL & "     IS NULL"

        If DBType = DBTypes.Access Then
            baseSQL = baseSQL & " ,"
        Else
            baseSQL = baseSQL & " THEN"
        End If

        baseSQL = baseSQL & " 0"

        If DBType = DBTypes.Access Then
            baseSQL = baseSQL & " ,"
        Else
            baseSQL = baseSQL & " ELSE"
        End If

        baseSQL = baseSQL & "     (SELECT COUNT(data_Schedule.WorkPatID)"
        baseSQL = baseSQL & "      FROM data_Schedule"
        baseSQL = baseSQL & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"
        Select Case DBType
            Case DBTypes.SQLServer
                baseSQL = baseSQL & " AND data_Schedule.entryDate >= '" & indicateData.ToShortDateString & "'"
                baseSQL = baseSQL & " AND data_Schedule.entryDate < '" & lastDay.AddDays(1).ToShortDateString & "'"
            Case Else
                baseSQL = baseSQL & " AND data_Schedule.entryDate >= " & indicateData.ToOADate.ToString
                baseSQL = baseSQL & " AND data_Schedule.entryDate < " & lastDay.AddDays(1).ToOADate.ToString
        End Select

        baseSQL = baseSQL & "      AND data_Schedule.WorkPatID = 0"
        baseSQL = baseSQL & "     )"

        If DBType = DBTypes.Access Then
            baseSQL = baseSQL & "     )"
        Else
            baseSQL = baseSQL & "     END"
        End If

        ' The P0 column comes after all the pattern columns, matching the HyoujiItem slot at index
        ' cmbPat.Items.Count.
        baseSQL = baseSQL & " AS P0"    '他１４日用,

        baseSQL = baseSQL & " FROM mst_Staff "
        ' The staff filter and order repeat those of the schedule query, so the rows line up with
        ' grdShift row by row.
        baseSQL = baseSQL & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString

        '表示区分が指定されていればそれを追加する
        If cmbClass.SelectedIndex > 0 Then
            baseSQL = baseSQL & " AND mst_Staff.ClassifyID = " & cmbClass.SelectedItem.itemdata.ToString
        End If

        '表示されない指定がついているものは省く
        baseSQL = baseSQL & " AND mst_Staff.notIndicate = 0"
        '並び順を追加する
        baseSQL = baseSQL & " ORDER BY mst_Staff.sortOrder"

        '               ＊表示項目設定　可変で設定する必要がある＊
        '各パターン単位に値を分割し表示する
        '表示項目名、表示項目名、表示となるフィールド(データフィールド)を設定する
        HyoujiItemSuu = cmbPat.Items.Count + 2                                 'パターン数分の表示、他とID
        ' For example, 5 patterns give 7 items: the P columns at 0 to 4, P0 at 5, and StaffID at
        ' 6.
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        '各パートのセット
        For i = 0 To cmbPat.Items.Count - 1
            ' The name must equal the P alias in the query for the column to be matched.
            HyoujiItem(i).Name = "P" & cmbPat.Items.Item(i).itemdata.ToString
            ' mapTypeAbr is indexed by pattern ID, so it must be longer than the highest ID in
            ' cmbPat.
            HyoujiItem(i).HjName = mapTypeAbr(cmbPat.Items.Item(i).itemdata)
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleCenter
            HyoujiItem(i).ReadOn = True
            HyoujiItem(i).Haba = 25
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).IME = ImeMode.Disable
        Next
        '全パートの再セット対象者分をセットする
        HyoujiItem(cmbPat.Items.Count).Name = "P0"
        ' The P0 column uses a fixed header rather than an entry from mapTypeAbr.
        HyoujiItem(cmbPat.Items.Count).HjName = "他"
        HyoujiItem(cmbPat.Items.Count).Align = DataGridViewContentAlignment.MiddleCenter
        HyoujiItem(cmbPat.Items.Count).ReadOn = True
        HyoujiItem(cmbPat.Items.Count).Haba = 25
        HyoujiItem(cmbPat.Items.Count).Hyouji = True
        HyoujiItem(cmbPat.Items.Count).IME = ImeMode.Disable

        'パート職員IDは非表示
        HyoujiItem(cmbPat.Items.Count + 1).Name = "StaffID"
        ' StaffID is fetched but hidden, as in the schedule grid.
        HyoujiItem(cmbPat.Items.Count + 1).Hyouji = False

        'データを取得して表示する
        GetData(baseSQL, bindingSourceSumType)

        ' 表示仕様を設定
        '(データの取得後、データグリッドを初期化して表示形式を設定する)
        '初回描画時のみに限る
        If SyokaiSumType = False Then
            ' The period buttons do not reset SyokaiSumType, so grdSumType keeps the columns built
            ' the first time. A change to cmbPat after that only rebinds data under the old
            ' columns.
            SyokaiSumType = True

            'DataGridView設定
            grdSumType.Columns.Clear()
            SetupGrid(grdSumType, bindingSourceSumType)

        End If

        ' As in indicateTitleAndSchedule, an exception before this point leaves flgHyouji True.
        flgHyouji = False                                   'フラグオフ　選択リスト設定終了を明示
    End Sub
End Class
