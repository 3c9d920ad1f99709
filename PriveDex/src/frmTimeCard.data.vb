' Loads the selected staff member's salary items for the month ending on lastDay into two grids,
' then fills text boxes with the month's totals. indicateSalaryItemTable runs first. While
' flgSaralyMeisaiAru is False, it copies the staff member's template rows (forBaseFlg = 1) into
' rows dated lastDay, then binds allowance rows (forKoujo = 0) to gridTeate and deduction rows
' (forKoujo = 1) to gridKoujo. It then calls indicateSummaryItemSaraly, calcAndIndicateTax and
' indicateTotal in that order. Each method opens its own connection of the kind picked by
' mdlStd.DBType and builds its SQL text with the date written in that engine's form.
Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds both item grids for the staff member selected in lstStaff at lastDay. The copy of
    ''' template rows runs only while flgSaralyMeisaiAru is False; the display and the three
    ''' follow-up calls run every time.
    ''' </summary>
    Private Sub indicateSalaryItemTable()
        Dim cmd As Object
        Dim i As Integer
        Dim j As Integer
        Dim sql As String
        ' flgHyouji stays True during the refresh. When indicateSummaryItemSaraly does its work,
        ' it sets the flag to False before returning, so the flag is already False while
        ' calcAndIndicateTax and indicateTotal run.
        flgHyouji = True

        '給与明細を持っていなかったら
        '年月の給与項目を持っていなかったら持ってくる　①

        'デフォルト項目を登録
        If flgSaralyMeisaiAru = False Then  '明細をまだ持っていない
            Dim cn As Object

            ' INSERT ... SELECT copies rows within data_SalaryForItem: each template row of this
            ' staff member becomes a new row with the same item and amount, dated lastDay.
            sql = "INSERT INTO data_SalaryForItem (StaffID,appDate,SalaryItemID,salary)"

            ' The staff ID comes from the selected list item's itemdata and is written straight
            ' into the text, here and in the subquery. With no selection, SelectedItem is Nothing
            ' and the late-bound call throws.
            sql = sql & "  SELECT " & lstStaff.SelectedItem.itemdata.ToString

            Select Case mdlStd.DBType
                Case DBTypes.SQLServer
                    ' SQL Server gets a quoted short date in the current culture's format; SQLite
                    ' and Access get the OLE Automation day number, which is a whole number for a
                    ' date with no time part.
                    sql = sql & ", '" & lastDay.ToShortDateString() & "'"
                Case Else
                    sql = sql & ", " & lastDay.ToOADate().ToString()
            End Select

            sql = sql & "  ,SalaryItemID,salary"
            sql = sql & "  FROM data_SalaryForItem"
            sql = sql & "  WHERE forBaseFlg = 1"
            sql = sql & "  AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            ' The NOT IN subquery skips items that already have a row at lastDay, so a repeated
            ' run adds no duplicates. For example, with template items 1, 2 and 3 and an existing
            ' row for item 2 at lastDay, only items 1 and 3 are inserted.
            sql = sql & "  AND SalaryItemID NOT IN("
            sql = sql & "     SELECT SalaryItemID FROM data_SalaryForItem"
            sql = sql & "     WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString

            Select Case mdlStd.DBType
                Case DBTypes.SQLServer
                    sql = sql & " AND appDate = '" & lastDay.ToShortDateString() & "'"
                Case Else
                    sql = sql & " AND appDate = " & lastDay.ToOADate().ToString()
            End Select

            sql = sql & ")"

            ' Case Else covers SQL Server; the matching command type must be chosen from the same
            ' DBType below.
            Select Case mdlStd.DBType
                Case DBTypes.SQLite
                    cn = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    cn = New OleDb.OleDbConnection
                Case Else
                    cn = New SqlClient.SqlConnection
            End Select
            With cn
                .ConnectionString = pbl_strConnectionString
                .Open()

                Select Case mdlStd.DBType
                    Case DBTypes.SQLite
                        cmd = New SQLite.SQLiteCommand(sql, CType(cn, System.Data.SQLite.SQLiteConnection))
                    Case DBTypes.Access
                        cmd = New OleDb.OleDbCommand(sql, CType(cn, OleDb.OleDbConnection))
                    Case Else
                        cmd = New SqlClient.SqlCommand(sql, CType(cn, SqlClient.SqlConnection))
                End Select
                ' An insert failure only shows a message box. The connection is still closed and
                ' the method goes on to display whatever rows exist.
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.ToString())
                End Try

                .Close()
            End With
        End If

        ' Pass i = 0 handles allowances and pass i = 1 handles deductions. i is also the forKoujo
        ' value written into the query, so the pass number and the grid must stay paired. Each
        ' grid is hidden while it is rebuilt.
        For i = 0 To 1
            If i = 0 Then
                gridTeate.Visible = False
            Else
                gridKoujo.Visible = False
            End If

            sql = "SELECT data_SalaryForItem.SalaryItemID, data_SalaryForItem.salary, data_SalaryForItem.appDate, mst_SalaryItem.SalaryItemName, mst_SalaryItem.forAnyTime, mst_SalaryItem.forTax"
            sql = sql & " FROM ((data_SalaryForItem"
            sql = sql & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID)"
            sql = sql & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_SalaryForItem.StaffID)"
            sql = sql & " WHERE data_SalaryForItem.StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            sql = sql & " AND mst_SalaryItem.forKoujo = " & i.ToString
            sql = sql & " AND mst_SalaryItem.flgDelete = 0"

            ' The If branch is deliberately empty. On the closing day every item is listed; on
            ' other days only forAnyTime items, plus traffic items for staff whose SaralyType is
            ' not 2, are listed. When ClosingDate is above 28, any lastDay from day 28 on counts
            ' as the closing day, so in a 28-day month day 28 qualifies.
            If lastDay.Day = ClosingDate Or (ClosingDate > 28 And lastDay.Day >= 28) Then
            Else
                sql = sql & " AND (mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2))"
            End If

            ' Only dated detail rows are shown; the template rows copied above are excluded.
            sql = sql & " AND data_SalaryForItem.forBaseFlg = 0"
            Select Case mdlStd.DBType
                Case DBTypes.SQLServer
                    sql = sql & " AND appDate = '" & lastDay.ToShortDateString() & "'"
                Case Else
                    sql = sql & " AND appDate = " & lastDay.ToOADate().ToString()
            End Select

            ' The six descriptors describe the selected columns by name. Index 0 and 1 are shown,
            ' and 2 to 5 travel with the data but are hidden.
            HyoujiItemSuu = 6

            ReDim HyoujiItem(HyoujiItemSuu - 1)
            HyoujiItem(0).Name = "SalaryItemName"
            HyoujiItem(1).Name = "salary"
            HyoujiItem(2).Name = "appDate"
            HyoujiItem(3).Name = "SalaryItemID"
            HyoujiItem(4).Name = "forAnyTime"
            HyoujiItem(5).Name = "forTax"

            HyoujiItem(0).HjName = "項目"
            HyoujiItem(1).HjName = "金額"
            HyoujiItem(2).HjName = "appDate"
            HyoujiItem(3).HjName = "SalaryItemID"
            HyoujiItem(4).HjName = "forAnyTime"
            HyoujiItem(5).HjName = "forTax"

            ' The first two columns start with the same settings: read-only, 120 wide, left
            ' aligned and IME disabled. The salary column is then overridden to be editable, right
            ' aligned and 80 wide.
            For j = 0 To 1
                HyoujiItem(j).Type = 0
                HyoujiItem(j).Align = DataGridViewContentAlignment.MiddleLeft
                HyoujiItem(j).ReadOn = True
                HyoujiItem(j).Haba = 120
                HyoujiItem(j).Hyouji = True
                HyoujiItem(j).IME = System.Windows.Forms.ImeMode.Disable
            Next j
            HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(1).ReadOn = False
            HyoujiItem(1).Haba = 80

            For j = 2 To 5
                HyoujiItem(j).Hyouji = False
            Next j

            MyDG_LeftCol = 1
            MyDG_LastCol = 1
            If sql = "" Then
            Else
                If i = 0 Then
                    GetData(sql, bindingSourceTeate)

                    'データグリッドビューにデータをセットする
                    gridTeate.Columns.Clear()
                    SetupGrid(gridTeate, bindingSourceTeate)

                    gridTeate.Visible = True
                Else
                    GetData(sql, bindingSourceKoujo)

                    'データグリッドビューにデータをセットする
                    gridKoujo.Columns.Clear()
                    SetupGrid(gridKoujo, bindingSourceKoujo)

                    gridKoujo.Visible = True
                End If
            End If

        Next

        ' The totals are refreshed in this fixed order after both grids are loaded.
        indicateSummaryItemSaraly()
        calcAndIndicateTax()
        indicateTotal()
        flgHyouji = False
    End Sub
    ''' <summary>
    ''' Fills five total boxes from SUM queries over the same rows the grids show. When
    ''' flgSaralyMeisaiAru is True, it returns at once without touching the boxes or flgHyouji.
    ''' </summary>
    Private Sub indicateSummaryItemSaraly()
        If flgSaralyMeisaiAru = True Then
            Exit Sub
        End If
        flgHyouji = True
        'SQL文作る
        Dim cmd As Object
        Dim rs As Object
        Dim cn As Object

        Dim sql As String
        Dim sql1 As String
        ' sql1 is the shared FROM/WHERE tail: staff, closing-day filter, detail rows only,
        ' undeleted items and appDate = lastDay. Each of the five queries appends its own extra
        ' conditions after it.
        sql1 = " FROM ((data_SalaryForItem"
        sql1 = sql1 & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID)"
        sql1 = sql1 & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_SalaryForItem.StaffID)"
        sql1 = sql1 & " WHERE data_SalaryForItem.StaffID = " & lstStaff.SelectedItem.itemdata.ToString

        ' This is the same closing-day test as the grid query, so the totals cover exactly the
        ' rows listed in the grids.
        If lastDay.Day = ClosingDate Or (ClosingDate > 28 And lastDay.Day >= 28) Then
        Else
            sql1 = sql1 & " AND (mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2))"
        End If

        sql1 = sql1 & " AND data_SalaryForItem.forBaseFlg = 0"
        sql1 = sql1 & " AND mst_SalaryItem.flgDelete = 0"
        Select Case mdlStd.DBType
            Case DBTypes.SQLServer
                sql1 = sql1 & " AND appDate = '" & lastDay.ToShortDateString() & "'"
            Case Else
                sql1 = sql1 & " AND appDate = " & lastDay.ToOADate().ToString()
        End Select
        ' When the form's SaralyType is 2, only forAnyTime items that are not traffic items are
        ' multiplied by cls_timeCard.totalDays; every other row adds its salary once. For example,
        ' an any-time item of 1000 with totalDays 20 gives 20000, and a plain item of 5000 brings
        ' the sum to 25000.
        If SaralyType = 2 Then  '日給者
            sql = "SELECT SUM ("
            ' Access has no CASE, so it gets IIF(cond, a, b); the other engines get CASE WHEN cond
            ' THEN a ELSE b END. Each paired If block below emits the matching separator, so the
            ' blocks must change together.
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & "IIF("
            Else
                sql = sql & "CASE WHEN"
            End If
            sql = sql & " mst_SalaryItem.forAnyTime = 1 AND mst_SalaryItem.forTrafic = 0"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " THEN"
            End If
            sql = sql & " data_SalaryForItem.salary * " & cls_timeCard.totalDays.ToString
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " ELSE"
            End If
            sql = sql & " data_SalaryForItem.salary"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " )"
            Else
                sql = sql & " END"
            End If
            sql = sql & ") AS SumSaraly "
            sql = sql & sql1
        Else
            ' For other salary types, forAnyTime items and traffic items of staff whose stored
            ' SaralyType is not 2 are multiplied by totalDays. totalDays is written into the SQL
            ' as text.
            sql = "SELECT SUM ("
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & "IIF("
            Else
                sql = sql & "CASE WHEN"
            End If
            sql = sql & " mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2)"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " THEN"
            End If
            sql = sql & " data_SalaryForItem.salary * " & cls_timeCard.totalDays.ToString
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " ELSE"
            End If
            sql = sql & " data_SalaryForItem.salary"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " )"
            Else
                sql = sql & " END"
            End If
            sql = sql & ") AS SumSaraly "
            sql = sql & sql1
        End If
        ' The first query sums allowances (forKoujo = 0) into txtTotalTeate.
        sql = sql & " AND mst_SalaryItem.forKoujo = 0"
        Select Case mdlStd.DBType
            Case DBTypes.SQLite
                cn = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection
            Case Else
                cn = New SqlClient.SqlConnection
        End Select
        With cn
            .ConnectionString = pbl_strConnectionString
            .Open()

            Select Case mdlStd.DBType
                Case DBTypes.SQLite
                    cmd = New SQLite.SQLiteCommand(sql, CType(cn, System.Data.SQLite.SQLiteConnection))
                Case DBTypes.Access
                    cmd = New OleDb.OleDbCommand(sql, CType(cn, OleDb.OleDbConnection))
                Case Else
                    cmd = New SqlClient.SqlCommand(sql, CType(cn, SqlClient.SqlConnection))
            End Select
            ' SUM always returns one row; over no matching rows its value is NULL, which empties
            ' the box.
            rs = cmd.ExecuteReader
            If rs.read Then
                If Not IsDBNull(rs.item("SumSaraly")) Then
                    ' CInt rounds the sum to an integer, and the format prints a literal backslash
                    ' before comma-grouped digits. 25000 shows as \25,000, and 0 shows as the
                    ' backslash alone, because # drops zero digits.
                    txtTotalTeate.Text = CInt(rs.item("SumSaraly")).ToString("\\###,###")
                Else
                    txtTotalTeate.Text = ""
                End If
            Else
                txtTotalTeate.Text = ""
            End If
            ' Each reader is closed before the next ExecuteReader on the same connection, since a
            ' connection normally allows only one open reader at a time.
            rs.close()

            ' The traffic total reuses the allowance expression with forTrafic = 1 appended and no
            ' forKoujo filter. With SaralyType 2, traffic rows fail the CASE test and add their
            ' salary once; otherwise they are multiplied by totalDays when the staff's stored
            ' SaralyType is not 2.
            If SaralyType = 2 Then
                sql = "SELECT SUM ("
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & "IIF("
                Else
                    sql = sql & "CASE WHEN"
                End If
                sql = sql & " mst_SalaryItem.forAnyTime = 1 AND mst_SalaryItem.forTrafic = 0"
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & " ,"
                Else
                    sql = sql & " THEN"
                End If
                sql = sql & " data_SalaryForItem.salary * " & cls_timeCard.totalDays.ToString
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & " ,"
                Else
                    sql = sql & " ELSE"
                End If
                sql = sql & " data_SalaryForItem.salary"
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & " )"
                Else
                    sql = sql & " END"
                End If
                sql = sql & ") AS SumSaraly "
                sql = sql & sql1
            Else
                sql = "SELECT SUM ("
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & "IIF("
                Else
                    sql = sql & "CASE WHEN"
                End If
                sql = sql & " mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2)"
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & " ,"
                Else
                    sql = sql & " THEN"
                End If
                sql = sql & " data_SalaryForItem.salary * " & cls_timeCard.totalDays.ToString
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & " ,"
                Else
                    sql = sql & " ELSE"
                End If
                sql = sql & " data_SalaryForItem.salary"
                If mdlStd.DBType = DBTypes.Access Then
                    sql = sql & " )"
                Else
                    sql = sql & " END"
                End If
                sql = sql & ") AS SumSaraly "
                sql = sql & sql1
            End If
            sql = sql & " AND mst_SalaryItem.forTrafic = 1"
            Select Case mdlStd.DBType
                Case DBTypes.SQLite
                    cmd = New SQLite.SQLiteCommand(sql, CType(cn, System.Data.SQLite.SQLiteConnection))
                Case DBTypes.Access
                    cmd = New OleDb.OleDbCommand(sql, CType(cn, OleDb.OleDbConnection))
                Case Else
                    cmd = New SqlClient.SqlCommand(sql, CType(cn, SqlClient.SqlConnection))
            End Select
            rs = cmd.ExecuteReader
            If rs.read Then
                If Not IsDBNull(rs.item("SumSaraly")) Then
                    txtTraffic.Text = CInt(rs.item("SumSaraly")).ToString("\\###,###")
                Else
                    txtTraffic.Text = ""
                End If
            Else
                txtTraffic.Text = ""
            End If
            rs.close()

            ' The deduction total multiplies every forAnyTime deduction by totalDays, whatever the
            ' salary type or traffic flag.
            sql = "SELECT SUM ("
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & "IIF("
            Else
                sql = sql & "CASE WHEN"
            End If
            sql = sql & " mst_SalaryItem.forAnyTime = 1"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " THEN"
            End If
            sql = sql & " data_SalaryForItem.salary * " & cls_timeCard.totalDays.ToString
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " ELSE"
            End If
            sql = sql & " data_SalaryForItem.salary"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " )"
            Else
                sql = sql & " END"
            End If
            sql = sql & ") AS SumSaraly "
            sql = sql & sql1
            sql = sql & " AND mst_SalaryItem.forKoujo = 1"

            Select Case mdlStd.DBType
                Case DBTypes.SQLite
                    cmd = New SQLite.SQLiteCommand(sql, CType(cn, System.Data.SQLite.SQLiteConnection))
                Case DBTypes.Access
                    cmd = New OleDb.OleDbCommand(sql, CType(cn, OleDb.OleDbConnection))
                Case Else
                    cmd = New SqlClient.SqlCommand(sql, CType(cn, SqlClient.SqlConnection))
            End Select
            rs = cmd.ExecuteReader
            If rs.read Then
                If Not IsDBNull(rs.item("SumSaraly")) Then
                    txtTotalKoujo.Text = CInt(rs.item("SumSaraly")).ToString("\\###,###")
                Else
                    txtTotalKoujo.Text = ""
                End If
            Else
                txtTotalKoujo.Text = ""
            End If
            rs.close()

            ' The taxable allowance total covers non-traffic allowances with forTax = 1, with
            ' any-time items multiplied by totalDays.
            sql = "SELECT SUM ("
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & "IIF("
            Else
                sql = sql & "CASE WHEN"
            End If
            sql = sql & " mst_SalaryItem.forAnyTime = 1"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " THEN"
            End If
            sql = sql & " data_SalaryForItem.salary * " & cls_timeCard.totalDays.ToString
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " ELSE"
            End If
            sql = sql & " data_SalaryForItem.salary"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " )"
            Else
                sql = sql & " END"
            End If
            sql = sql & ") AS SumSaraly "
            sql = sql & sql1
            sql = sql & " AND mst_SalaryItem.forKoujo = 0"
            sql = sql & " AND mst_SalaryItem.forTax = 1"
            sql = sql & " AND mst_SalaryItem.forTrafic = 0"
            Select Case mdlStd.DBType
                Case DBTypes.SQLite
                    cmd = New SQLite.SQLiteCommand(sql, CType(cn, System.Data.SQLite.SQLiteConnection))
                Case DBTypes.Access
                    cmd = New OleDb.OleDbCommand(sql, CType(cn, OleDb.OleDbConnection))
                Case Else
                    cmd = New SqlClient.SqlCommand(sql, CType(cn, SqlClient.SqlConnection))
            End Select
            rs = cmd.ExecuteReader
            If rs.read Then
                If Not IsDBNull(rs.item("SumSaraly")) Then
                    txtTeateKazei.Text = CInt(rs.item("SumSaraly")).ToString("\\###,###")
                Else
                    txtTeateKazei.Text = ""
                End If
            Else
                txtTeateKazei.Text = ""
            End If
            rs.close()

            ' The taxable deduction total covers deductions with forTax = 1, using the same
            ' any-time multiplication.
            sql = "SELECT SUM ("
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & "IIF("
            Else
                sql = sql & "CASE WHEN"
            End If
            sql = sql & " mst_SalaryItem.forAnyTime = 1"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " THEN"
            End If
            sql = sql & " data_SalaryForItem.salary * " & cls_timeCard.totalDays.ToString
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " ,"
            Else
                sql = sql & " ELSE"
            End If
            sql = sql & " data_SalaryForItem.salary"
            If mdlStd.DBType = DBTypes.Access Then
                sql = sql & " )"
            Else
                sql = sql & " END"
            End If
            sql = sql & ") AS SumSaraly "
            sql = sql & sql1
            sql = sql & " AND mst_SalaryItem.forKoujo = 1"
            sql = sql & " AND mst_SalaryItem.forTax = 1"
            Select Case mdlStd.DBType
                Case DBTypes.SQLite
                    cmd = New SQLite.SQLiteCommand(sql, CType(cn, System.Data.SQLite.SQLiteConnection))
                Case DBTypes.Access
                    cmd = New OleDb.OleDbCommand(sql, CType(cn, OleDb.OleDbConnection))
                Case Else
                    cmd = New SqlClient.SqlCommand(sql, CType(cn, SqlClient.SqlConnection))
            End Select
            rs = cmd.ExecuteReader
            If rs.read Then
                If Not IsDBNull(rs.item("SumSaraly")) Then
                    txtKoujoKazei.Text = CInt(rs.item("SumSaraly")).ToString("\\###,###")
                Else
                    txtKoujoKazei.Text = ""
                End If
            Else
                txtKoujoKazei.Text = ""
            End If
            rs.close()

            ' The one connection opened above serves all five queries and is closed only here.
            .close()
        End With

        flgHyouji = False
    End Sub
End Class
