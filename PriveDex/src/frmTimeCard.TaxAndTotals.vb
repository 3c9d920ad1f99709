' Computes and shows the monthly taxable amount, withholding tax and pay totals on the time card
' form, moves the shown period between closing days, marks punches deleted and writes staff tax
' settings back to mst_Staff. calcAndIndicateTax adds the amounts typed on the form to sums
' already stored in data_ReciptSaraly for the same staff in the month before lastDay, then passes
' the total to clsCalcTax. indicateTotal reads whatever txtSyotokuZei holds, so its deduction and
' net figures include the tax only after calcAndIndicateTax has run. Every database routine
' chooses SQLite, OleDb or SqlClient objects from mdlStd.DBType and opens its own connection from
' pbl_strConnectionString. flgHyouji is raised while figures are filled in, and the tax setting
' handlers write nothing while it is set.
Imports System.Data.SQLite
Imports System.Data.OleDb

Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

#Region "定義"

    '現在表示するタイムカードの日付

    '何日締めのデータかを示すカウンタ

    '締め日を入れる

    '締め日を取得するDataRow

    '簡易計算を行う

    '最終日（表示している勤務表の）

    '申告区分

    '扶養親族数

    'フラグ：表示中？

    '選択中の打刻のID

    'フラグ：給与明細に記録あり？

    '対象の給与項目コードコンテナ_D5_表示項目（入力値チェック用）

    '対象の給与項目コードコンテナ_D5_表示項目数（入力値チェック用）

    '-------------------------------------------------------------
    '   プロシージャ名  :  calcAndIndicateTax
    '   機能            :  すう計算を行い表示する
    '   戻り引数        :
    '   機能説明        :
    '   備考            :
    '   改訂履歴        :  Ver1.0.20    2006.05.10
    '                   :                          新規
    '-------------------------------------------------------------
    Private Sub calcAndIndicateTax()

        ' When a pay slip record already exists, this returns before flgHyouji is raised, so the
        ' tax and taxable text boxes keep what they show.
        If flgSaralyMeisaiAru = True Then
            Exit Sub
        End If

        ' The tax setting handlers check flgHyouji and skip writing to mst_Staff while it is True.
        flgHyouji = True
        ' Tax is worked out only when doCalcTax is set and the shown period ends on its closing
        ' day. A closing day above 28 counts as month end and matches any last day of 28 or later.
        ' For example, closing day 31 with a last day of 28 in February passes. Closing day 20
        ' with a last day of 15 clears both boxes instead.
        If (lastDay.Day = Me.ClosingDate Or ((Me.ClosingDate > 28) And (Me.lastDay.Day >= 28))) And Me.doCalcTax = True Then
            Dim cn As Object
            Dim dr As Object
            Dim strsql As String
            Dim cmd As Object
            Dim dateTo As Object
            Dim dateFrom As Object
            '合計額
            Dim moneyTotal As Integer
            ' The form values are shown as "\123,456". Stripping the backslash and commas gives
            ' 123456, and Val returns 0 for an empty box. The taxable deduction is subtracted and
            ' the other five items are added.
            moneyTotal = 0
            moneyTotal = moneyTotal + CInt(Val(Me.txtBaseSaraly.Text.Trim.Replace("\", "").Replace(",", "")))
            moneyTotal = moneyTotal + CInt(Val(Me.txtHoldayUp.Text.Trim.Replace("\", "").Replace(",", "")))
            moneyTotal = moneyTotal + CInt(Val(Me.txtZoneUp.Text.Trim.Replace("\", "").Replace(",", "")))
            moneyTotal = moneyTotal + CInt(Val(Me.txtZangyou.Text.Trim.Replace("\", "").Replace(",", "")))
            moneyTotal = moneyTotal + CInt(Val(Me.txtTeateKazei.Text.Trim.Replace("\", "").Replace(",", "")))
            moneyTotal = moneyTotal - CInt(Val(Me.txtKoujoKazei.Text.Trim.Replace("\", "").Replace(",", "")))
            '交通費
            Dim moneyTraffic As Integer
            ' Commuting pay is kept apart from moneyTotal because only the part above the limit
            ' further down is taxed.
            moneyTraffic = Val(Me.txtTraffic.Text.Trim.Replace("\", "").Replace(",", ""))


            '以前金額表示チェック
            strsql = "SELECT SUM(totalKoutuuHi) AS 以前交通費"
            strsql = strsql & " FROM data_ReciptSaraly"
            ' DBType 2 passes the dates as text. The other providers get OLE Automation date
            ' numbers.
            Select Case mdlStd.DBType
                Case 2
                    dateTo = Me.lastDay.ToString()
                    ' The window start is one month before the day after lastDay, minus one day,
                    ' so month ends work. For a last day of 31 in month 3: day 1 of month 4, then
                    ' day 1 of month 3, then the last day of month 2. For a last day of 20: day
                    ' 21, then day 21 of the previous month, then day 20 of that month.
                    dateFrom = Me.lastDay.AddDays(1).AddMonths(-1).AddDays(-1).ToString
                Case Else
                    dateTo = Me.lastDay.ToOADate()
                    dateFrom = Me.lastDay.AddDays(1).AddMonths(-1).AddDays(-1).ToOADate
            End Select
            ' Both bounds are strict, so a record closed exactly on lastDay or on the window start
            ' is not summed.
            strsql = strsql & " WHERE SaralyCloseDate < @DateTo"
            strsql = strsql & " AND SaralyCloseDate > @DateFrom"
            strsql = strsql & " AND StaffID = @StaffID"

            '接続オブジェクト生成
            Select Case mdlStd.DBType
                ' 0 selects SQLite, 1 selects OleDb and anything else selects SqlClient. The
                ' variables are Object, so Open, Parameters and the reader calls are late bound.
                Case 0
                    cn = New System.Data.SQLite.SQLiteConnection()
                Case 1
                    cn = New OleDb.OleDbConnection()
                Case Else
                    cn = New SqlClient.SqlConnection()
            End Select
            cn.ConnectionString = pbl_strConnectionString
            '接続
            cn.Open()
            '実行オブジェクト生成
            Select Case mdlStd.DBType
                Case 0
                    cmd = New SQLiteCommand(strsql, cn)
                Case 1
                    cmd = New OleDbCommand(strsql, cn)
                Case Else
                    cmd = New SqlClient.SqlCommand(strsql, cn)
            End Select
            ' OleDb matches parameters by position and not by name, so they are added in the same
            ' order they appear in the SQL text.
            cmd.Parameters.AddWithValue("@DateTo", dateTo)
            cmd.Parameters.AddWithValue("@DateFrom", dateFrom)
            ' itemdata of the selected staff list entry is the StaffID filter, so a staff member
            ' must be selected before this runs.
            cmd.Parameters.AddWithValue("@StaffID", Me.lstStaff.SelectedItem.itemdata)
            '実行
            dr = cmd.ExecuteReader()
            'データセット
            If dr.read Then
                ' SUM over no matching rows returns NULL, and that case adds nothing.
                If Not IsDBNull(dr("以前交通費")) Then
                    moneyTraffic = moneyTraffic + CInt(Val(dr("以前交通費")))
                End If
            End If
            '閉じる
            dr.close()

            '以前金額表示チェック
            strsql = "SELECT SUM(totalTeateForTax) AS 以前課税手当て"
            ' This second query runs on the same open connection, after the first reader has been
            ' closed. It sums the same window for the stored taxable pay components.
            strsql = strsql & ", SUM(totalKoujoForTax) AS 以前課税免除控除"
            strsql = strsql & ", SUM(BaseSaraly) AS 以前基本給"
            strsql = strsql & ", SUM(ZoneUpSaraly) AS 以前時間帯割増"
            strsql = strsql & ", SUM(HolydayUpSaraly) AS 以前休日割増"
            strsql = strsql & ", SUM(ZangyouSaraly) AS 以前残業手当"
            strsql = strsql & " FROM data_ReciptSaraly"
            ' The window is recomputed exactly as for the commuting query, so both sums cover the
            ' same rows.
            Select Case mdlStd.DBType
                Case 2
                    dateTo = Me.lastDay.ToString
                    dateFrom = Me.lastDay.AddDays(1).AddMonths(-1).AddDays(-1).ToString
                Case Else
                    dateTo = Me.lastDay.ToOADate()
                    dateFrom = Me.lastDay.AddDays(1).AddMonths(-1).AddDays(-1).ToOADate
            End Select
            strsql = strsql & " WHERE SaralyCloseDate < @DateTo"
            strsql = strsql & " AND SaralyCloseDate > @DateFrom"
            strsql = strsql & " AND StaffID = @StaffID"

            '実行オブジェクト生成
            Select Case mdlStd.DBType
                Case 0
                    cmd = New SQLiteCommand(strsql, cn)
                Case 1
                    cmd = New OleDbCommand(strsql, cn)
                Case Else
                    cmd = New SqlClient.SqlCommand(strsql, cn)
            End Select
            cmd.Parameters.AddWithValue("@DateTo", dateTo)
            cmd.Parameters.AddWithValue("@DateFrom", dateFrom)
            cmd.Parameters.AddWithValue("@StaffID", Me.lstStaff.SelectedItem.itemdata)
            '実行
            dr = cmd.ExecuteReader()
            'データセット
            If dr.read Then
                ' The stored taxable deduction is subtracted and the other stored components are
                ' added, in the same way as the form values.
                If Not IsDBNull(dr("以前課税手当て")) Then
                    moneyTotal = moneyTotal + CInt(Val(dr("以前課税手当て")))
                End If
                If Not IsDBNull(dr("以前課税免除控除")) Then
                    moneyTotal = moneyTotal - CInt(Val(dr("以前課税免除控除")))
                End If
                If Not IsDBNull(dr("以前基本給")) Then
                    moneyTotal = moneyTotal + CInt(Val(dr("以前基本給")))
                End If
                If Not IsDBNull(dr("以前時間帯割増")) Then
                    moneyTotal = moneyTotal + CInt(Val(dr("以前時間帯割増")))
                End If
                If Not IsDBNull(dr("以前休日割増")) Then
                    moneyTotal = moneyTotal + CInt(Val(dr("以前休日割増")))
                End If
                If Not IsDBNull(dr("以前残業手当")) Then
                    moneyTotal = moneyTotal + CInt(Val(dr("以前残業手当")))
                End If
            End If
            '閉じる
            dr.close()

            '----------------------------------------------------
            '接続クローズ
            cn.close()

            '通勤費規定をちょっとだけ考慮＿徒歩並は課税されないかだけ
            If moneyTraffic > 100000 Then
                ' Only commuting pay above 100000, counting the form and earlier records together,
                ' becomes taxable. A total of 130000 adds 30000, and 90000 adds nothing.
                moneyTotal = moneyTotal + (moneyTraffic - 100000)
            End If

            ' The format writes a literal backslash before the grouped number, which the reading
            ' code strips again. Because "#" drops a lone zero, a total of 0 is shown as just the
            ' backslash.
            txtKazeitaisyou.Text = moneyTotal.ToString("\\###,###")

            Dim selector As New clsCalcTax
            Dim zei As Integer
            ' calcTax receives the taxable total, the dependent count, the pay date as a short
            ' date string and the declaration type. The integer it returns is shown in the same
            ' format.
            zei = selector.calcTax(moneyTotal, Me.FuyouSuu, Me.dtpSaralyDay.Value.ToShortDateString, Me.SinkokuType)
            txtSyotokuZei.Text = zei.ToString("\\###,###")
        Else
            ' Outside a closing day both boxes are emptied, so indicateTotal then reads the tax as
            ' 0 through Val.
            txtSyotokuZei.Text = ""
            txtKazeitaisyou.Text = ""
        End If
        flgHyouji = False

    End Sub

    '-------------------------------------------------------------
    '   プロシージャ名  :  indicateTotal
    '   機能            :  合計額を計算する
    '   戻り引数        :
    '   機能説明        :
    '   備考            :
    '   改訂履歴        :  Ver1.0.20    2006.05.10
    '                   :                          新規
    '-------------------------------------------------------------
    Private Sub indicateTotal()

        ' The gross figure uses the total allowance box and not only the taxable allowance, so it
        ' can differ from the taxable amount.
        flgHyouji = True
        Dim kazeikei As Integer
        kazeikei = 0
        kazeikei = kazeikei + CInt(Val(Me.txtBaseSaraly.Text.Trim.Replace("\", "").Replace(",", "")))
        kazeikei = kazeikei + CInt(Val(Me.txtHoldayUp.Text.Trim.Replace("\", "").Replace(",", "")))
        kazeikei = kazeikei + CInt(Val(Me.txtZoneUp.Text.Trim.Replace("\", "").Replace(",", "")))
        kazeikei = kazeikei + CInt(Val(Me.txtZangyou.Text.Trim.Replace("\", "").Replace(",", "")))
        kazeikei = kazeikei + CInt(Val(Me.txtTotalTeate.Text.Trim.Replace("\", "").Replace(",", "")))
        Me.txtTotalSalaly.Text = kazeikei.ToString("\\###,###")

        'マイナス計は課税所得税をさしひきで算出
        Dim maidnas As Integer
        maidnas = 0
        ' The deduction total adds the income tax box to the other deductions. For example, 30,000
        ' in deductions and 5,000 in tax give 35,000.
        maidnas = maidnas + CInt(Val(Me.txtTotalKoujo.Text.Trim.Replace("\", "").Replace(",", "")))
        maidnas = maidnas + CInt(Val(Me.txtSyotokuZei.Text.Trim.Replace("\", "").Replace(",", "")))
        Me.txtTotalMinus.Text = maidnas.ToString("\\##,###")

        ' The net amount is gross minus deductions and tax. For example, 250,000 minus 35,000
        ' gives 215,000.
        kazeikei = kazeikei - maidnas
        Me.txtSousikyuu.Text = kazeikei.ToString("\\###,###")
        flgHyouji = False

    End Sub

    '-------------------------------------------------------------
    '   プロシージャ名  :  GetData
    '   機能            :  SELECT結果をバインディングソースに設定する
    '-------------------------------------------------------------
    Private Sub GetData(ByVal selectCommand As String, ByVal src As BindingSource)
        Dim adapter As Object
        Dim table As DataTable

        ' The data adapter opens and closes its own connection from the connection string. Only
        ' SqlException is caught here, so errors from the SQLite or OleDb adapters reach the
        ' caller.
        Try
            'アダプタ生成
            Select Case mdlStd.DBType
                Case 0
                    adapter = New SQLiteDataAdapter(selectCommand, pbl_strConnectionString)
                Case 1
                    adapter = New OleDbDataAdapter(selectCommand, pbl_strConnectionString)
                Case Else
                    adapter = New SqlClient.SqlDataAdapter(selectCommand, pbl_strConnectionString)
            End Select
            'データ取得
            table = New DataTable()
            ' The invariant culture keeps the table's sorting and comparisons independent of the
            ' user's regional settings.
            table.Locale = System.Globalization.CultureInfo.InvariantCulture
            adapter.Fill(table)
            ' Replacing the binding source's DataSource refreshes any grid bound to it through
            ' SetupGrid.
            src.DataSource = table
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    '-------------------------------------------------------------
    '   プロシージャ名  :  SetupGrid
    '   機能            :  表示項目に従いグリッドの列を作成する
    '-------------------------------------------------------------
    Private Sub SetupGrid(ByVal dgv As DataGridView, ByVal bds As BindingSource)
        ' Column generation is turned off, so only the columns listed in HyoujiItem appear. Each
        ' column binds by name to the matching field of the table filled by GetData.
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        dgv.AutoGenerateColumns = False
        dgv.AutoSize = False
        dgv.DataSource = bds

        Dim col As DataGridViewColumn = Nothing
        Dim skip As Boolean = False
        ' The first HyoujiItemSuu entries of HyoujiItem are read. Type 0 gives a text column and
        ' type 1 gives a checkbox column.
        For i As Integer = 0 To HyoujiItemSuu - 1
            '列の種類
            Select Case HyoujiItem(i).Type
                Case 0
                    skip = False
                    col = New DataGridViewTextBoxColumn()
                Case 1
                    skip = False
                    col = New DataGridViewCheckBoxColumn()
            End Select
            If Not skip Then
                col.Frozen = HyoujiItem(i).float
                col.DataPropertyName = HyoujiItem(i).Name
                col.Name = HyoujiItem(i).Name
                col.HeaderText = HyoujiItem(i).HjName
                col.CellTemplate.Style.Alignment = HyoujiItem(i).Align
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' The configured width is raised to the column's minimum width when it is smaller.
                col.Width = Math.Max(HyoujiItem(i).Haba, col.MinimumWidth)
                col.ReadOnly = HyoujiItem(i).ReadOn
                col.Visible = HyoujiItem(i).Hyouji
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                dgv.Columns.Add(col)
            End If
        Next
    End Sub

#End Region

#Region "ボタンイベント"

    ''' <summary>
    ''' The handler steps cyclically through the DrCloseDay rows and sets indicateData to the day
    ''' after the next closing day. Closing days above 28 are treated as month end, so the period
    ''' then starts on day 1 of a month.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        '次投げ

        '前回建てで処理してしまうので，必ずそうならない年月のデータタイプ（０）をだす
        '何日締めのカウンターが最後のものなら（日付が変わってしまうから）
        If indicateDateNo = DrCloseDay.Length - 1 Then
            ' After the last closing day row, the counter wraps back to the first row.
            indicateDateNo = 0
        Else
            indicateDateNo = indicateDateNo + 1
        End If
        '締め日
        Dim closeDay As Integer
        closeDay = DrCloseDay(indicateDateNo).Item("CloseDay")

        '締め日が来月なら（現在の月.day < 締め日なら）
        If closeDay > Me.indicateData.Day Then
            '現在選択している日付の一つ最後の(28くらいで仮で設定)
            If closeDay > 28 Then
                ' indicateData is assigned a "year/month/day" string, which is converted to a date
                ' implicitly. For example, on day 21 of month 3 with closing day 31, the period
                ' starts on day 1 of month 4.
                Me.indicateData = Me.indicateData.AddMonths(1).Year.ToString & "/" & Me.indicateData.AddMonths(1).Month.ToString & "/1"
            Else
                ' A later closing day in the same month starts the period the day after it. For
                ' example, day 21 with closing day 25 gives day 26 of the same month.
                Me.indicateData = CDate( _
                    Me.indicateData.Year.ToString & "/" _
                    & Me.indicateData.Month.ToString _
                    & "/" _
                    & closeDay.ToString()) _
                    .AddDays(1)
            End If
        Else
            '現在の月
            '締め日が28くらいなら（以前仮で建てたを引き継いだ月）
            If closeDay > 28 Then
                Me.indicateData = Me.indicateData.AddMonths(2).Year.ToString & "/" & Me.indicateData.AddMonths(2).Month.ToString & "/1"
            Else
                ' A closing day not after the current day moves into the next month. For example,
                ' day 21 with closing day 10 gives day 11 of the next month.
                Me.indicateData = Me.indicateData.AddMonths(1).Year.ToString & "/" & Me.indicateData.AddMonths(1).Month.ToString & "/" & closeDay.ToString()
                Me.indicateData = Me.indicateData.AddDays(1)
            End If
        End If

        '表示処理コールなする
        Call IndicateTimeCard()
        ' All three views are redrawn for the new indicateData.
        Call indicateTimeZone()
        Call indicateSalaryItemTable()

    End Sub

    ''' <summary>
    ''' With a single closing day, the period moves back exactly one month. Otherwise the counter
    ''' steps backward cyclically through DrCloseDay.
    ''' </summary>
    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        '前投げ

        '前回建てで処理してしまうので，必ずそうならない年月のデータタイプ（０）をだす
        '何日締めのカウンターが最後のものなら（日付が変わってしまうから）
        If DrCloseDay.Length = 1 Then
            '計が一度なら単純な前月
            Me.indicateData = Me.indicateData.AddMonths(-1)
        Else
            If indicateDateNo = 0 Then
                indicateDateNo = DrCloseDay.Length - 1
            Else
                indicateDateNo = indicateDateNo - 1
            End If
            '締め日
            Dim closeDay As Integer
            closeDay = DrCloseDay(indicateDateNo).Item("CloseDay")

            '締め日が現在の日より前なら（締め日 < 現在の月.day なら）
            If closeDay < Me.indicateData.Day Then
                '現在選択している日付の一つ最後の(28くらいで仮で設定)
                Me.indicateData = CDate(Me.indicateData.Year.ToString & "/" _
                    & Me.indicateData.Month.ToString & "/" _
                    & closeDay.ToString()) _
                    .AddDays(1)
            Else
                '締め日が28くらいなら（以前仮で建てたを引き継いだ月）
                If closeDay > 28 Then
                    If DrCloseDay.Length = 1 Then
                        '計が一度なら単純な前月
                        Me.indicateData = Me.indicateData.AddMonths(-1).Year.ToString & "/" & Me.indicateData.AddMonths(-1).Month.ToString & "/1"
                    Else
                        Me.indicateData = Me.indicateData.Year.ToString & "/" & Me.indicateData.Month.ToString & "/1"
                    End If
                Else
                    ' Otherwise the period starts the day after the closing day in the previous
                    ' month. For example, day 11 with closing day 20 gives day 21 of the previous
                    ' month.
                    Me.indicateData = Me.indicateData.AddMonths(-1).Year.ToString & "/" & Me.indicateData.AddMonths(-1).Month.ToString & "/" & closeDay.ToString()
                    Me.indicateData = Me.indicateData.AddDays(1)
                End If
            End If
        End If

        '表示処理コールする
        Call IndicateTimeCard()
        Call indicateTimeZone()
        Call indicateSalaryItemTable()

    End Sub

    ''' <summary>
    ''' The punch row is not removed. It is flagged deleted and revised, only when a punch is
    ''' selected (ID above 0) and the user confirms with OK.
    ''' </summary>
    Private Sub btnDeleteRecTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRecTime.Click
        '打刻データをテーブルから削除する（フラグをたてる）

        If Me.selectedRecID > 0 Then
            If MsgBox("選択した打刻を削除します。よろしいですか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                '更新処理
                Dim cn As Object
                Dim cmd As Object
                Dim strsql As String

                strsql = "UPDATE data_RecordTime SET flgDelete = 1, flgRevision = 1"
                strsql = strsql & " WHERE recordTimeID = @RecordTimeID"
                '接続オブジェクト生成
                Select Case mdlStd.DBType
                    Case 0
                        cn = New System.Data.SQLite.SQLiteConnection()
                    Case 1
                        cn = New OleDb.OleDbConnection()
                    Case Else
                        cn = New SqlClient.SqlConnection()
                End Select
                cn.ConnectionString = pbl_strConnectionString
                '接続
                cn.Open()
                '実行オブジェクト生成
                Select Case mdlStd.DBType
                    Case 0
                        cmd = New SQLiteCommand(strsql, cn)
                    Case 1
                        cmd = New OleDbCommand(strsql, cn)
                    Case Else
                        cmd = New SqlClient.SqlCommand(strsql, cn)
                End Select
                cmd.Parameters.AddWithValue("@RecordTimeID", Me.selectedRecID)
                '実行
                cmd.ExecuteNonQuery()
                '接続クローズ
                cn.close()

                ' Only the time card and time zone views are redrawn. The salary item table is
                ' left as it is.
                IndicateTimeCard()
                indicateTimeZone()
            End If
        End If

    End Sub


#End Region

#Region "税右クリックイベント"

    ''' <summary>
    ''' The handler fires both when the button is checked and when it is unchecked. Checked stores
    ''' "0" and unchecked stores "1". Nothing is written while the form is filling in values or
    ''' while mdlStd.flgHJ is set.
    ''' </summary>
    Private Sub rdoTaxType1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoTaxType1.CheckedChanged
        '確定申告クリック

        If Me.flgHyouji = False And mdlStd.flgHJ = False Then
            If sender.checked = True Then
                UpdateStaffData("SinkokuType", "0")
            Else
                UpdateStaffData("SinkokuType", "1")
            End If
        End If

    End Sub

    Private Sub nudFuyou_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudFuyou.ValueChanged
        '扶養つうかクリック

        If Me.flgHyouji = False And mdlStd.flgHJ = False Then
            ' The dependent count is stored as its decimal text.
            UpdateStaffData("FuyouSuu", Me.nudFuyou.Value.ToString)
        End If

    End Sub

    ''' <summary>
    ''' fieldName is placed into the statement text. Only the value and StaffID are parameters, and
    ''' the value is always sent as text.
    ''' </summary>
    Private Sub UpdateStaffData(ByVal fieldName As String, ByVal valueStr As String)
        Dim cn As Object
        Dim cmd As Object
        Dim strsql As String
        strsql = "UPDATE mst_Staff SET " & fieldName & " = @Value"
        strsql = strsql & " WHERE StaffID = @StaffID"
        '接続オブジェクト生成
        Select Case mdlStd.DBType
            Case 0
                cn = New SQLiteConnection()
            Case 1
                cn = New OleDb.OleDbConnection()
            Case Else
                cn = New SqlClient.SqlConnection()
        End Select
        cn.ConnectionString = pbl_strConnectionString
        '接続
        cn.Open()
        '実行オブジェクト生成
        Select Case mdlStd.DBType
            Case 0
                cmd = New SQLiteCommand(strsql, cn)
            Case 1
                cmd = New OleDbCommand(strsql, cn)
            Case Else
                cmd = New SqlClient.SqlCommand(strsql, cn)
        End Select
        ' @Value is added before @StaffID to match their order in the SQL, which OleDb relies on.
        cmd.Parameters.AddWithValue("@Value", valueStr)
        cmd.Parameters.AddWithValue("@StaffID", Me.lstStaff.SelectedItem.itemdata)
        '実行
        cmd.ExecuteNonQuery()
        '接続クローズ
        cn.close()
    End Sub

#End Region

End Class
