''' <summary>
''' Shows a one-day pay summary for the chosen section, covering every staff member with undeleted
''' time records on the date in dtpSalesDate, grouped by classification with a subtotal row after
''' each group. Choosing a section copies that section's pay-rule columns into the form's fields and
''' then rebuilds the grid. Changing the date also rebuilds the grid, except while flgHJ is True.
''' indicateSaralyTable defines the columns in HyoujiItem and has SetupGrid create them. For each
''' staff member it fills the shared cls_timeCard with time bands, lets mkTimeContentsFromRec
''' compute the figures, and sums the per-band results into a row and the group totals. The CSV
''' button writes the visible columns of the grid to a file, header first.
''' </summary>
Public Class frmTodaySaraly
    ''' <summary>
    ''' Recreated on every section change and reused for every staff member in indicateSaralyTable,
    ''' whose loop clears and refills its zoneTime array for each one.
    ''' </summary>
    Dim cls_timeCard As clsTimeCard

    ''' <summary>
    ''' These section settings are filled by cmbSection_SelectedIndexChanged from mst_Section and
    ''' passed unchanged to mkTimeContentsFromRec, so they must be loaded before indicateSaralyTable
    ''' runs.
    ''' </summary>
    Dim MidnightHour As Integer
    Dim marumePat As Integer
    Dim doCalcTax As Boolean

    Dim doCutStt As Boolean
    Dim doCutEnd As Boolean
    Dim cutSttTime As DateTime
    Dim cutEndTime As DateTime
    Dim doCutSttBySched As Boolean
    Dim doCutEndBySched As Boolean
    Dim doKyukeiEveryRound As Boolean

    ''' <summary>
    ''' indicateSaralyTable overwrites this per staff member when that staff uses its own time
    ''' zones, then restores the section value when the loop ends. Any nonzero value is passed on as
    ''' True.
    ''' </summary>
    Dim upNomalDayWithHoliday As Integer '休日にかかってない平日分の割増し操作 0なし　1あり
    Dim useDetailUpPat As Boolean
    Dim holydayUpPatSec As Integer
    Dim holydayUpValueSec As Double
    Dim saturdayUpPatSec As Integer
    Dim saturdayUpValueSec As Double
    Dim zangyouJudgeTime As Integer
    Dim zangyouUpPat As Integer
    Dim zangyouUpValue As Double

    ''' <summary>
    ''' Describes one grid column. SetupGrid reads Name (column and cell key), HjName (header and
    ''' CSV header), Type (0 text box, 1 check box), Haba (width), Align, ReadOn, Hyouji (visible)
    ''' and float (frozen).
    ''' </summary>
    Private Structure St_InCode
        Dim Name As String
        Dim HjName As String
        Dim Type As Integer
        Dim Haba As Integer
        Dim Align As DataGridViewContentAlignment
        Dim ReadOn As Boolean
        Dim Hyouji As Boolean
        Dim IME As ImeMode
        Dim SQL As String
        Dim DispM As String
        Dim ComVal As String
        Dim DtSorce As DataTable
        Dim float As Boolean
        Dim underPeriodDo As Boolean '期間指定がある場合に計算するか？
        Dim kirisute As Boolean '経費の切捨て
        Dim addDoller As Boolean '経費の＄
    End Structure
    ''' <summary>
    ''' SetupGrid adds columns in array order, and the CSV export reads cells by position, so index
    ''' n here must stay the nth grid column.
    ''' </summary>
    Private HyoujiItem() As St_InCode
    Private HyoujiItemSuu As Integer

    ''' <summary>
    ''' Fills toCmb with MyList items (display text, integer ID) from motoTable, optionally filtered
    ''' by the raw WHERE text in Sonota and ordered by sortOrder. When Subete is set, one leading
    ''' item is added whose text depends on subeteType, with ID 0, or -1 for Huka. The item whose ID
    ''' equals matchID becomes selected.
    ''' </summary>
    Private Sub ComboSET(ByVal toCmb As ComboBox, _
                            ByVal motoTable As String, _
                            ByVal strField As String, _
                            ByVal IDField As String, _
                            ByVal Hyoujijun As Boolean, _
                            ByVal Subete As Boolean, _
                            ByVal subeteType As Integer, _
                            ByVal Sonota As String, _
                            ByVal matchID As Integer)

        Dim sqlCnct As Object
        Dim reader As Object
        Dim sqlComm As Object

        ' A Sonota of "x=1" gives "SELECT * FROM t WHERE x=1 ORDER BY sortOrder;" when Hyoujijun
        ' is True.
        Dim sql As String = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            sql &= " WHERE " & Sonota
        End If
        If Hyoujijun Then
            sql = sql & " ORDER BY sortOrder;"
        Else
            sql = sql & ";"
        End If

        '接続オブジェクト作成
        Select Case DBType
            ' Any DBType other than SQLite or Access falls to the SQL Server client. All ADO
            ' objects are held as Object, so their members are resolved at run time.
            Case DBTypes.SQLite
                sqlCnct = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                sqlCnct = New System.Data.OleDb.OleDbConnection
            Case Else
                sqlCnct = New System.Data.SqlClient.SqlConnection
        End Select
        '接続オブジェクトのプロパティ設定
        sqlCnct.ConnectionString = pbl_strConnectionString
        sqlCnct.Open()
        'データ取得コマンド作成
        Select Case DBType
            Case DBTypes.SQLite
                sqlComm = New System.Data.SQLite.SQLiteCommand(sql, sqlCnct)
            Case DBTypes.Access
                sqlComm = New System.Data.OleDb.OleDbCommand(sql, sqlCnct)
            Case Else
                sqlComm = New System.Data.SqlClient.SqlCommand(sql, sqlCnct)
        End Select
        'データ取得コマンド実行
        reader = sqlComm.ExecuteReader

        'コンボボックスの中身を全部除去
        toCmb.Items.Clear()

        ' An unrecognised subeteType adds no leading item even when Subete is True.
        If Subete Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toCmb.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                Case ToriatukaiCode.Huka
                    toCmb.Items.Add(New MyList("出勤不可", -1, ""))
            End Select
        End If

        ' Each row's ID is read with CInt on its text, so the ID column must hold an integer
        ' value.
        If reader.HasRows = True Then
            '取得データをコンボボックスに書き込み
            While reader.Read

                toCmb.Items.Add(New MyList(reader.Item(strField).ToString, _
                                                CInt(reader.Item(IDField).ToString), _
                                                ""))

                'リスト中に含まれているかチェック
                If reader.Item(IDField) = matchID Then
                    ' If several rows share matchID, the last one wins, because each match moves
                    ' the selection.
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            End While
        End If

        'インスタンス破棄
        reader.Close()
        sqlCnct.Close()

        ' With matchID 0 the first item is always selected at the end. That is the leading item
        ' when Subete added one, and it overrides a row whose own ID is 0.
        If matchID = 0 And toCmb.Items.Count() > 0 Then
            toCmb.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' ComboSET already selects the first section when any exist, which raises
    ''' cmbSection_SelectedIndexChanged and thereby loads the settings and builds the grid.
    ''' </summary>
    Private Sub frmTodaySaraly_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
        If cmbSection.Items.Count() > 0 Then
            cmbSection.SelectedIndex = 0
        End If
        ' While flgHJ is True, dtpSalesDate_ValueChanged skips the rebuild. Clearing it here lets
        ' date changes refresh the grid.
        flgHJ = False
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs on every change of section. If the SectionID has no mst_Section row, the fields keep
    ''' the previous section's values and the grid is still rebuilt with them.
    ''' </summary>
    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        'クラスのインスタンス生成
        cls_timeCard = New clsTimeCard

        If cmbSection.SelectedIndex >= 0 Then
            Dim sqlCnct As Object
            Dim reader As Object
            Dim sqlComm As Object

            Dim sql As String = "SELECT * FROM mst_Section"
            ' itemdata is the ID that ComboSET stored in the MyList item, here the SectionID.
            sql &= " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString

            '接続オブジェクト作成
            Select Case DBType
                Case DBTypes.SQLite
                    sqlCnct = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    sqlCnct = New System.Data.OleDb.OleDbConnection
                Case Else
                    sqlCnct = New System.Data.SqlClient.SqlConnection
            End Select
            '接続オブジェクトのプロパティ設定
            sqlCnct.ConnectionString = pbl_strConnectionString
            sqlCnct.Open()
            'データ取得コマンド作成
            Select Case DBType
                Case DBTypes.SQLite
                    sqlComm = New System.Data.SQLite.SQLiteCommand(sql, sqlCnct)
                Case DBTypes.Access
                    sqlComm = New System.Data.OleDb.OleDbCommand(sql, sqlCnct)
                Case Else
                    sqlComm = New System.Data.SqlClient.SqlCommand(sql, sqlCnct)
            End Select
            'データ取得コマンド実行
            reader = sqlComm.ExecuteReader

            '明細ヘッダーの取得
            If reader.read Then

                ' Only the first matching row is read. Each value is assigned through late-bound
                ' conversion, so the column must hold a value convertible to the field's type.
                MidnightHour = reader.item("MidNightHour")
                marumePat = reader.item("baseHowtoCalcSalary")
                doCalcTax = reader.item("doCalcTax")
                doCutStt = reader.item("useInTimeCut")
                doCutEnd = reader.item("useOutTimeCut")
                doCutSttBySched = reader.item("useInTimeCutBySched")
                doCutEndBySched = reader.item("useOutTimeCutBySched")
                zangyouJudgeTime = reader.item("zangyouJudgeTime")

                ' Fixed cut times used by mkTimeContentsFromRec when start or end rounding is
                ' enabled. These are the flags loaded just above.
                cutSttTime = reader.item("cutInTime")
                cutEndTime = reader.item("cutOutTime")
                doKyukeiEveryRound = reader.item("everyRound")

                ' Section-level premium settings. The holiday and Saturday values here act as
                ' fallbacks; per-band values are loaded later from data_TimeBand.
                useDetailUpPat = reader.item("useDetailUpPat")
                upNomalDayWithHoliday = reader.item("addUsualUpWithHoliday")
                holydayUpPatSec = reader.item("holydayUpPat")
                saturdayUpPatSec = reader.item("SaturdayUpPat")
                holydayUpValueSec = reader.item("holydayUpValue")
                saturdayUpValueSec = reader.item("SaturdayUpValue")
                zangyouUpPat = reader.item("zangyouUpPat")
                zangyouUpValue = reader.item("zangyouUpValue")

            End If

            'インスタンス破棄
            reader.close()
            sqlCnct.close()
            ' Runs inside the SelectedIndex check, so an empty section list leaves the grid
            ' untouched.
            Call indicateSaralyTable()
        End If

    End Sub

    ''' <summary>
    ''' This also fires when the Prev and Next buttons change the value, so those buttons rebuild
    ''' the grid through this handler.
    ''' </summary>
    Private Sub dtpSalesDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpSalesDate.ValueChanged
        If flgHJ = True Then
            Exit Sub
        End If
        If cmbSection.SelectedIndex >= 0 Then
            Call indicateSaralyTable()
        End If
    End Sub

    Private Sub btnNextDaySales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDaySales.Click
        ' Only the date changes here; the rebuild comes from the ValueChanged event that this
        ' assignment raises.
        dtpSalesDate.Value = dtpSalesDate.Value.AddDays(1)
    End Sub

    Private Sub btnPreDaySales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreDaySales.Click
        dtpSalesDate.Value = dtpSalesDate.Value.AddDays(-1)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid for the selected section and date: columns first, then one row per
    ''' staff member and one subtotal row per classification group, plus a final subtotal. It opens
    ''' one connection that is reused for every staff member's time-band query.
    ''' </summary>
    Private Sub indicateSaralyTable()

        ' Nine columns. Name is the key used to address cells below, and HjName is the header
        ' text.
        HyoujiItemSuu = 9
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        HyoujiItem(0).Name = "StaffCode"
        HyoujiItem(1).Name = "StaffName"
        HyoujiItem(2).Name = "ClassifyName"
        HyoujiItem(3).Name = "労働時間"
        HyoujiItem(4).Name = "土曜該当"
        HyoujiItem(5).Name = "休日該当"
        HyoujiItem(6).Name = "基本給"
        HyoujiItem(7).Name = "割増給"
        HyoujiItem(8).Name = "土日割増"

        HyoujiItem(0).HjName = "コード"
        HyoujiItem(1).HjName = "従業員名"
        HyoujiItem(2).HjName = "従業形態"
        HyoujiItem(3).HjName = "労働時間"
        HyoujiItem(4).HjName = "土曜該当"
        HyoujiItem(5).HjName = "休日該当"
        HyoujiItem(6).HjName = "基本給"
        HyoujiItem(7).HjName = "割増給"
        HyoujiItem(8).HjName = "土日割増"

        Dim ii As Integer = 0
        Dim sqlCnct As Object
        Dim reader As Object
        Dim sqlComm As Object
        Dim adp As Object
        Dim ds As DataSet
        Dim sectionUpNomalDayWithHoliday As Integer

        ' Defaults for every column: read-only, visible, right-aligned, 80 wide, with IME
        ' disabled. The following lines override the first three columns.
        For ii = 0 To HyoujiItemSuu - 1
            HyoujiItem(ii).Type = 0
            HyoujiItem(ii).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(ii).ReadOn = True
            HyoujiItem(ii).Haba = 80
            HyoujiItem(ii).Hyouji = True
            HyoujiItem(ii).IME = ImeMode.Disable
        Next ii

        ' Code and name are frozen so they stay visible while the pay columns scroll horizontally.
        HyoujiItem(0).float = True
        HyoujiItem(1).float = True
        HyoujiItem(0).Haba = 60
        HyoujiItem(1).Haba = 100
        HyoujiItem(2).Haba = 100
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft
        HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleLeft

        ' The columns are discarded and rebuilt from HyoujiItem on each call.
        grdMain.Columns.Clear()
        Call SetupGrid(grdMain)

        '従業員情報を取得
        Dim sql As String = "SELECT DISTINCT data_RecordTime.StaffID"
        ' DISTINCT gives one row per staff member who has at least one undeleted record on the
        ' day, however many records they have. The LEFT JOIN keeps staff whose ClassifyID has no
        ' mst_Classify row.
        sql &= ", mst_Staff.StaffCode, mst_Staff.StaffName"
        sql &= ", mst_Staff.SaralyType"
        sql &= ", mst_Staff.baseJikyuu"
        sql &= ", mst_Staff.UseStaffTimeZone"
        sql &= ", mst_Staff.addUsualUpWithHoliday"
        sql &= ", mst_Staff.ClassifyID"
        sql &= ", mst_Classify.ClassifyName"
        sql &= ", mst_Staff.sortOrder"
        sql &= ", mst_Classify.sortOrder"

        sql &= " FROM ((data_RecordTime"
        sql &= " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_RecordTime.StaffID)"
        sql &= " LEFT JOIN mst_Classify ON mst_Classify.ClassifyID = mst_Staff.ClassifyID)"
        sql &= " WHERE data_RecordTime.flgDelete = 0"
        ' This is the staff member's section, not a column of the record, so records count by the
        ' staff member's current section.
        sql &= " AND mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata
        Select Case DBType
            ' For DBType 2, records are compared against quoted short-date strings; otherwise
            ' against OLE Automation day numbers. In both cases the range runs from midnight of
            ' the day up to, but not including, midnight of the next day. As day numbers, day D
            ' midnight is a whole number N, so the range is N up to N + 1.
            Case 2  '※sqlServer用
                sql &= " AND data_RecordTime.recordDate >= '" & CDate(dtpSalesDate.Value.ToShortDateString & " 00:00:00").ToShortDateString & "'"
                sql &= " AND data_RecordTime.recordDate < '" & CDate(dtpSalesDate.Value.AddDays(1).ToShortDateString & " 00:00:00").ToShortDateString & "'"
            Case Else
                sql &= " AND data_RecordTime.recordDate >= " & CDate(dtpSalesDate.Value.ToShortDateString & " 00:00:00").ToOADate.ToString
                sql &= " AND data_RecordTime.recordDate < " & CDate(dtpSalesDate.Value.AddDays(1).ToShortDateString & " 00:00:00").ToOADate.ToString
        End Select

        ' Ordering by classification first keeps each group contiguous. The subtotal logic below
        ' closes a group only when ClassifyID changes, so a scattered group would get several
        ' subtotal rows.
        sql &= " ORDER BY mst_Classify.sortOrder, mst_Staff.sortOrder"

        '＊＊データアダプタの作成 
        Select Case DBType
            Case DBTypes.SQLite
                ' The data adapter opens and closes its own connection for Fill, separate from
                ' sqlCnct below.
                adp = New System.Data.SQLite.SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                adp = New System.Data.OleDb.OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                adp = New System.Data.SqlClient.SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        ds = New DataSet
        adp.fill(ds)

        ' Saved because the loop overwrites the field per staff member, and staff without their
        ' own time zones must fall back to this value.
        sectionUpNomalDayWithHoliday = upNomalDayWithHoliday
        '接続オブジェクト作成
        Select Case DBType
            Case DBTypes.SQLite
                sqlCnct = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                sqlCnct = New System.Data.OleDb.OleDbConnection
            Case Else
                sqlCnct = New System.Data.SqlClient.SqlConnection
        End Select
        '接続オブジェクトのプロパティ設定
        sqlCnct.ConnectionString = pbl_strConnectionString
        sqlCnct.Open()

        ' Running totals for the current classification group, reset at each group change.
        Dim classifyIDWork As Integer = 0
        Dim classifyNameWork As String = ""
        Dim totalTimeWork As Double = 0
        Dim totalSaturdayWork As Double = 0
        Dim totalHoliem As Double = 0
        Dim totalBaseSalary As Integer = 0
        Dim totalUpSalary As Integer = 0
        Dim totalHolidayUpSalary As Integer = 0

        For ii = 0 To ds.Tables(0).Rows.Count - 1
            ' classifyIDWork starts at 0, so the first row starts a group without emitting a
            ' subtotal. A group whose summed hours are 0 gets no subtotal row.
            If classifyIDWork <> CInt(ds.Tables(0).Rows(ii)("ClassifyID")) Then
                If totalTimeWork > 0 Then
                    grdMain.RowCount += 1
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("StaffName").Value = "合計"
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("ClassifyName").Value = classifyNameWork
                    ' The format "###.#0" gives 7.5 as "7.50" and 0.25 as ".25", with no leading
                    ' zero.
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("労働時間").Value = totalTimeWork.ToString("###.#0")
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("土曜該当").Value = totalSaturdayWork.ToString("###.#0")
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("休日該当").Value = totalHoliem.ToString("###.#0")
                    ' In the format, the doubled backslash in the VB literal becomes an escaped
                    ' literal backslash before the digits, so 12345 shows as "\12,345" and 0 shows
                    ' as just "\".
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("基本給").Value = totalBaseSalary.ToString("\\###,###")
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("割増給").Value = totalUpSalary.ToString("\\###,###")
                    grdMain.Rows(grdMain.Rows.Count - 1).Cells("土日割増").Value = totalHolidayUpSalary.ToString("\\###,###")
                End If
                ' The group key and label are taken from the first row of the new group.
                classifyIDWork = ds.Tables(0).Rows(ii)("ClassifyID")
                classifyNameWork = ds.Tables(0).Rows(ii)("ClassifyName")
                totalTimeWork = 0
                totalSaturdayWork = 0
                totalHoliem = 0
                totalBaseSalary = 0
                totalUpSalary = 0
                totalHolidayUpSalary = 0
            End If

            '===データセット
            '給与体系
            Dim StaffSaralyType As Integer = ds.Tables(0).Rows(ii)("SaralyType")
            '基本時給
            Dim StaffBaseSaraly As Integer = ds.Tables(0).Rows(ii)("baseJikyuu")
            'スタッフごとの割り増し設定の有無
            Dim StaffUseTimeZone As Boolean = ds.Tables(0).Rows(ii)("UseStaffTimeZone")
            ' Staff with their own time zones use their own holiday-uplift flag; everyone else
            ' gets the section's.
            If StaffUseTimeZone Then
                upNomalDayWithHoliday = ds.Tables(0).Rows(ii)("addUsualUpWithHoliday")
            Else
                upNomalDayWithHoliday = sectionUpNomalDayWithHoliday
            End If

            ' The staff row is added before calculation. If mkTimeContentsFromRec does not return
            ' 1, its time and pay cells stay empty and nothing is added to the group totals.
            grdMain.RowCount += 1

            grdMain.Rows(grdMain.Rows.Count - 1).Cells("StaffCode").Value = ds.Tables(0).Rows(ii)("StaffCode")
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("StaffName").Value = ds.Tables(0).Rows(ii)("StaffName")
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("ClassifyName").Value = ds.Tables(0).Rows(ii)("ClassifyName")

            'タイムカードの情報を取得
            cls_timeCard.zoneTime = Nothing
            cls_timeCard.zoneTimeSuu = 0

            sql = "SELECT * FROM data_TimeBand"
            ' Bands come from the staff member's own rows when they use their own time zones,
            ' otherwise from the section's. Ordering by startTime keeps the zones in time order.
            If StaffUseTimeZone Then
                sql &= " WHERE StaffID = " & ds.Tables(0).Rows(ii)("StaffID")
            Else
                sql &= " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
            End If

            sql &= " ORDER BY startTime"
            Select Case DBType
                Case DBTypes.SQLite
                    sqlComm = New System.Data.SQLite.SQLiteCommand(sql, sqlCnct)
                Case DBTypes.Access
                    sqlComm = New System.Data.OleDb.OleDbCommand(sql, sqlCnct)
                Case Else
                    sqlComm = New System.Data.SqlClient.SqlCommand(sql, sqlCnct)
            End Select
            'データ取得コマンド実行

            reader = sqlComm.ExecuteReader

            While reader.read
                ' The array grows by one element per band, so zoneTimeSuu always equals the number
                ' of bands loaded. With no bands, zoneTime stays Nothing and the count stays 0.
                ReDim Preserve cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu)
                cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu).ZoneStt = reader.item("startTime")
                cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu).upPat = reader.item("upPat")
                cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu).upValue = reader.item("upValue")
                cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu).holydayUpPat = reader.item("holydayUpPat")
                cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu).holydayUpValue = reader.item("holydayUpValue")
                cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu).SaturdayUpPat = reader.item("SaturdayUpPat")
                cls_timeCard.zoneTime(cls_timeCard.zoneTimeSuu).SaturdayUpValue = reader.item("SaturdayUpValue")
                cls_timeCard.zoneTimeSuu += 1
            End While

            'インスタンス破棄
            reader.close()

            ' Start and end are both midnight of the selected day, so one day is calculated. Only
            ' a return value of 1 shows and totals the figures.
            If cls_timeCard.mkTimeContentsFromRec( _
                    CDate(dtpSalesDate.Value.ToShortDateString & " 00:00:00"), _
                    CDate(dtpSalesDate.Value.ToShortDateString & " 00:00:00"), _
                    cmbSection.SelectedItem.itemdata, _
                    ds.Tables(0).Rows(ii)("StaffID"), _
                    MidnightHour, marumePat, _
                    doCutStt, _
                    doCutEnd, _
                    doCutSttBySched, _
                    doCutEndBySched, _
                    zangyouJudgeTime, cutSttTime, cutEndTime, doKyukeiEveryRound, _
                    StaffSaralyType, StaffBaseSaraly, _
                    useDetailUpPat, _
                    If(upNomalDayWithHoliday = 0, False, True), _
                    StaffUseTimeZone, _
                    holydayUpPatSec, saturdayUpPatSec, holydayUpValueSec, saturdayUpValueSec, _
                    zangyouUpPat, zangyouUpValue) = 1 Then

                ' Per-zone results are summed across all bands. For zones of 6.0 and 2.5 hours,
                ' the Time cell shows "8.50". Hours are summed as Double, pay as Integer.
                Dim TimeKongWork As Double = 0
                Dim SaturdayKongWork As Double = 0
                Dim HoliemKongWork As Double = 0

                Dim SaralyWork As Integer = 0
                Dim SaraluUpWork As Integer = 0
                Dim SaraluHolieUpWork As Integer = 0

                For iii = 0 To cls_timeCard.zoneTimeSuu - 1
                    TimeKongWork += cls_timeCard.zoneTime(iii).ZoneTime
                    SaturdayKongWork += cls_timeCard.zoneTime(iii).ZoneSaturday
                    HoliemKongWork += cls_timeCard.zoneTime(iii).ZoneSunday
                    SaralyWork += cls_timeCard.zoneTime(iii).baseSaraly
                    SaraluUpWork += cls_timeCard.zoneTime(iii).zoneUpSaraly
                    SaraluHolieUpWork += cls_timeCard.zoneTime(iii).holydayUpSaraly
                Next

                ' The staff figures are added to the open group's totals.
                totalTimeWork += TimeKongWork
                totalSaturdayWork += SaturdayKongWork
                totalHoliem += HoliemKongWork
                totalBaseSalary += SaralyWork
                totalUpSalary += SaraluUpWork
                totalHolidayUpSalary += SaraluHolieUpWork

                grdMain.Rows(grdMain.Rows.Count - 1).Cells("労働時間").Value = TimeKongWork.ToString("###.#0")
                grdMain.Rows(grdMain.Rows.Count - 1).Cells("土曜該当").Value = SaturdayKongWork.ToString("###.#0")
                grdMain.Rows(grdMain.Rows.Count - 1).Cells("休日該当").Value = HoliemKongWork.ToString("###.#0")
                grdMain.Rows(grdMain.Rows.Count - 1).Cells("基本給").Value = SaralyWork.ToString("\\###,###")
                grdMain.Rows(grdMain.Rows.Count - 1).Cells("割増給").Value = SaraluUpWork.ToString("\\###,###")
                grdMain.Rows(grdMain.Rows.Count - 1).Cells("土日割増").Value = SaraluHolieUpWork.ToString("\\###,###")
            End If

        Next ii

        ' Leaves the field holding the section value again for the next rebuild.
        upNomalDayWithHoliday = sectionUpNomalDayWithHoliday

        ' The last group never sees a ClassifyID change, so its subtotal is written here after the
        ' loop.
        If totalTimeWork > 0 Then
            grdMain.RowCount += 1
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("StaffName").Value = "合計"
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("ClassifyName").Value = classifyNameWork
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("労働時間").Value = totalTimeWork.ToString("###.#0")
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("土曜該当").Value = totalSaturdayWork.ToString("###.#0")
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("休日該当").Value = totalHoliem.ToString("###.#0")
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("基本給").Value = totalBaseSalary.ToString("\\###,###")
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("割増給").Value = totalUpSalary.ToString("\\###,###")
            grdMain.Rows(grdMain.Rows.Count - 1).Cells("土日割増").Value = totalHolidayUpSalary.ToString("\\###,###")
        End If

        'インスタンス破棄
        sqlCnct.Close()

    End Sub

    ''' <summary>
    ''' Creates one column per HyoujiItem entry, in array order. Type 0 makes a text box column and
    ''' Type 1 a check box column. The column Name is the key indicateSaralyTable uses to address
    ''' cells.
    ''' </summary>
    Private Sub SetupGrid(ByVal dgv As DataGridView)
        Dim ii As Integer
        Dim column As DataGridViewColumn
        Dim flgCombo As Boolean

        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        ' Columns are created by hand from HyoujiItem rather than generated from data.
        dgv.AutoGenerateColumns = False
        dgv.AutoSize = False

        For ii = 0 To HyoujiItemSuu - 1
            Select Case HyoujiItem(ii).Type
                Case 0
                    flgCombo = False
                    column = New DataGridViewTextBoxColumn
                Case 1
                    flgCombo = False
                    column = New DataGridViewCheckBoxColumn
            End Select
            If flgCombo = False Then
                column.Frozen = HyoujiItem(ii).float
                column.DataPropertyName = HyoujiItem(ii).Name
                column.Name = HyoujiItem(ii).Name
                column.HeaderText = HyoujiItem(ii).HjName
                column.CellTemplate.Style.Alignment = HyoujiItem(ii).Align
                column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                column.Width = HyoujiItem(ii).Haba
                column.ReadOnly = HyoujiItem(ii).ReadOn
                column.Visible = HyoujiItem(ii).Hyouji
                ' Header clicks do not reorder rows, so each subtotal row stays directly after its
                ' group's staff rows.
                column.SortMode = DataGridViewColumnSortMode.NotSortable
                dgv.Columns.Add(column)
            End If
        Next ii

    End Sub

    ''' <summary>
    ''' Writes the visible grid columns as CSV to a file the user picks, replacing any existing
    ''' file.
    ''' </summary>
    Private Sub btnCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSV.Click
        Dim sfd As New SaveFileDialog()
        'デフォルトの拡張子を設定    
        sfd.DefaultExt = ".csv"
        '[ファイルの種類]に表示される選択肢を指定
        sfd.Filter = "csvファイル(*.csv)|*.csv"
        Dim ii As Integer
        Dim jj As Integer

        sfd.FilterIndex = 1

        'ダイアログを表示する 
        If sfd.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        Else
            If sfd.FileName = "" Then
                MsgBox("書き出しファイルが指定されていません")
                Exit Sub
            End If
        End If
        Me.Cursor = Cursors.WaitCursor

        Dim CSVDataWork As String = ""
        ' Every header name and cell is wrapped in double quotes and followed by a comma, so every
        ' line, including data lines, ends with a trailing comma, for example "A","B",.
        For ii = 0 To HyoujiItemSuu - 1
            If HyoujiItem(ii).Hyouji Then
                CSVDataWork &= """" & HyoujiItem(ii).HjName & ""","
            End If
        Next
        CSVDataWork &= vbCrLf

        ' The header creates or truncates the file and the data rows follow it, in Shift_JIS (code
        ' page 932) as FileOpen writes on Japanese Windows.
        Dim sw As New System.IO.StreamWriter(sfd.FileName, False, System.Text.Encoding.GetEncoding(932))
        sw.Write(CSVDataWork)

        CSVDataWork = ""

        ' Cells are read by position jj, which matches the HyoujiItem index because SetupGrid
        ' added columns in that order. Empty cells become "" because Convert.ToString turns
        ' Nothing into an empty string.
        For ii = 0 To grdMain.Rows.Count - 1

            For jj = 0 To HyoujiItemSuu - 1
                If HyoujiItem(jj).Hyouji Then
                    ' Embedded quotes are doubled, so the value a"b is written as "a""b",.
                    CSVDataWork &= """" & Convert.ToString(grdMain.Rows(ii).Cells(jj).Value).Replace("""", """""") & ""","
                End If
            Next

            ' No line break is added when writing, so CRLF is appended by hand.
            CSVDataWork &= vbCrLf
            sw.Write(CSVDataWork)
            CSVDataWork = ""
        Next ii
        ' Closing the writer flushes the buffered text to the file before the completion message
        ' is shown.
        sw.Close()
        Me.Cursor = Cursors.Default
        MsgBox("ファイルを作成しました")
    End Sub

End Class
