' Builds a salary summary grid for a chosen section and month range, reading from SQLite, Access
' or SQL Server depending on DBType, and can export the grid to CSV. Picking a section loads its
' closing days into DrCloseDay and refills the staff list; picking a staff member, or checking
' chkSumByStaff, runs IndicateTable. IndicateTable runs up to four queries, merges them into
' indiTable and fills HyoujiItem, which SetupGrid and btnCSV_Click both read by the same index.
' The section must be selected before IndicateTable runs, because the per-month rows rely on
' DrCloseDay. Changing the month range saves it through SaveSpan before the table is redrawn.
Imports System.Data.sqlclient

Public Class frmSpanSalaryList

    ''' <summary>
    ''' Declared as Object so one late-bound variable can hold a SQLite, OleDb or SqlClient adapter;
    ''' each query in this class replaces it before calling fill.
    ''' </summary>
    Dim dataAdapter As Object
    ''' <summary>
    ''' Closing-day rows of the selected section, sorted by CloseDay; set by
    ''' cmbSection_SelectedIndexChanged and read by IndicateTable to produce one grid row per
    ''' closing day per month.
    ''' </summary>
    Dim DrCloseDay() As DataRow
    ''' <summary>
    ''' Table bound to the grid through bindSource; rebuilt from scratch on every IndicateTable
    ''' call, and every column is a String.
    ''' </summary>
    Dim indiTable As DataTable
    ''' <summary>
    ''' Set from the forKoujo = 0 item count in IndicateTable and used to compute HyoujiItem
    ''' positions after the allowance columns.
    ''' </summary>
    Private TeateSuu As Integer     '手当項目の数
    Private KoujoSuu As Integer     '控除項目の数
    ''' <summary>
    ''' Name is the indiTable column and grid column name, HjName is the header text, Type chooses
    ''' text (0) or checkbox (1) column, Haba is the width, ReadOn, Hyouji and float set read-only,
    ''' visibility and Frozen; Hyouji also decides which columns go into the CSV.
    ''' </summary>
    Private Structure St_InCode     '表示項目の定義
        Dim Name As String
        Dim HjName As String
        Dim Type As Integer
        Dim Haba As Integer
        Dim Align As DataGridViewContentAlignment
        Dim ReadOn As Boolean
        Dim Hyouji As Boolean
        Dim IME As ImeMode
        Dim SQL As String           'ComboBoxならIEMに成り、この文字列を引数にしてコンボ設定する
        Dim DispM As String 'SQLに含まれない項目名のときSQL構文ココにで設定
        Dim ComVal As String
        Dim DtSorce As DataTable    'ComboBoxならSQL実行結果登録
        Dim float As Boolean    '固定列設定
        Dim underPeriodDo As Boolean '補正係数処理
        Dim kirisute As Boolean
        Dim addDoller As Boolean 'ドル記号
    End Structure

    ''' <summary>
    ''' One entry per grid column, in the same order as the indiTable columns; btnCSV_Click relies
    ''' on entry j matching grid column j.
    ''' </summary>
    Private HyoujiItem() As St_InCode

    ''' <summary>
    ''' Always 14 + TeateSuu + KoujoSuu after IndicateTable: 7 leading columns, 2 allowance totals
    ''' and 5 trailing totals.
    ''' </summary>
    Private HyoujiItemSuu As Integer
    ''' <summary>
    ''' Kept for the form's lifetime; IndicateTable only swaps its DataSource to the new indiTable.
    ''' </summary>
    Dim bindSource As New BindingSource()


#Region "コンボボックス・リストセット"
    'コンボボックスセット
    Private Sub ComboSET(ByVal toCmb As ComboBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        ' Builds SELECT * FROM motoTable with an optional WHERE from Sonota, ordered by sortOrder
        ' when Hyoujijun is True; each row becomes a MyList of display text strField and ID
        ' IDField.
        Dim sql As String
        sql = "SELECT * FROM " & motoTable
        If Sonota <> "" Then sql = sql & " WHERE " & Sonota
        If Hyoujijun = True Then
            sql = sql & " ORDER BY sortOrder;"
        Else
            sql = sql & ";"
        End If

        Dim cn As Object
        ' The same three-way switch on DBType appears before every connection, command and adapter
        ' in this class, so all database access stays provider-neutral.
        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection
            Case Else
                cn = New SqlClient.SqlConnection
        End Select
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()

        Dim myCmd As Object
        Select Case DBType
            Case DBTypes.SQLite
                myCmd = New SQLite.SQLiteCommand(sql, cn)
            Case DBTypes.Access
                myCmd = New OleDb.OleDbCommand(sql, cn)
            Case Else
                myCmd = New SqlClient.SqlCommand(sql, cn)
        End Select

        Dim dr As Object
        dr = myCmd.ExecuteReader
        toCmb.Items.Clear()     'コンボボックスクリア
        ' With Subete True, one placeholder item is put at index 0, ahead of the table rows,
        ' chosen by subeteType; the Huka case uses ID -1, the others 0.
        If Subete = True Then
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

        If dr.HasRows = True Then
            Do While dr.Read = True
                toCmb.Items.Add(New MyList(dr.Item(strField).ToString(), dr.Item(IDField).ToString, ""))
                ' Late-bound comparison of the row ID with matchID; the last matching row becomes
                ' the selection.
                If dr.Item(IDField) = matchID Then toCmb.SelectedIndex = toCmb.Items.Count - 1
            Loop
        End If
        dr.Close()
        cn.Close()

        ' A matchID of 0 selects the first item, which is the placeholder when Subete is True, or
        ' the first table row otherwise.
        If matchID = 0 And toCmb.Items.Count > 0 Then
            toCmb.SelectedIndex = 0
        End If
    End Sub


    'リストボックスへの表示セット
    Private Sub listSet(ByVal toLst As ListBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        ' Same query and fill as ComboSET, but for a ListBox, and with no Huka placeholder.
        Dim sql As String
        sql = "SELECT * FROM " & motoTable
        If Sonota <> "" Then sql = sql & " WHERE " & Sonota
        If Hyoujijun = True Then
            sql = sql & " ORDER BY sortOrder;"
        Else
            sql = sql & ";"
        End If

        Dim cn As Object
        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection
            Case Else
                cn = New SqlClient.SqlConnection
        End Select
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()

        Dim myCmd As Object
        Select Case DBType
            Case DBTypes.SQLite
                myCmd = New SQLite.SQLiteCommand(sql, cn)
            Case DBTypes.Access
                myCmd = New OleDb.OleDbCommand(sql, cn)
            Case Else
                myCmd = New SqlClient.SqlCommand(sql, cn)
        End Select

        Dim dr As Object
        dr = myCmd.ExecuteReader
        toLst.Items.Clear()     'リストアイテムクリア
        If Subete = True Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toLst.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toLst.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toLst.Items.Add(New MyList("選択して下さい", 0, ""))
            End Select
        End If
        If dr.HasRows = True Then
            Do While dr.Read = True
                toLst.Items.Add(New MyList(dr.Item(strField).ToString(), dr.Item(IDField).ToString, ""))
                If dr.Item(IDField) = matchID Then toLst.SelectedIndex = toLst.Items.Count - 1
            Loop
        End If
        dr.Close()
        cn.Close()
        ' Unlike ComboSET, a matchID of 0 leaves the list with no selection; callers such as
        ' showStaffList choose the item themselves.
        If matchID = 0 Then toLst.SelectedIndex = -1
    End Sub


#End Region

    'フォームロード時
    Private Sub frmSpanSalaryList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Fills the primary screen width and its height minus 50 pixels, then sizes the grid and
        ' staff list to leave a 40 pixel bottom margin.
        Me.Left = 0
        Me.Top = 0
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 50

        grdMain.Height = Me.Height - grdMain.Top - 40
        lstStaff.Height = Me.Height - lstStaff.Top - 40
        ' The grid's right margin equals its left offset.
        grdMain.Width = Me.Width - grdMain.Left - grdMain.Left
        btnClose.Left = Me.Width - btnClose.Width - 10

        '保存されている集計期間をテキストボックスにセットする
        txtYearFrom.Text = pbl_YearSpanFrom.ToString
        txtYearTo.Text = pbl_YearSpanTo.ToString
        txtMonthFrom.Text = pbl_MonthSpanFrom.ToString
        txtMonthTo.Text = pbl_MonthSpanTo.ToString

        '部署名取得
        ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
        ' The combined entry has ID 0; the handlers treat SectionID 0 as every section, grouped by
        ' StaffCode.
        cmbSection.Items.Add(New MyList("全部署合計", 0, ""))
        ' Setting index 0 selects the first real section and raises
        ' cmbSection_SelectedIndexChanged, which loads closing days and the staff list.
        If cmbSection.Items.Count > 0 Then cmbSection.SelectedIndex = 0


        ' chkIndicateStaff_CheckedChanged does nothing while flgHJ is True.
        flgHJ = False

    End Sub

    '部署名選択後
    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        Dim SQL As String

        ' Clearing the combo's items raises this event with index -1; this exits before any query.
        If cmbSection.SelectedIndex < 0 Then Exit Sub

        Dim cn As Object
        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection
            Case Else
                cn = New SqlClient.SqlConnection
        End Select
        Dim Cm As Object
        Dim dr As Object

        '締め日
        Dim simeBi As Integer
        Dim sitate As Integer

        SQL = "SELECT * FROM mst_Section"
        ' For the combined entry (ID 0) the closing days are taken from Items(0), the first
        ' section in sortOrder, since that entry has no section row of its own.
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            SQL = SQL & " WHERE SectionID = " & cmbSection.Items(0).itemdata.ToString
        Else
            SQL = SQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        End If
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        Select Case DBType
            Case DBTypes.SQLite
                Cm = New SQLite.SQLiteCommand(SQL, cn)
            Case DBTypes.Access
                Cm = New OleDb.OleDbCommand(SQL, cn)
            Case Else
                Cm = New SqlClient.SqlCommand(SQL, cn)
        End Select
        dr = Cm.ExecuteReader

        ' Only the first matching row is read; if none exists, simeBi and sitate stay 0.
        If dr.read Then
            simeBi = CInt(dr.item("closingDate"))
            sitate = CInt(dr.item("salaryDate"))
        End If
        dr.close()
        cn.close()

        ' Pulls the section's other closing/pay days; CloseDay drives the per-month rows built in
        ' IndicateTable.
        SQL = "SELECT CloseDay,SaralyDay FROM data_SectionDate "
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            SQL = SQL & " WHERE SectionID = " & cmbSection.Items(0).itemdata.ToString
        Else
            SQL = SQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        End If
        SQL = SQL & " ORDER BY CloseDay"

        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        Dim ds As New DataSet
        dataAdapter.fill(ds)


        ' The section's master closingDate is appended to its data_SectionDate rows, and the set
        ' is sorted again by CloseDay. A CloseDay present in both is kept once. If the section
        ' has no mst_Section row, simeBi and sitate stay 0.
        addOwnCloseDay(ds.Tables(0), simeBi, sitate)

        ' An empty filter with sort CloseDay returns every row in ascending closing-day order, so
        ' each month's rows appear in date order.
        DrCloseDay = ds.Tables(0).Select("", "CloseDay")

        ' Refilling the staff list selects its first entry, which in turn redraws the grid.
        showStaffList()

    End Sub

    '非表示社員もチェック時
    Private Sub chkIndicateStaff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIndicateStaff.CheckedChanged
        ' In sum-by-staff mode the grid is rebuilt directly, because the hidden-staff filter
        ' changes which staff rows IndicateTable lists.
        If flgHJ Then Exit Sub
        If chkSumByStaff.Checked Then
            IndicateTable()
        Else
            showStaffList()
        End If
    End Sub

    ''' <summary>
    ''' Fills lstStaff for the selected section and selects the first entry, which raises
    ''' lstStaff_SelectedIndexChanged and so IndicateTable.
    ''' </summary>
    Private Sub showStaffList()
        Dim cn As Object
        Dim Cm As Object
        Dim dr As Object

        '部署コンボコード０　全部署合算の時
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            '全部署合算の時
            '表示する人員を登録
            lstStaff.Items.Clear()

            Dim SQL As String

            ' One list row per StaffCode; the correlated subqueries choose the StaffID and
            ' StaffName of the row with the lowest sortOrder for that code, using LIMIT 1 on
            ' SQLite and TOP 1 elsewhere.
            SQL = "SELECT StaffCode"

            Select Case DBType
                Case DBTypes.SQLite
                    SQL = SQL & ", (SELECT staff.StaffID"
                Case Else
                    SQL = SQL & ", (SELECT TOP 1 staff.StaffID"
            End Select

            SQL = SQL & "   FROM mst_Staff AS staff"
            SQL = SQL & "   WHERE staff.StaffCode = mst_Staff.StaffCode"
            SQL = SQL & "   ORDER BY staff.sortOrder"
            If DBType = DBTypes.SQLite Then SQL = SQL & " LIMIT 1"
            SQL = SQL & " ) AS StaffID"

            Select Case DBType
                Case DBTypes.SQLite
                    SQL = SQL & ", (SELECT staff.StaffName"
                Case Else
                    SQL = SQL & ", (SELECT TOP 1 staff.StaffName"
            End Select

            SQL = SQL & "   FROM mst_Staff AS staff"
            SQL = SQL & "   WHERE staff.StaffCode = mst_Staff.StaffCode"
            SQL = SQL & "   ORDER BY staff.sortOrder"
            If DBType = DBTypes.SQLite Then SQL = SQL & " LIMIT 1"
            SQL = SQL & " ) AS StaffName"

            SQL = SQL & " FROM mst_Staff"
            ' Staff flagged notIndicate are hidden unless chkIndicateStaff is checked.
            If Not chkIndicateStaff.Checked Then
                SQL = SQL & " WHERE notIndicate = 0"
            End If

            SQL = SQL & " GROUP BY mst_Staff.StaffCode"
            Select Case DBType
                Case DBTypes.SQLite
                    cn = New SQLite.SQLiteConnection
                Case DBTypes.Access
                    cn = New OleDb.OleDbConnection
                Case Else
                    cn = New SqlClient.SqlConnection
            End Select
            cn.ConnectionString = pbl_strConnectionString
            cn.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Cm = New SQLite.SQLiteCommand(SQL, cn)
                Case DBTypes.Access
                    Cm = New OleDb.OleDbCommand(SQL, cn)
                Case Else
                    Cm = New SqlClient.SqlCommand(SQL, cn)
            End Select
            dr = Cm.ExecuteReader
            Do While dr.read
                ' The third MyList value holds the StaffCode, which IndicateTable later reads
                ' through SelectedItem.code to gather every StaffID sharing the code.
                lstStaff.Items.Add(New MyList(dr.item("StaffName").ToString, CInt(dr.item("StaffID").ToString), CStr(dr.item("StaffCode"))))
            Loop
            dr.close()
            cn.close()
        Else
            ' For a single section the list is filled by listSet; it leaves no selection, and the
            ' code below selects index 0.
            If chkIndicateStaff.Checked = True Then
                listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, ToriatukaiCode.NasiAri, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, 0)
            Else
                listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, ToriatukaiCode.NasiAri, "notIndicate = 0 AND SectionID = " & cmbSection.SelectedItem.itemdata.ToString, 0)
            End If
        End If

        ' Selecting the first staff member here raises lstStaff_SelectedIndexChanged, which
        ' redraws the grid.
        If lstStaff.Items.Count > 0 Then
            lstStaff.SelectedIndex = 0
        End If
    End Sub

    '個人選択後
    Private Sub lstStaff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStaff.SelectedIndexChanged
        ' Clearing the list raises this event with index -1, so nothing is drawn then.
        If lstStaff.SelectedIndex < 0 Then Exit Sub

        IndicateTable()

    End Sub

    '再表示クリック
    Private Sub btnReDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReDraw.Click

        Dim dtmFrom As Date
        Dim dtmTo As Date

        Try
            ' Validates the range by building the first day of each month from the text boxes; a
            ' CDate failure shows a message and returns before SaveSpan.
            dtmFrom = CDate(txtYearFrom.Text & "/" & txtMonthFrom.Text & "/1")
            dtmTo = CDate(txtYearTo.Text & "/" & txtMonthTo.Text & "/1")
        Catch ex As Exception
            MsgBox("日付が不正です")
            Exit Sub
        End Try

        '設定値保存
        SaveSpan()

        ' In sum-by-staff mode no staff selection is needed.
        If lstStaff.SelectedIndex >= 0 Or chkSumByStaff.Checked Then
            IndicateTable()
        Else
            MsgBox("スタッフが選択されていません")
            Exit Sub
        End If
    End Sub

    '前の期間クリック
    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        Dim norMonths As Integer
        Dim dtmFrom As Date
        Dim dtmTo As Date

        Try
            dtmFrom = CDate(txtYearFrom.Text & "/" & txtMonthFrom.Text & "/1")
            dtmTo = CDate(txtYearTo.Text & "/" & txtMonthTo.Text & "/1")
        Catch ex As Exception
            MsgBox("日付が不正です")
            Exit Sub
        End Try

        ' The span length in months, counting both ends, so the range moves back by its own
        ' length; for example, months 4 to 6 give 3 and become months 1 to 3.
        norMonths = DateDiff("m", dtmFrom, dtmTo) + 1
        txtYearFrom.Text = dtmFrom.AddMonths(-1 * norMonths).Year.ToString
        txtMonthFrom.Text = dtmFrom.AddMonths(-1 * norMonths).Month.ToString
        txtYearTo.Text = dtmTo.AddMonths(-1 * norMonths).Year.ToString
        txtMonthTo.Text = dtmTo.AddMonths(-1 * norMonths).Month.ToString

        '設定値保存
        SaveSpan()

        If lstStaff.SelectedIndex >= 0 Or chkSumByStaff.Checked Then
            IndicateTable()
        Else
            MsgBox("スタッフが選択されていません")
            Exit Sub
        End If
    End Sub

    '次の期間クリック
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim norMonths As Integer
        Dim dtmFrom As Date
        Dim dtmTo As Date

        Try
            dtmFrom = CDate(txtYearFrom.Text & "/" & txtMonthFrom.Text & "/1")
            dtmTo = CDate(txtYearTo.Text & "/" & txtMonthTo.Text & "/1")
        Catch ex As Exception
            MsgBox("日付が不正です")
            Exit Sub
        End Try

        ' Same span length as btnPre_Click, added instead of subtracted, so months 4 to 6 become
        ' months 7 to 9.
        norMonths = DateDiff("m", dtmFrom, dtmTo) + 1
        txtYearFrom.Text = dtmFrom.AddMonths(norMonths).Year.ToString
        txtMonthFrom.Text = dtmFrom.AddMonths(norMonths).Month.ToString
        txtYearTo.Text = dtmTo.AddMonths(norMonths).Year.ToString
        txtMonthTo.Text = dtmTo.AddMonths(norMonths).Month.ToString

        '設定値保存
        SaveSpan()

        If lstStaff.SelectedIndex >= 0 Or chkSumByStaff.Checked Then
            IndicateTable()
        Else
            MsgBox("スタッフが選択されていません")
            Exit Sub
        End If

    End Sub

    '設定値保存
    Private Sub SaveSpan()
        ' Val turns non-numeric text into 0; the values are stored in the shared pbl_ fields and
        ' written out by SaveIniFile.
        pbl_YearSpanFrom = CInt(Val(txtYearFrom.Text))
        pbl_YearSpanTo = CInt(Val(txtYearTo.Text))
        pbl_MonthSpanFrom = CInt(Val(txtMonthFrom.Text))
        pbl_MonthSpanTo = CInt(Val(txtMonthTo.Text))
        SaveIniFile()
    End Sub

    'クローズボタンクリック
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub IndicateTable()
        ' Single-staff mode needs a selected staff member; sum-by-staff mode does not.
        If lstStaff.SelectedIndex < 0 And chkSumByStaff.Checked = False Then Exit Sub

        Dim dsItem As DataSet
        Dim dataSet2 As DataSet
        Dim dataSet3 As DataSet
        Dim dsPerson As DataSet

        Dim SQL As String
        Dim dtmFrom As Date
        Dim dtmTo As Date
        Dim dtmSimeFrom As Date
        Dim dtmSimeTo As Date

        Try
            ' dtmFrom is the first day of the From month; dtmSimeTo is the last day of the To
            ' month, worked out as the first of the following month minus one day; for example, a
            ' To month of 6 gives the last day of month 6.
            dtmFrom = CDate(txtYearFrom.Text & "/" & txtMonthFrom.Text & "/1")
            dtmTo = CDate(txtYearTo.Text & "/" & txtMonthTo.Text & "/1")
            dtmSimeFrom = dtmTo.AddMonths(1) '締日末日
            dtmSimeTo = dtmSimeFrom.AddDays(-1) '最終締日
        Catch ex As Exception
            MsgBox("日付が不正です")
            Exit Sub
        End Try

        dsItem = New DataSet
        dataSet2 = New DataSet
        dataSet3 = New DataSet
        dsPerson = New DataSet

        ' dsPerson holds one row per staff member for sum-by-staff mode: grouped by StaffCode with
        ' StaffID 0 for all sections, or each staff row of the section with StaffCode left empty.
        If chkSumByStaff.Checked Then
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                '従業員別集計　全部署の時
                '表示する人員を登録
                lstStaff.Items.Clear()

                SQL = "SELECT StaffCode"

                SQL = SQL & ", 0 AS StaffID"


                Select Case DBType
                    Case DBTypes.SQLite
                        SQL = SQL & ", (SELECT staff.StaffName"
                    Case Else
                        SQL = SQL & ", (SELECT TOP 1 staff.StaffName"
                End Select

                SQL = SQL & "   FROM mst_Staff AS staff"
                SQL = SQL & "   WHERE staff.StaffCode = mst_Staff.StaffCode"
                SQL = SQL & "   ORDER BY staff.sortOrder"
                If DBType = DBTypes.SQLite Then SQL = SQL & " LIMIT 1"
                SQL = SQL & " ) AS StaffName"

                SQL = SQL & " FROM mst_Staff"
                If Not chkIndicateStaff.Checked Then
                    SQL = SQL & " WHERE notIndicate = 0"
                End If

                SQL = SQL & " GROUP BY mst_Staff.StaffCode"
            Else
                SQL = "SELECT StaffID, StaffName"
                SQL = SQL & ", '' AS StaffCode"
                SQL = SQL & " FROM mst_Staff"
                SQL = SQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
                If Not chkIndicateStaff.Checked Then
                    SQL = SQL & " AND notIndicate = 0"
                End If
            End If
            Select Case DBType
                Case DBTypes.SQLite
                    dataAdapter = New SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
                Case DBTypes.Access
                    dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
                Case Else
                    dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
            End Select

            dataAdapter.fill(dsPerson)
        End If


        '手当給与項目のリストをdataset に入れる
        If chkSumByStaff.Checked Then
            ' In sum-by-staff mode every non-deleted salary item becomes a column; otherwise only
            ' the items the selected staff member has with forBaseFlg = 1.
            SQL = "SELECT SalaryItemID, SalaryItemName, forKoujo"
            SQL = SQL & " FROM mst_SalaryItem"
            SQL = SQL & " WHERE mst_SalaryItem.flgDelete = 0"
        Else
            SQL = "SELECT DISTINCT data_SalaryForItem.SalaryItemID, mst_SalaryItem.SalaryItemName, mst_SalaryItem.forKoujo"
            SQL = SQL & " FROM data_SalaryForItem"
            SQL = SQL & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            SQL = SQL & " WHERE data_SalaryForItem.forBaseFlg = 1 "
            ' For all sections, the items come from the StaffID with the lowest sortOrder for the
            ' selected StaffCode; single quotes are doubled for the string literal.
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SQL = SQL & " AND data_SalaryForItem.StaffID = "
                Select Case DBType
                    Case DBTypes.SQLite
                        SQL = SQL & " (SELECT staff.StaffID"
                    Case Else
                        SQL = SQL & " (SELECT TOP 1 staff.StaffID"
                End Select
                SQL = SQL & "   FROM mst_Staff AS staff"
                SQL = SQL & "   WHERE staff.StaffCode = '" & Replace(CStr(lstStaff.SelectedItem.code), "'", "''") & "'"
                SQL = SQL & "   ORDER BY staff.sortOrder"
                If DBType = DBTypes.SQLite Then SQL = SQL & " LIMIT 1"
                SQL = SQL & " )"
            Else
                SQL = SQL & " AND data_SalaryForItem.StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            End If
            SQL = SQL & " AND mst_SalaryItem.flgDelete = 0"
        End If

        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        dataAdapter.fill(dsItem)


        '都度金額リストを作成する
        '別に取り出し処理だから個人別集計のときと同じ
        SQL = "SELECT "
        ' dataSet2 holds per-item amounts from forBaseFlg = 0 rows, keyed by item plus StaffCode
        ' or StaffID in sum mode, or plus appDate otherwise.
        SQL = SQL & " data_SalaryForItem.SalaryItemID"
        If chkSumByStaff.Checked Then
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SQL = SQL & ", mst_Staff.StaffCode"
            Else
                SQL = SQL & ", data_ReciptSaraly.StaffID"
            End If
        Else
            SQL = SQL & ", data_SalaryForItem.appDate"
        End If
        ' The sum is conditional: Access uses IIF(condition, a, b), the others CASE WHEN condition
        ' THEN a ELSE b END, built from the same fragments.
        SQL = SQL & ", SUM("
        If DBType = DBTypes.Access Then
            SQL = SQL & "IIF("
        Else
            SQL = SQL & "CASE WHEN"
        End If
        ' For all sections the salary type is read by a correlated subquery on StaffCode instead
        ' of the joined mst_Staff row.
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            SQL = SQL & "              mst_SalaryItem.forAnyTime = 1"
            SQL = SQL & "             OR (mst_SalaryItem.forTrafic = 1"
            SQL = SQL & "               AND (SELECT"
            If DBType <> DBTypes.SQLite Then
                SQL = SQL & "                     TOP 1"
            End If
            SQL = SQL & "                     staff.SaralyType FROM mst_Staff AS staff WHERE staff.StaffCode = mst_Staff.StaffCode"
            If DBType = DBTypes.SQLite Then
                SQL = SQL & "                     LIMIT 1"
            End If
            SQL = SQL & "                    ) <> 2"
            SQL = SQL & "             ) "
        Else
            '個人選択の時
            SQL = SQL & "              mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2) "
        End If
        If DBType = DBTypes.Access Then
            SQL = SQL & " ,"
        Else
            SQL = SQL & " THEN"
        End If
        ' Per-day items are multiplied by the worked days; for example, salary 500 with totalDays
        ' 20 adds 10000, while any other item adds just 500.
        SQL = SQL & " data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
        If DBType = DBTypes.Access Then
            SQL = SQL & " ,"
        Else
            SQL = SQL & " ELSE"
        End If
        SQL = SQL & " data_SalaryForItem.salary"
        If DBType = DBTypes.Access Then
            SQL = SQL & " )"
        Else
            SQL = SQL & " END"
        End If
        SQL = SQL & ") AS ISaraly"
        SQL = SQL & " FROM (((data_SalaryForItem"
        SQL = SQL & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID)"
        ' Joining on SaralyCloseDate = appDate matches each item amount to the pay record of the
        ' same closing date, which supplies totalDays.
        SQL = SQL & " INNER JOIN data_ReciptSaraly ON data_ReciptSaraly.StaffID = data_SalaryForItem.StaffID"
        SQL = SQL & "    AND data_ReciptSaraly.SaralyCloseDate = data_SalaryForItem.appDate)"
        SQL = SQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_SalaryForItem.StaffID)"
        SQL = SQL & " WHERE data_SalaryForItem.forBaseFlg = 0 "
        If Not chkSumByStaff.Checked Then
            '部署選択の時
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                ' Every StaffID that shares the selected StaffCode, as the totals below sum them.
                SQL = SQL & " AND data_SalaryForItem.StaffID IN "
                SQL = SQL & " (SELECT staff.StaffID"
                SQL = SQL & "   FROM mst_Staff AS staff"
                SQL = SQL & "   WHERE staff.StaffCode = '" & Replace(CStr(lstStaff.SelectedItem.code), "'", "''") & "'"
                SQL = SQL & " )"
            Else
                SQL = SQL & " AND data_SalaryForItem.StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            End If
        End If
        SQL = SQL & " AND mst_SalaryItem.flgDelete = 0"

        '日付を検索項目に加える
        If DBType = DBTypes.SQLServer Then
            ' SQL Server gets the date as a quoted string from Date.ToString; the other providers
            ' compare against the OLE Automation number, so the DataTable lookups below must
            ' encode dates the same way.
            SQL = SQL & " AND appDate >= '" & dtmFrom.ToString & "'"
            SQL = SQL & " AND appDate <= '" & dtmSimeTo.ToString & "'"
        Else
            SQL = SQL & " AND appDate >= " & dtmFrom.ToOADate.ToString
            SQL = SQL & " AND appDate <= " & dtmSimeTo.ToOADate.ToString
        End If

        ' The grouping keys must match the extra column chosen in the SELECT above.
        SQL = SQL & " GROUP BY"
        SQL = SQL & " data_SalaryForItem.SalaryItemID"
        If chkSumByStaff.Checked Then
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SQL = SQL & ", mst_Staff.StaffCode"
            Else
                SQL = SQL & ", data_ReciptSaraly.StaffID"
            End If
        Else
            SQL = SQL & ", data_SalaryForItem.appDate"
        End If

        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        dataAdapter.fill(dataSet2)


        '集計背は個人ごと日毎日付一覧にしておく
        SQL = "SELECT"
        ' dataSet3 holds the pay totals, one row per closing date in single-staff mode, or one row
        ' per StaffCode or StaffID in sum-by-staff mode.
        If Not chkSumByStaff.Checked Then
            SQL = SQL & " data_ReciptSaraly.SaralyCloseDate"
        Else
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SQL = SQL & " mst_Staff.StaffCode"
            Else
                SQL = SQL & " mst_Staff.StaffID"
            End If
        End If
        SQL = SQL & ", SUM(data_ReciptSaraly.totalDays) AS totalDays"
        SQL = SQL & ", SUM(data_ReciptSaraly.totalHours) AS totalHours"
        SQL = SQL & ", SUM(data_ReciptSaraly.BaseSaraly) AS BaseSaraly"
        SQL = SQL & ", SUM(data_ReciptSaraly.ZoneUpSaraly) AS ZoneUpSaraly"
        SQL = SQL & ", SUM(data_ReciptSaraly.HolydayUpSaraly) AS HolydayUpSaraly"
        SQL = SQL & ", SUM(data_ReciptSaraly.ZangyouSaraly) AS ZangyouSaraly"
        ' Allowance total is time-zone premium + holiday premium + overtime + totalTeateAll; the
        ' taxable version uses totalTeateForTax in place of totalTeateAll.
        SQL = SQL & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll) AS 手当合計"
        SQL = SQL & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateForTax) AS 課税対象手当"
        SQL = SQL & ", SUM(data_ReciptSaraly.totalKoujoAll) AS totalKoujoAll"
        SQL = SQL & ", SUM(data_ReciptSaraly.totalKoujoForTax) AS totalKoujoForTax"
        SQL = SQL & ", SUM(data_ReciptSaraly.Kazeigaku) AS Kazeigaku"
        SQL = SQL & ", SUM(data_ReciptSaraly.SyotokuTax) AS SyotokuTax"
        ' Net amount = allowance total + BaseSaraly - totalKoujoAll - SyotokuTax; for example,
        ' base 200000, allowances 30000, deductions 20000 and tax 5000 give 205000.
        SQL = SQL & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll"
        SQL = SQL & " + data_ReciptSaraly.BaseSaraly "
        SQL = SQL & " - data_ReciptSaraly.totalKoujoAll - data_ReciptSaraly.SyotokuTax) AS 総支給額"
        SQL = SQL & " FROM data_ReciptSaraly "
        If Not chkSumByStaff.Checked Then
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SQL = SQL & " WHERE data_ReciptSaraly.StaffID IN "
                SQL = SQL & " (SELECT StaffID FROM mst_Staff WHERE StaffCode = '" & Replace(CStr(lstStaff.SelectedItem.code), "'", "''") & "')"
            Else
                SQL = SQL & " WHERE data_ReciptSaraly.StaffID = "
                SQL = SQL & lstStaff.SelectedItem.itemdata.ToString
            End If
        Else
            '従業員別
            SQL = SQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_ReciptSaraly.StaffID"
        End If

        '日付を検索項目に加える
        If DBType = DBTypes.SQLServer Then
            ' In sum-by-staff mode there is no WHERE, so these AND conditions attach to the INNER
            ' JOIN's ON clause; in single-staff mode they extend the WHERE.
            SQL = SQL & " AND data_ReciptSaraly.SaralyCloseDate >= '" & dtmFrom.ToString & "'"
            SQL = SQL & " AND data_ReciptSaraly.SaralyCloseDate <= '" & dtmSimeTo.ToString & "'"
        Else
            SQL = SQL & " AND data_ReciptSaraly.SaralyCloseDate >= " & dtmFrom.ToOADate.ToString
            SQL = SQL & " AND data_ReciptSaraly.SaralyCloseDate <= " & dtmSimeTo.ToOADate.ToString
        End If


        ' Same grouping key as the first column of this SELECT.
        SQL = SQL & " GROUP BY "
        If Not chkSumByStaff.Checked Then
            SQL = SQL & " data_ReciptSaraly.SaralyCloseDate"
        Else
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SQL = SQL & " mst_Staff.StaffCode"
            Else
                SQL = SQL & " mst_Staff.StaffID"
            End If
        End If

        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        dataAdapter.fill(dataSet3)

        ' Column order here is the display order, and it must match the HyoujiItem positions set
        ' later; salary items are named "SI" plus their SalaryItemID.
        indiTable = New DataTable
        indiTable.Columns.Add("タイトル", Type.GetType("System.String"))
        indiTable.Columns.Add("労働日数", Type.GetType("System.String"))
        indiTable.Columns.Add("労働時間", Type.GetType("System.String"))
        indiTable.Columns.Add("基本給", Type.GetType("System.String"))
        indiTable.Columns.Add("時間帯割増", Type.GetType("System.String"))
        indiTable.Columns.Add("休日割増", Type.GetType("System.String"))
        indiTable.Columns.Add("残業手当", Type.GetType("System.String"))

        Dim Drs() As DataRow
        '手当部分の項目を作っていく
        Drs = dsItem.Tables(0).Select("forKoujo = 0")
        ' Allowance columns come first, then the two allowance totals, then the deduction items
        ' and the five trailing totals.
        TeateSuu = Drs.Length
        For i As Integer = 0 To Drs.Length - 1
            indiTable.Columns.Add("SI" & Drs(i).Item("SalaryItemID"), Type.GetType("System.String"))
        Next
        indiTable.Columns.Add("手当合計", Type.GetType("System.String"))
        indiTable.Columns.Add("課税対象手当", Type.GetType("System.String"))

        Drs = dsItem.Tables(0).Select("forKoujo = 1")
        KoujoSuu = Drs.Length
        For i As Integer = 0 To Drs.Length - 1
            indiTable.Columns.Add("SI" & Drs(i).Item("SalaryItemID"), Type.GetType("System.String"))
        Next
        indiTable.Columns.Add("控除合計", Type.GetType("System.String"))
        indiTable.Columns.Add("課税免除", Type.GetType("System.String"))
        indiTable.Columns.Add("課税対象額", Type.GetType("System.String"))
        indiTable.Columns.Add("所得税", Type.GetType("System.String"))
        indiTable.Columns.Add("総支給額", Type.GetType("System.String"))


        Dim kaishi As Date
        Dim owari As Date

        '１行目は基本給等からなる行を作る
        Dim topRow As DataRow
        ' In single-staff mode the outer loop walks month by month from the first of the From
        ' month, and the inner loop adds one row for each closing day in DrCloseDay.
        If Not chkSumByStaff.Checked Then
            kaishi = dtmFrom
            ' The end is copied into owari because dtmSimeTo is overwritten with each row's
            ' closing date inside the loop.
            owari = dtmSimeTo
            Do While kaishi <= owari
                For i As Integer = 0 To DrCloseDay.Length - 1
                    topRow = indiTable.NewRow

                    ' Closing days above 28 are treated as month end, so 31 in a 30-day month
                    ' becomes day 30; otherwise the day is used as is, for example 20 gives day 20
                    ' of the month.
                    If CInt(DrCloseDay(i).Item("CloseDay")) > 28 Then
                        '特殊締日の時
                        Dim tmpWork1 As Date
                        Dim tmpWork2 As Date
                        tmpWork1 = CDate(kaishi.ToString("yyyy/MM/1"))
                        tmpWork2 = tmpWork1.AddMonths(1)
                        dtmSimeTo = tmpWork2.AddDays(-1)

                        topRow.Item("タイトル") = dtmSimeTo.ToString("yyyy/MM/dd")
                    Else
                        dtmSimeTo = CDate(kaishi.ToString("yyyy/MM/") & DrCloseDay(i).Item("CloseDay").ToString)
                        topRow.Item("タイトル") = dtmSimeTo.ToString("yyyy/MM/dd")
                    End If

                    ' The lookup encodes the date the same way as the query filter, as a quoted
                    ' string for SQL Server or an OLE Automation number otherwise.
                    If DBType = DBTypes.SQLServer Then
                        Drs = dataSet3.Tables(0).Select("SaralyCloseDate = '" & dtmSimeTo.ToString & "'")
                    Else
                        Drs = dataSet3.Tables(0).Select("SaralyCloseDate = " & dtmSimeTo.ToOADate.ToString)
                    End If
                    ' A closing date with no pay record still gets a row, with only its title
                    ' filled in.
                    If Drs.Length > 0 Then  '明細がある場合
                        topRow.Item("労働日数") = Drs(0).Item("totalDays")
                        topRow.Item("労働時間") = Drs(0).Item("totalHours")
                        topRow.Item("基本給") = Drs(0).Item("BaseSaraly")
                        topRow.Item("時間帯割増") = Drs(0).Item("ZoneUpSaraly")
                        topRow.Item("休日割増") = Drs(0).Item("HolydayUpSaraly")
                        topRow.Item("残業手当") = Drs(0).Item("ZangyouSaraly")
                        topRow.Item("手当合計") = Drs(0).Item("手当合計")
                        topRow.Item("課税対象手当") = Drs(0).Item("課税対象手当")
                        topRow.Item("控除合計") = Drs(0).Item("totalKoujoAll")
                        topRow.Item("課税免除") = Drs(0).Item("totalKoujoForTax")
                        topRow.Item("課税対象額") = Drs(0).Item("Kazeigaku")
                        topRow.Item("所得税") = Drs(0).Item("SyotokuTax")
                        topRow.Item("総支給額") = Drs(0).Item("総支給額")

                        '給与項目一つ一つについて
                        Drs = dsItem.Tables(0).Select("")
                        ' Each item column is filled from dataSet2 where the SalaryItemID and
                        ' appDate match; items with no amount stay empty.
                        For ii As Integer = 0 To Drs.Length - 1
                            Dim readRows() As DataRow
                            readRows = dataSet2.Tables(0).Select("SalaryItemID = " & Drs(ii).Item("SalaryItemID") & " AND appDate= " & If(DBType = DBTypes.SQLServer, "'" & dtmSimeTo.ToString & "'", dtmSimeTo.ToOADate.ToString))
                            If readRows.Length > 0 Then
                                topRow.Item("SI" & Drs(ii).Item("SalaryItemID")) = readRows(0).Item("ISaraly")
                            End If
                        Next
                    End If

                    indiTable.Rows.Add(topRow)


                Next
                kaishi = kaishi.AddMonths(1)
            Loop
        Else
            '従業員別集計
            Dim Di As Integer
            ' One row per dsPerson entry titled with the staff name, matched to dataSet3 and
            ' dataSet2 by StaffCode for all sections or by StaffID otherwise.
            For Di = 0 To dsPerson.Tables(0).Rows.Count - 1
                topRow = indiTable.NewRow
                topRow.Item("タイトル") = dsPerson.Tables(0).Rows(Di).Item("StaffName")
                If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                    Drs = dataSet3.Tables(0).Select("StaffCode = '" & dsPerson.Tables(0).Rows(Di).Item("StaffCode") & "'")
                Else
                    Drs = dataSet3.Tables(0).Select("StaffID = " & dsPerson.Tables(0).Rows(Di).Item("StaffID"))
                End If
                If Drs.Length > 0 Then  '明細がある場合
                    topRow.Item("労働日数") = Drs(0).Item("totalDays")
                    topRow.Item("労働時間") = Drs(0).Item("totalHours")
                    topRow.Item("基本給") = Drs(0).Item("BaseSaraly")
                    topRow.Item("時間帯割増") = Drs(0).Item("ZoneUpSaraly")
                    topRow.Item("休日割増") = Drs(0).Item("HolydayUpSaraly")
                    topRow.Item("残業手当") = Drs(0).Item("ZangyouSaraly")
                    topRow.Item("手当合計") = Drs(0).Item("手当合計")
                    topRow.Item("課税対象手当") = Drs(0).Item("課税対象手当")
                    topRow.Item("控除合計") = Drs(0).Item("totalKoujoAll")
                    topRow.Item("課税免除") = Drs(0).Item("totalKoujoForTax")
                    topRow.Item("課税対象額") = Drs(0).Item("Kazeigaku")
                    topRow.Item("所得税") = Drs(0).Item("SyotokuTax")
                    topRow.Item("総支給額") = Drs(0).Item("総支給額")

                    '給与項目一つ一つについて
                    Drs = dsItem.Tables(0).Select("")
                    For ii As Integer = 0 To Drs.Length - 1
                        Dim readRows() As DataRow
                        ' The key here must match the grouping key used in the dataSet2 query.
                        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                            readRows = dataSet2.Tables(0).Select("SalaryItemID = " & Drs(ii).Item("SalaryItemID") & " AND StaffCode = '" & dsPerson.Tables(0).Rows(Di).Item("StaffCode") & "'")
                        Else
                            readRows = dataSet2.Tables(0).Select("SalaryItemID = " & Drs(ii).Item("SalaryItemID") & " AND StaffID = " & dsPerson.Tables(0).Rows(Di).Item("StaffID"))
                        End If
                        If readRows.Length > 0 Then
                            topRow.Item("SI" & Drs(ii).Item("SalaryItemID")) = readRows(0).Item("ISaraly")
                        End If
                    Next
                End If

                indiTable.Rows.Add(topRow)

            Next

        End If


        '表示項目の定義
        '間に手当等を挟むので、構造体を繰り返し文で全ては処理できない
        '手当の数xDo Loop
        HyoujiItemSuu = 7 + 7 + TeateSuu + KoujoSuu

        ' Example: 3 allowance items and 2 deduction items give 19 entries, with allowances at
        ' 7-9, their totals at 10-11, deductions at 12-13 and the trailing totals at 14-18.
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        '最初に標準項目をセットする 構造体に順に入れる
        HyoujiItem(0).Name = "タイトル"
        HyoujiItem(1).Name = "労働日数"
        HyoujiItem(2).Name = "労働時間"
        HyoujiItem(3).Name = "基本給"
        HyoujiItem(4).Name = "時間帯割増"
        HyoujiItem(5).Name = "休日割増"
        HyoujiItem(6).Name = "残業手当"
        If Not chkSumByStaff.Checked Then
            HyoujiItem(0).HjName = "締め日"
        Else
            HyoujiItem(0).HjName = "従業員"
        End If
        HyoujiItem(1).HjName = "労働日数"
        HyoujiItem(2).HjName = "労働時間"
        HyoujiItem(3).HjName = "基本給"
        HyoujiItem(4).HjName = "時間帯割増"
        HyoujiItem(5).HjName = "休日割増"
        HyoujiItem(6).HjName = "残業手当"

        '手当部分の項目を作っていく
        Drs = dsItem.Tables(0).Select("forKoujo = 0")
        For i As Integer = 0 To Drs.Length - 1
            ' Uses the same forKoujo = 0 selection order as the indiTable columns, so Name matches
            ' the column it binds to.
            HyoujiItem(7 + i).Name = "SI" & Drs(i).Item("SalaryItemID")
            HyoujiItem(7 + i).HjName = Drs(i).Item("SalaryItemName")
        Next
        HyoujiItem(7 + TeateSuu).Name = "手当合計"
        HyoujiItem(8 + TeateSuu).Name = "課税対象手当"
        HyoujiItem(7 + TeateSuu).HjName = "手当合計"
        HyoujiItem(8 + TeateSuu).HjName = "課税対象手当"

        Drs = dsItem.Tables(0).Select("forKoujo = 1")
        For i As Integer = 0 To Drs.Length - 1
            HyoujiItem(9 + TeateSuu + i).Name = "SI" & Drs(i).Item("SalaryItemID")
            HyoujiItem(9 + TeateSuu + i).HjName = Drs(i).Item("SalaryItemName")
        Next
        HyoujiItem(9 + TeateSuu + KoujoSuu).Name = "控除合計"
        HyoujiItem(10 + TeateSuu + KoujoSuu).Name = "課税免除"
        HyoujiItem(11 + TeateSuu + KoujoSuu).Name = "課税対象額"
        HyoujiItem(12 + TeateSuu + KoujoSuu).Name = "所得税"
        HyoujiItem(13 + TeateSuu + KoujoSuu).Name = "総支給額"
        HyoujiItem(9 + TeateSuu + KoujoSuu).HjName = "控除合計"
        HyoujiItem(10 + TeateSuu + KoujoSuu).HjName = "課税免除"
        HyoujiItem(11 + TeateSuu + KoujoSuu).HjName = "課税対象額"
        HyoujiItem(12 + TeateSuu + KoujoSuu).HjName = "所得税"
        HyoujiItem(13 + TeateSuu + KoujoSuu).HjName = "総支給額"

        ' Upper bound 13 + TeateSuu + KoujoSuu is HyoujiItemSuu - 1, so every entry gets these
        ' defaults: right-aligned, read-only, 100 wide, visible, IME off.
        For i As Integer = 0 To 13 + TeateSuu + KoujoSuu
            HyoujiItem(i).Type = 0
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(i).ReadOn = True
            HyoujiItem(i).Haba = 100
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).ime = ImeMode.Disable

        Next

        ' The title column is narrower and left-aligned, overriding the defaults just set.
        HyoujiItem(0).Haba = 80
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft

        ' The grid's columns are cleared before SetupGrid, because it adds a fresh column for each
        ' HyoujiItem entry on every redraw.
        bindSource.DataSource = indiTable
        grdMain.Columns.Clear()
        SetupGrid(grdMain, bindSource)

    End Sub

    'グリッドの列設定
    Private Sub SetupGrid(ByVal dgv As DataGridView, ByVal bds As BindingSource)
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        ' With automatic generation off, only the columns built from HyoujiItem appear, bound by
        ' DataPropertyName to the indiTable columns of the same name.
        dgv.AutoGenerateColumns = False
        dgv.AutoSize = False
        dgv.DataSource = bds

        Dim col As DataGridViewColumn = Nothing
        Dim skipCol As Boolean = False
        For i As Integer = 0 To HyoujiItemSuu - 1
            ' Type 0 gives a text column and Type 1 a checkbox column; IndicateTable sets every
            ' entry to 0.
            Select Case HyoujiItem(i).Type
                Case 0
                    skipCol = False
                    col = New DataGridViewTextBoxColumn
                Case 1
                    skipCol = False
                    col = New DataGridViewCheckBoxColumn
            End Select
            If Not skipCol Then
                ' Frozen comes from float, which IndicateTable leaves at its default False.
                col.Frozen = HyoujiItem(i).float
                col.DataPropertyName = HyoujiItem(i).Name
                col.Name = HyoujiItem(i).Name
                col.HeaderText = HyoujiItem(i).HjName
                col.CellTemplate.Style.Alignment = HyoujiItem(i).Align
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.Width = HyoujiItem(i).Haba
                col.ReadOnly = HyoujiItem(i).ReadOn
                col.Visible = HyoujiItem(i).Hyouji
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                dgv.Columns.Add(col)
            End If
        Next
    End Sub

    'CSVへの表示
    Private Sub btnCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSV.Click
        Dim i As Integer
        Dim j As Integer
        Dim prnText As String

        ' The file name is chosen before any writing; cancelling the dialog writes nothing.
        Dim sa As New SaveFileDialog

        sa.DefaultExt = ".csv"
        sa.Filter = "csvファイル(*.csv)|*.csv"
        sa.FilterIndex = 1
        If sa.ShowDialog() = DialogResult.Cancel Then Exit Sub
        If sa.FileName = "" Then
            MsgBox("書き出しファイルが指定されていません")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            prnText = ""
            'まず、項目（フィールド）名文字列を作る
            For j = 0 To HyoujiItemSuu - 1
                ' The header has one quoted HjName per visible item, each followed by a comma,
                ' including the last.
                If HyoujiItem(j).Hyouji Then
                    prnText = prnText & """" & HyoujiItem(j).HjName & ""","
                End If
            Next
            prnText = prnText & vbNewLine

            'まず新規作成、データ部は続けて書く (Shift_JIS, code page 932, as FileOpen writes on
            ' Japanese Windows)
            Dim sw As New System.IO.StreamWriter(sa.FileName, False, System.Text.Encoding.GetEncoding(932))
            ' The stream is created with append False, so an existing file is replaced; code page
            ' 932 is Shift_JIS.
            sw.Write(prnText)

            'データ部を作る
            For i = 0 To grdMain.Rows.Count - 1
                prnText = ""
                ' Grid column j lines up with HyoujiItem(j) because SetupGrid added one column per
                ' entry in order.
                For j = 0 To grdMain.ColumnCount - 1
                    If HyoujiItem(j).Hyouji Then
                        ' Embedded double quotes are doubled inside each quoted field; DBNull
                        ' cells from empty columns write as empty strings.
                        prnText = prnText & """" & grdMain.Rows(i).Cells(j).Value.ToString.Replace("""", """""") & ""","
                    End If
                Next
                prnText = prnText & vbNewLine
                sw.Write(prnText)
            Next
            sw.Close()

            Me.Cursor = Cursors.Default
            MsgBox("ファイルを作成しました")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("この部分はまだ未作成です")
        End Try
    End Sub

    Private Sub chkSumByStaff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSumByStaff.CheckedChanged
        ' Entering sum-by-staff mode empties the staff list and draws the per-staff table; leaving
        ' it refills the list, whose first entry then redraws the single-staff table.
        If chkSumByStaff.Checked Then
            lstStaff.Items.Clear()
            IndicateTable()
        Else
            showStaffList()
        End If
    End Sub
End Class
