''' <summary>
''' Keeps a per-section list of holiday dates in the data_Holyday table, edited through a month
''' calendar grid. indicateDate holds the first day of the month on screen. The navigation handlers
''' move it and then call indicateTitleAndDate, which reloads that month's rows for the selected
''' section and redraws every cell. A grid click toggles one date, while the batch buttons add a
''' chosen weekday, all Saturdays and Sundays, or dates built from base_holyday rows and the
''' mkHaru/mkAki formulas, and then redraw. Each database action opens its own connection for the
''' provider that DBType selects, using pbl_strConnectionString, and the first section selection
''' made at load triggers the first draw.
''' </summary>
Public Class frmCalendar

    ''' <summary>
    ''' First day of the shown month. Load sets it to day 1 of the current month and btnGoYear sets
    ''' it to 1 January. AddMonths on a day-1 date stays on day 1, so indicateTitleAndDate and
    ''' mkHolidayStr can treat its DayOfWeek as the weekday of the 1st.
    ''' </summary>
    Dim indicateDate As Date
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills toLst with MyList items read from motoTable, taking the text from strField and the ID
    ''' from IDField. Sonota is appended as a WHERE clause and Hyoujijun as ORDER BY when they are
    ''' non-empty. When Subete is True, subeteType adds one leading placeholder with ID 0. The row
    ''' whose ID equals matchID becomes selected, and a later equal ID wins. A matchID of 0 clears
    ''' the selection at the end.
    ''' </summary>
    Private Sub listSet(ByVal toLst As ListBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As String, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        '2012/5/25 追加　End

        'SQLite接続クラスのインスタンスを生成
        Dim conn

        Dim dbCmd = ""
        ' For example, Load's call (mst_Section, no Sonota, sortOrder) produces SELECT * FROM
        ' mst_Section ORDER BY sortOrder;
        dbCmd = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            dbCmd = dbCmd & " WHERE " & Sonota
        End If
        If Hyoujijun <> "" Then
            dbCmd = dbCmd & " ORDER BY " & Hyoujijun & ";"
        Else
            dbCmd = dbCmd & ";"
        End If

        ' Any DBType other than SQLite or Access falls through to the SqlClient provider, here and
        ' in every other connection switch of this form.
        Select Case DBType
            Case DBTypes.SQLite
                conn = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                conn = New System.Data.OleDb.OleDbConnection()
            Case Else
                conn = New System.Data.SqlClient.SqlConnection()
        End Select
        With conn
            .connectionString = pbl_strConnectionString
            .Open()
        End With

        Dim sqcm
        Select Case DBType
            Case DBTypes.SQLite
                sqcm = New System.Data.SQLite.SQLiteCommand(dbCmd, conn)
            Case DBTypes.Access
                sqcm = New System.Data.OleDb.OleDbCommand(dbCmd, conn)
            Case Else
                sqcm = New System.Data.SqlClient.SqlCommand(dbCmd, conn)
        End Select
        ' The reader stays open on conn while items are added, and it is closed before the
        ' connection below.
        Dim rs = sqcm.ExecuteReader()
        '2011.6.13
        toLst.Items.Clear()
        ' Placeholders get ID 0, the same value matchID uses to mean that nothing is selected.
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
        If rs.HasRows = True Then
            While (rs.Read())
                toLst.Items.Add(New MyList(rs.Item(strField).ToString(), rs.Item(IDField).ToString(), ""))
                ' Only database rows are compared, not the placeholder. Each match moves the
                ' selection to the item just added.
                If rs.Item(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            End While
        End If

        rs.Close()
        conn.Close()

        ' This runs after the loop, so with matchID 0 any selection made while reading is undone
        ' and the list starts with nothing chosen.
        If matchID = 0 Then
            toLst.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Builds the fixed grid layout and fills the weekday combo and the section list. It then
    ''' selects the first section, which raises lstSection_SelectedIndexChanged and draws the month
    ''' for the first time.
    ''' </summary>
    Private Sub frmCalendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nudGoYear.Value = Now.Year
        ' The text is implicitly converted to a Date, giving day 1 of the current month.
        indicateDate = Now.Year.ToString & "/" & Now.Month.ToString & "/1"
        With gridCalendar
            ' Row 0 holds the weekday headers. Each of the six weeks then uses an odd row for day
            ' numbers and the even row after it for the holiday name. Six weeks are enough: a
            ' 31-day month starting on a Saturday needs 6 + 31 = 37 of the 42 cells.
            .RowCount = 13
            .ColumnCount = 7

            .Rows(0).Height = 20
            For intCntR As Integer = 0 To 5
                ' Week intCntR uses row intCntR*2+1 for numbers and row intCntR*2+2 for names, so
                ' week 2 uses rows 5 and 6. indicateTitleAndDate and gridCalendar_CellClick depend
                ' on this layout.
                .Rows(intCntR * 2 + 1).Height = 15
                .Rows(intCntR * 2 + 2).Height = 64
                For intCntC As Integer = 0 To 6
                    .Rows(intCntR * 2 + 1).Cells(intCntC).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Rows(intCntR * 2 + 2).Cells(intCntC).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next
            Next
            ' Items are added Sunday first, so cmbWeekday.SelectedIndex equals the DayOfWeek value
            ' (Sunday = 0). btnBatchHolyday compares the two directly.
            cmbWeekday.Items.Clear()
            For intCntR As Integer = 0 To 6
                .Columns(intCntR).Width = 91
                .Rows(0).Cells(intCntR).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Select Case intCntR
                    Case 0
                        .Item(intCntR, 0).Value = "日"
                        .Rows(0).Cells(intCntR).Style.BackColor = Color.Pink
                        cmbWeekday.Items.Add("日曜日")
                    Case 1
                        .Item(intCntR, 0).Value = "月"
                        .Rows(0).Cells(intCntR).Style.BackColor = Color.Beige
                        cmbWeekday.Items.Add("月曜日")
                    Case 2
                        .Item(intCntR, 0).Value = "火"
                        .Rows(0).Cells(intCntR).Style.BackColor = Color.Beige
                        cmbWeekday.Items.Add("火曜日")
                    Case 3
                        .Item(intCntR, 0).Value = "水"
                        .Rows(0).Cells(intCntR).Style.BackColor = Color.Beige
                        cmbWeekday.Items.Add("水曜日")
                    Case 4
                        .Item(intCntR, 0).Value = "木"
                        .Rows(0).Cells(intCntR).Style.BackColor = Color.Beige
                        cmbWeekday.Items.Add("木曜日")
                    Case 5
                        .Item(intCntR, 0).Value = "金"
                        .Rows(0).Cells(intCntR).Style.BackColor = Color.Beige
                        cmbWeekday.Items.Add("金曜日")
                    Case 6
                        .Item(intCntR, 0).Value = "土"
                        .Rows(0).Cells(intCntR).Style.BackColor = Color.LightBlue
                        cmbWeekday.Items.Add("土曜日")
                End Select
            Next
            ' Sunday is preselected, so the weekday batch targets Sundays until the user picks
            ' another day.
            cmbWeekday.SelectedIndex = 0
        End With
        '部署設定の設定
        listSet(lstSection, "mst_Section", "SectionName", "SectionID", "sortOrder", False, 0, "", 0)
        '休日設定指定部署のセット
        If lstSection.Items.Count > 0 Then lstSection.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Redraws only for a real selection. listSet's reset to index -1 also raises this event, and
    ''' that case is skipped.
    ''' </summary>
    Private Sub lstSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSection.SelectedIndexChanged
        If lstSection.SelectedIndex >= 0 Then
            indicateTitleAndDate()
        End If
    End Sub
    ''' <summary>
    ''' Redraws the whole grid for indicateDate's month. It loads that month's data_Holyday rows for
    ''' the selected section into a DataSet, then walks six weeks of cells: padding cells are
    ''' blanked and grayed, day numbers are written, and a matching holiday's name is shown on red.
    ''' It reads lstSection.SelectedItem.itemdata, so a section must be selected when it is called.
    ''' </summary>
    Private Sub indicateTitleAndDate()
        lblIndicate.Text = indicateDate.ToString("yyyy年MM月")
        Dim dbCmd As String
        Dim dbAdp As Object
        ' The range runs from the 1st of the month up to, but not including, the 1st of the next
        ' month, so each date of the month is covered once.
        dbCmd = "SELECT * FROM data_Holyday WHERE holyday >= '" & indicateDate.ToShortDateString & "' AND holyday < '" & indicateDate.AddMonths(1).ToShortDateString & "' AND SectionID = " & lstSection.SelectedItem.itemdata.ToString & ";"
        ' Only the three listed DBType values create an adapter. The adapter opens and closes its
        ' own connection from the string during Fill.
        Select Case DBType
            Case DBTypes.SQLite
                dbAdp = New System.Data.SQLite.SQLiteDataAdapter(dbCmd, pbl_strConnectionString) '2012/4/19 []除去
            Case DBTypes.Access
                dbAdp = New System.Data.OleDb.OleDbDataAdapter(dbCmd, pbl_strConnectionString) '2012/4/19 []除去
            Case DBTypes.SQLServer
                dbAdp = New System.Data.SqlClient.SqlDataAdapter(dbCmd, pbl_strConnectionString) '2012/4/19 []除去
        End Select
        Dim holiList As New DataSet
        '2012/4/20 追加　start
        ' 結果をデータテーブルに格納
        dbAdp.Fill(holiList)
        ' The weekday of the 1st (Sunday = 0) is both day 1's column and the number of padding
        ' cells before it. endDay is the last day of the month, for example 29 for a leap-year
        ' February.
        Dim startWeek As Integer = indicateDate.DayOfWeek
        Dim endDay As Integer = indicateDate.AddMonths(1).AddDays(-1).Day
        Dim dayCntr As Integer = 0

        ' Example: for a 30-day month whose 1st is a Wednesday (startWeek 3), week 0 pads columns
        ' 0-2 and shows 1-4 in columns 3-6. Week 4 starts with 26 in column 0 and ends with 30 in
        ' column 4, and the cells after that, including all of week 5, are padded.
        For intCntr As Integer = 0 To 5
            Dim initLoop As Integer
            If intCntr = 0 Then
                ' The cells before the 1st are rewritten, so values from a previously shown month
                ' do not remain.
                For inttmp As Integer = 0 To startWeek - 1
                    gridCalendar.Rows(intCntr * 2 + 1).Cells(inttmp).Value = ""
                    gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Value = ""
                    gridCalendar.Rows(intCntr * 2 + 1).Cells(inttmp).Style.BackColor = Color.DimGray
                    gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Style.BackColor = Color.White
                Next
                initLoop = startWeek
            Else
                initLoop = 0
            End If
            For inttmp As Integer = initLoop To 6
                dayCntr = dayCntr + 1
                ' dayCntr keeps counting past endDay, so every remaining cell in this week and
                ' later weeks is blanked the same way.
                If dayCntr > endDay Then
                    gridCalendar.Rows(intCntr * 2 + 1).Cells(inttmp).Value = ""
                    gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Value = ""
                    gridCalendar.Rows(intCntr * 2 + 1).Cells(inttmp).Style.BackColor = Color.DimGray
                    gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Style.BackColor = Color.White
                Else
                    gridCalendar.Rows(intCntr * 2 + 1).Cells(inttmp).Style.BackColor = Color.White
                    gridCalendar.Rows(intCntr * 2 + 1).Cells(inttmp).Value = dayCntr.ToString
                    ' The match uses the yyyy/MM/dd text of the date, the same format the insert
                    ' handlers store. Only the first matching row's name is shown.
                    Dim rowis As DataRow() = holiList.Tables(0).Select("holyday = '" & indicateDate.AddDays(dayCntr - 1).ToString("yyyy/MM/dd") & "'")
                    If rowis.Length > 0 Then
                        gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Value = rowis(0).Item("holydayName")
                        gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Style.BackColor = Color.Red
                    Else
                        gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Value = ""
                        gridCalendar.Rows(intCntr * 2 + 2).Cells(inttmp).Style.BackColor = Color.White
                    End If
                End If
            Next
        Next
        '2012/4/20 追加　end
    End Sub

    ''' <summary>
    ''' Toggles one date for the selected section. Clicking a name cell deletes the stored holiday
    ''' if one exists; otherwise it inserts the date named 休日. Only that cell is updated, with no
    ''' full redraw.
    ''' </summary>
    Private Sub gridCalendar_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridCalendar.CellClick
        If lstSection.Items.Count = 0 Then
            MsgBox("先ず、部署を一つでもご登録ください。部署は部署別マスタ設定のところで登録できます。")
            Exit Sub
        End If
        '2012/4/20 追加　start
        If lstSection.SelectedIndex < 0 Then
            Exit Sub
        End If
        ' True only for the even rows 2 through 12, which are the name rows. Row 0 fails the first
        ' test and odd rows fail the second. For example, RowIndex 4 gives 2 > 0 and Int(2)*2 = 4,
        ' while RowIndex 5 gives Int(2.5)*2 = 4, which is not 5.
        If e.RowIndex / 2 > 0 And Int(e.RowIndex / 2) * 2 = e.RowIndex Then
            ' The day number is in the row above. Padding cells hold an empty string there, so
            ' clicks on them do nothing.
            If gridCalendar.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value <> "" Then
                ' Builds text such as 2024/3/15 from the shown month and the day in the cell, then
                ' converts it implicitly to a Date.
                Dim calDate As Date = indicateDate.Year & "/" & indicateDate.Month & "/" & gridCalendar.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value.ToString
                Dim result As Object
                Dim dbCmd As String
                dbCmd = "SELECT * FROM data_Holyday"
                dbCmd = dbCmd & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
                dbCmd = dbCmd & " AND holyday = '" & calDate.ToString("yyyy/MM/dd") & "'"

                Dim conn

                Select Case DBType
                    Case DBTypes.SQLite
                        conn = New System.Data.SQLite.SQLiteConnection()
                    Case DBTypes.Access
                        conn = New System.Data.OleDb.OleDbConnection()
                    Case Else
                        conn = New System.Data.SqlClient.SqlConnection()
                End Select
                With conn
                    .connectionString = pbl_strConnectionString
                    .Open()
                End With
                Dim sqcm
                Select Case DBType
                    Case DBTypes.SQLite
                        sqcm = New System.Data.SQLite.SQLiteCommand(dbCmd, conn)
                    Case DBTypes.Access
                        sqcm = New System.Data.OleDb.OleDbCommand(dbCmd, conn)
                    Case Else
                        sqcm = New System.Data.SqlClient.SqlCommand(dbCmd, conn)
                End Select
                ' This reader only decides between delete and insert, based on whether any row
                ' exists.
                result = sqcm.ExecuteReader()
                If result.Hasrows = True Then
                    dbCmd = "DELETE FROM data_Holyday"
                    dbCmd = dbCmd & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
                    dbCmd = dbCmd & " AND holyday = '" & calDate.ToString("yyyy/MM/dd") & "'"
                    ' The cell is changed before the statement below is run.
                    gridCalendar.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                    gridCalendar.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.White
                Else
                    dbCmd = "INSERT INTO data_Holyday (SectionID, holyday,holydayName) VALUES (" & lstSection.SelectedItem.itemdata.ToString & ",'" & calDate.ToString("yyyy/MM/dd") & "','休日')"
                    gridCalendar.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "休日"
                    gridCalendar.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Red
                End If
                ' The reader is closed before the next command is created, because the same
                ' connection is reused for the write.
                result.Close()
                Select Case DBType
                    Case DBTypes.SQLite
                        sqcm = New System.Data.SQLite.SQLiteCommand(dbCmd, conn)
                    Case DBTypes.Access
                        sqcm = New System.Data.OleDb.OleDbCommand(dbCmd, conn)
                    Case Else
                        sqcm = New System.Data.SqlClient.SqlCommand(dbCmd, conn)
                End Select
                ' Runs the DELETE or INSERT chosen above, then the connection is closed.
                sqcm.executenonquery()
                conn.Close()
            End If
        End If
        '2012/4/20 追加　end
    End Sub

    ''' <summary>
    ''' Steps back one month. Because indicateDate stays on day 1, the redraw starts from the 1st of
    ''' the earlier month.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        indicateDate = indicateDate.AddMonths(-1)
        indicateTitleAndDate()
    End Sub

    ''' <summary>
    ''' Steps forward one month, crossing into the next year when needed, for example from December
    ''' 2024 to January 2025.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        indicateDate = indicateDate.AddMonths(1)
        indicateTitleAndDate()
    End Sub

    ''' <summary>
    ''' Adds a 休日 row for each date of the shown month that falls on the weekday chosen in
    ''' cmbWeekday and has no row yet for the selected section, then redraws. All existence checks
    ''' run first and collect INSERT statements in addCmd. The inserts run only after the scan
    ''' finishes.
    ''' </summary>
    Private Sub btnBatchHolyday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchHolyday.Click
        If lstSection.Items.Count = 0 Then
            MsgBox("先ず、部署を一つでもご登録ください。部署は部署別マスタ設定のところで登録できます。")
            Exit Sub
        End If
        '2012/4/20 追加　start
        If lstSection.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim startDate As Date = indicateDate
        ' The scan covers the 1st through the last day of the shown month inclusive, for example 1
        ' to 30 for April.
        Dim endDate As Date = indicateDate.AddMonths(1).AddDays(-1)
        Dim editDate As Date = startDate
        Dim rs

        Dim conn
        Select Case DBType
            Case DBTypes.SQLite
                conn = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                conn = New System.Data.OleDb.OleDbConnection()
            Case Else
                conn = New System.Data.SqlClient.SqlConnection()
        End Select
        With conn
            .connectionString = pbl_strConnectionString
            .Open()
        End With
        Dim sqCmd As Object
        Dim dbCmd As String
        Dim addCmd As String = ""
        Do While editDate <= endDate
            ' This direct comparison works because cmbWeekday lists the days Sunday first,
            ' matching DayOfWeek's numbering.
            If editDate.DayOfWeek = cmbWeekday.SelectedIndex Then
                dbCmd = "SELECT * FROM data_Holyday"
                dbCmd = dbCmd & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
                dbCmd = dbCmd & " AND holyday = '" & editDate.ToString("yyyy/MM/dd") & "'"

                Select Case DBType
                    Case DBTypes.SQLite
                        sqCmd = New System.Data.SQLite.SQLiteCommand(dbCmd, conn)
                    Case DBTypes.Access
                        sqCmd = New System.Data.OleDb.OleDbCommand(dbCmd, conn)
                    Case Else
                        sqCmd = New System.Data.SqlClient.SqlCommand(dbCmd, conn)
                End Select
                rs = sqCmd.ExecuteReader()
                If rs.HasRows = False Then
                    ' Each statement ends with ';' so the batch can be split back into single
                    ' statements below, one per ExecuteNonQuery.
                    addCmd = addCmd & "INSERT INTO data_Holyday (SectionID, holyday,holydayName) VALUES (" & lstSection.SelectedItem.itemdata.ToString & ",'" & editDate.ToString("yyyy/MM/dd") & "','休日');"
                End If
                rs.Close()
            End If
            editDate = editDate.AddDays(1)
        Loop
        Dim ST() As String
        ' The trailing ';' leaves an empty last element, and an empty addCmd gives a single empty
        ' element. The <> "" test skips both.
        ST = Split(addCmd, ";")
        For i As Integer = 0 To UBound(ST)
            If ST(i) <> "" Then
                Select Case DBType
                    Case DBTypes.SQLite
                        sqCmd = New System.Data.SQLite.SQLiteCommand(ST(i), conn)
                    Case DBTypes.Access
                        sqCmd = New System.Data.OleDb.OleDbCommand(ST(i), conn)
                    Case Else
                        sqCmd = New System.Data.SqlClient.SqlCommand(ST(i), conn)
                End Select
                sqCmd.ExecuteNonQuery()
            End If
        Next
        conn.Close()
        ' The grid is rebuilt from the database rather than updated cell by cell.
        indicateTitleAndDate()
        '2012/4/20 追加　end
    End Sub

    ''' <summary>
    ''' Uses the same two-phase scan and insert as btnBatchHolyday, but the date test selects every
    ''' Saturday and Sunday of the shown month.
    ''' </summary>
    Private Sub btuSatSun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btuSatSun.Click
        If lstSection.Items.Count = 0 Then
            MsgBox("先ず、部署を一つでもご登録ください。部署は部署別マスタ設定のところで登録できます。")
            Exit Sub
        End If
        '2012/4/20 追加　start
        If lstSection.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim startDate As Date = indicateDate
        Dim endDate As Date = indicateDate.AddMonths(1).AddDays(-1)
        Dim editDate As Date = startDate
        Dim rs

        Dim conn
        Select Case DBType
            Case DBTypes.SQLite
                conn = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                conn = New System.Data.OleDb.OleDbConnection()
            Case Else
                conn = New System.Data.SqlClient.SqlConnection()
        End Select
        With conn
            .connectionString = pbl_strConnectionString
            .Open()
        End With
        Dim sqCmd As Object
        Dim dbCmd As String
        Dim addCmd As String = ""
        Do While editDate <= endDate
            If editDate.DayOfWeek = DayOfWeek.Sunday Or editDate.DayOfWeek = DayOfWeek.Saturday Then
                dbCmd = "SELECT * FROM data_Holyday"
                dbCmd = dbCmd & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
                dbCmd = dbCmd & " AND holyday = '" & editDate.ToString("yyyy/MM/dd") & "'"

                Select Case DBType
                    Case DBTypes.SQLite
                        sqCmd = New System.Data.SQLite.SQLiteCommand(dbCmd, conn)
                    Case DBTypes.Access
                        sqCmd = New System.Data.OleDb.OleDbCommand(dbCmd, conn)
                    Case Else
                        sqCmd = New System.Data.SqlClient.SqlCommand(dbCmd, conn)
                End Select
                rs = sqCmd.ExecuteReader()
                If rs.HasRows = False Then
                    addCmd = addCmd & "INSERT INTO data_Holyday (SectionID, holyday,holydayName) VALUES (" & lstSection.SelectedItem.itemdata.ToString & ",'" & editDate.ToString("yyyy/MM/dd") & "','休日');"
                End If
                rs.Close()
            End If
            editDate = editDate.AddDays(1)
        Loop
        Dim ST() As String
        ST = Split(addCmd, ";")
        For i As Integer = 0 To UBound(ST)
            If ST(i) <> "" Then
                Select Case DBType
                    Case DBTypes.SQLite
                        sqCmd = New System.Data.SQLite.SQLiteCommand(ST(i), conn)
                    Case DBTypes.Access
                        sqCmd = New System.Data.OleDb.OleDbCommand(ST(i), conn)
                    Case Else
                        sqCmd = New System.Data.SqlClient.SqlCommand(ST(i), conn)
                End Select
                sqCmd.ExecuteNonQuery()
            End If
        Next
        conn.Close()
        indicateTitleAndDate()
        '2012/4/20 追加　end
    End Sub

    ''' <summary>
    ''' Collects holiday dates and names for the shown month, then inserts the ones the selected
    ''' section lacks. Entries come from this month's base_holyday rows, plus the mkHaru day in
    ''' March and the mkAki day in September. A fixed or formula day that falls on a Sunday also
    ''' adds the next day as 振替休日, and September can add an in-between day as 国民の休日. holdStr and
    ''' holNameStr are parallel arrays, and i is their filled length.
    ''' </summary>
    Private Sub btnGetHolyday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetHolyday.Click
        If lstSection.Items.Count = 0 Then
            MsgBox("先ず、部署を一つでもご登録ください。部署は部署別マスタ設定のところで登録できます。")
            Exit Sub
        End If
        '2012/4/20 追加　start
        If lstSection.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim ds
        Dim rs
        Dim i As Integer
        Dim j As Integer

        Dim hari As Integer
        Dim aki As Integer
        Dim dbCmd As String = "SELECT * FROM base_holyday"
        Dim holdStr() As String
        Dim holNameStr() As String
        Dim addCmd As String
        ' Under Access the month and day come from columns named dbname_Month and dbname_date. The
        ' other providers use Month and date.
        If DBType = DBTypes.Access Then
            dbCmd = dbCmd & " WHERE dbname_Month = " & indicateDate.Month.ToString
        Else
            dbCmd = dbCmd & " WHERE Month = " & indicateDate.Month.ToString
        End If
        addCmd = ""
        i = 0
        ' Day of the month of the row named 敬老の日, set only by a type 1 row. It stays 0 when no
        ' such row is read.
        Dim MayTag As Integer = 0


        Select Case DBType
            Case DBTypes.SQLite
                ds = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                ds = New System.Data.OleDb.OleDbConnection()
            Case Else
                ds = New System.Data.SqlClient.SqlConnection()
        End Select
        With ds
            .connectionString = pbl_strConnectionString
            .Open()
        End With
        Dim rdCmd

        Select Case DBType
            Case DBTypes.SQLite
                rdCmd = New System.Data.SQLite.SQLiteCommand(dbCmd, ds)
            Case DBTypes.Access
                rdCmd = New System.Data.OleDb.OleDbCommand(dbCmd, ds)
            Case Else
                rdCmd = New System.Data.SqlClient.SqlCommand(dbCmd, ds)
        End Select
        rs = rdCmd.ExecuteReader
        '2011.6.13
        Do While rs.read = True
            ' The arrays grow by one slot for each row. A Sunday fixed-date row grows them once
            ' more for its extra entry, and i advances at the end of each pass.
            ReDim Preserve holdStr(i)
            ReDim Preserve holNameStr(i)
            Dim tmpCalDate As Date
            If DBType = DBTypes.Access Then
                ' Type 0 is a fixed day of the month. Type 1 is computed by mkHolidayStr from the
                ' Nweek and Dweek columns. Other type values write nothing into the slot.
                Select Case CInt(rs.item("type"))
                    Case 0
                        tmpCalDate = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("dbname_date"))
                        ' For example, a row for day 3 in a month whose 3rd is a Sunday yields the
                        ' 3rd plus the 4th as 振替休日.
                        If tmpCalDate.DayOfWeek = DayOfWeek.Sunday Then
                            holdStr(i) = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("dbname_date")).ToString("yyyy/MM/dd")
                            holNameStr(i) = rs.item("HolydayName")
                            i = i + 1
                            ReDim Preserve holdStr(i)
                            ReDim Preserve holNameStr(i)
                            holdStr(i) = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("dbname_date")).AddDays(1).ToString("yyyy/MM/dd")
                            holNameStr(i) = "振替休日"
                        Else
                            holdStr(i) = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("dbname_date")).ToString("yyyy/MM/dd")
                            holNameStr(i) = rs.item("HolydayName")
                        End If
                    Case 1
                        holdStr(i) = mkHolidayStr(rs.item("Nweek"), rs.item("Dweek"))
                        holNameStr(i) = rs.item("HolydayName")
                        If rs.item("HolydayName") = "敬老の日" Then
                            MayTag = CDate(holdStr(i)).Day
                        End If
                End Select
            Else
                ' Same handling as the Access branch, but reading the date column instead of
                ' dbname_date.
                Select Case CInt(rs.item("type"))
                    Case 0
                        tmpCalDate = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("date"))
                        If tmpCalDate.DayOfWeek = DayOfWeek.Sunday Then
                            holdStr(i) = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("date")).ToString("yyyy/MM/dd")
                            holNameStr(i) = rs.item("HolydayName")
                            i = i + 1
                            ReDim Preserve holdStr(i)
                            ReDim Preserve holNameStr(i)
                            holdStr(i) = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("date")).AddDays(1).ToString("yyyy/MM/dd")
                            holNameStr(i) = "振替休日"
                        Else
                            holdStr(i) = CDate(indicateDate.Year.ToString & "/" & indicateDate.Month.ToString & "/" & rs.item("date")).ToString("yyyy/MM/dd")
                            holNameStr(i) = rs.item("HolydayName")
                        End If
                    Case 1
                        holdStr(i) = mkHolidayStr(rs.item("Nweek"), rs.item("Dweek"))
                        holNameStr(i) = rs.item("HolydayName")
                        If rs.item("HolydayName") = "敬老の日" Then
                            MayTag = CDate(holdStr(i)).Day
                        End If
                End Select
            End If
            i = i + 1
        Loop
        ' The base_holyday reader must be closed before the per-date checks below reuse the
        ' connection ds.
        rs.close()

        '今月の祝日を使って振替と国民の休日を計算
        If indicateDate.Month = 3 Then
            ' mkHaru gives a day of March. If that day is a Sunday, the next day is added as 振替休日,
            ' the same way as for type 0 rows.
            hari = mkHaru(indicateDate.Year)
            ReDim Preserve holdStr(i)
            ReDim Preserve holNameStr(i)
            Dim tempDate As Date = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & hari)
            If tempDate.DayOfWeek = DayOfWeek.Sunday Then
                holdStr(i) = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & hari).ToString("yyyy/MM/dd")
                holNameStr(i) = "春分の日"
                i = i + 1
                ReDim Preserve holdStr(i)
                ReDim Preserve holNameStr(i)
                holdStr(i) = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & hari).AddDays(1).ToString("yyyy/MM/dd")
                holNameStr(i) = "振替休日"
            Else
                holdStr(i) = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & hari).ToString("yyyy/MM/dd")
                holNameStr(i) = "春分の日"
            End If
            i = i + 1
        End If
        If indicateDate.Month = 9 Then
            aki = mkAki(indicateDate.Year)
            ReDim Preserve holdStr(i)
            ReDim Preserve holNameStr(i)
            Dim tempDate As Date = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & aki)
            If tempDate.DayOfWeek = DayOfWeek.Sunday Then
                holdStr(i) = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & aki).ToString("yyyy/MM/dd")
                holNameStr(i) = "秋分の日"
                i = i + 1
                ReDim Preserve holdStr(i)
                ReDim Preserve holNameStr(i)
                holdStr(i) = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & aki).AddDays(1).ToString("yyyy/MM/dd")
                holNameStr(i) = "振替休日"
            Else
                holdStr(i) = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & aki).ToString("yyyy/MM/dd")
                holNameStr(i) = "秋分の日"
            End If
            i = i + 1
            ' If the 敬老の日 day and the mkAki day are two apart, the day between them is added as
            ' 国民の休日 unless it is a Sunday; for example, 21 and 23 give the 22nd. With MayTag 0 the
            ' difference is simply aki.
            Dim tehfu As Integer = Math.Abs(MayTag - aki)
            If tehfu = 2 Then

                Dim mdDayFull As String
                Dim mdday As Date
                ' The in-between day is the smaller of the two days plus one, built as text and
                ' converted to Date.
                If MayTag < aki Then
                    mdDayFull = indicateDate.Year & "/" & indicateDate.Month & "/" & MayTag + 1
                    mdday = mdDayFull
                Else
                    mdDayFull = indicateDate.Year & "/" & indicateDate.Month & "/" & aki + 1
                    mdday = mdDayFull
                End If
                If mdday.DayOfWeek <> DayOfWeek.Sunday Then
                    ReDim Preserve holdStr(i)
                    ReDim Preserve holNameStr(i)
                    holdStr(i) = mdday.ToString("yyyy/MM/dd")
                    holNameStr(i) = "国民の休日"
                    i = i + 1
                End If

            End If
            ' 2010/3/31 　End
        End If

        ' For each collected date, a SELECT on the still-open connection checks whether the
        ' section already has it. Missing dates become INSERT statements carrying the collected
        ' name.
        For j = 0 To i - 1


            dbCmd = "SELECT * FROM data_Holyday"
            dbCmd = dbCmd & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
            dbCmd = dbCmd & " AND holyday = '" & holdStr(j) & "'"

            Select Case DBType
                Case DBTypes.SQLite
                    rdCmd = New System.Data.SQLite.SQLiteCommand(dbCmd, ds)
                Case DBTypes.Access
                    rdCmd = New System.Data.OleDb.OleDbCommand(dbCmd, ds)
                Case Else
                    rdCmd = New System.Data.SqlClient.SqlCommand(dbCmd, ds)
            End Select
            rs = rdCmd.ExecuteReader

            If rs.HasRows = False Then
                addCmd = addCmd & "INSERT INTO data_Holyday (SectionID, holyday,holydayName) VALUES (" & lstSection.SelectedItem.itemdata.ToString & ",'" & holdStr(j) & "','" & holNameStr(j) & "');"
            End If
            rs.Close()
        Next
        ' The inserts run only after every check, one split statement at a time. An empty addCmd
        ' means nothing was collected or every date already exists, and only a message is shown.
        If addCmd <> "" Then
            Dim ST() As String
            ST = Split(addCmd, ";")
            For k As Integer = 0 To UBound(ST)
                If ST(k) <> "" Then
                    Select Case DBType
                        Case DBTypes.SQLite
                            rdCmd = New System.Data.SQLite.SQLiteCommand(ST(k), ds)
                        Case DBTypes.Access
                            rdCmd = New System.Data.OleDb.OleDbCommand(ST(k), ds)
                        Case Else
                            rdCmd = New System.Data.SqlClient.SqlCommand(ST(k), ds)
                    End Select
                    rdCmd.ExecuteNonQuery()
                End If
            Next
        Else
            MsgBox("挿入する祝日がないか既に休日として設定されています。")
        End If
        ds.close()
        indicateTitleAndDate()
        '2012/4/20 追加　end
    End Sub

    ''' <summary>
    ''' Returns, as yyyy/MM/dd, the date of the weeks-th occurrence of weekday daysOfWeek (Sunday =
    ''' 0) in the shown month. Example: with the 1st on a Wednesday (dow 3), weeks 2 and Monday (1)
    ''' give 7 + 1 + 1 - 3 = 6. Since 1 &lt; 3, 7 is added, giving the 13th, the second of the
    ''' Mondays 6, 13, 20 and 27.
    ''' </summary>
    Private Function mkHolidayStr(ByVal weeks As Integer, ByVal daysOfWeek As Integer) As String

        '2012/6/11 追加　start

        Dim returnstr As String = ""
        Dim dow As Integer
        Dim calDay As Integer
        dow = indicateDate.DayOfWeek
        calDay = (weeks - 1) * 7 + 1 + daysOfWeek
        calDay = calDay - dow


        ' When the target weekday comes earlier in the week than the 1st, its first occurrence
        ' falls in the next calendar row, so one week is added.
        If daysOfWeek < dow Then
            calDay = calDay + 7
        End If

        returnstr = CDate(indicateDate.Year & "/" & indicateDate.Month & "/" & calDay.ToString).ToString("yyyy/MM/dd")

        mkHolidayStr = returnstr
    End Function

    ''' <summary>
    ''' Returns a day of March for year mhToshi from a linear formula chosen by year range and
    ''' truncated with Fix. Years outside 1851 to 2149 show a message and return 21. Example for
    ''' 2024: 20.8431 + 0.242194*44 = 31.4996, minus Fix(44/4) = 11, gives 20.4996, so the 20th.
    ''' Before 1980 the quotient is negative and Fix truncates toward zero, so Fix(-7.5) = -7.
    ''' </summary>
    Function mkHaru(ByVal mhToshi As Integer) As Integer
        mkHaru = 21

        Select Case mhToshi
            Case 0 To 1850
                MsgBox("この年の春分の日は計算できません。21日にしました。")
                mkHaru = 21
            Case 1851 To 1899
                mkHaru = Fix(19.8277 + 0.242194 * (mhToshi - 1983) - Fix((mhToshi - 1980) / 4))
            Case 1900 To 1979
                mkHaru = Fix(20.8357 + 0.242194 * (mhToshi - 1983) - Fix((mhToshi - 1980) / 4))
            Case 1980 To 2099
                mkHaru = Fix(20.8431 + 0.242194 * (mhToshi - 1980) - Fix((mhToshi - 1980) / 4))
            Case 2100 To 2149
                mkHaru = Fix(21.851 + 0.242194 * (mhToshi - 1980) - Fix((mhToshi - 1980) / 4))
            Case Else
                MsgBox("この年の春分の日は計算できません。21日にしました。")
                mkHaru = 21
        End Select
    End Function



    ''' <summary>
    ''' Same scheme for a day of September, returning 23 outside 1851 to 2149. Example for 2024:
    ''' 23.2488 + 10.6565 - 11 = 22.9053, so the 22nd.
    ''' </summary>
    Function mkAki(ByVal mhToshi As Integer) As Integer
        mkAki = 23

        Select Case mhToshi
            Case 0 To 1850
                MsgBox("この年の秋分の日は計算できません。23日にしました。")
                mkAki = 23
            Case 1851 To 1899
                mkAki = Fix(22.2588 + 0.242194 * (mhToshi - 1983) - Fix((mhToshi - 1980) / 4))
            Case 1900 To 1979
                mkAki = Fix(23.2588 + 0.242194 * (mhToshi - 1983) - Fix((mhToshi - 1980) / 4))
            Case 1980 To 2099
                mkAki = Fix(23.2488 + 0.242194 * (mhToshi - 1980) - Fix((mhToshi - 1980) / 4))
            Case 2100 To 2149
                mkAki = Fix(24.2488 + 0.242194 * (mhToshi - 1980) - Fix((mhToshi - 1980) / 4))
            Case Else
                MsgBox("この年の秋分の日は計算できません。23日にしました。")
                mkAki = 23
        End Select
    End Function

    ''' <summary>
    ''' Jumps to January of the year in nudGoYear. Text such as 2025/1/1 is converted to a Date,
    ''' keeping indicateDate on day 1.
    ''' </summary>
    Private Sub btnGoYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoYear.Click
        indicateDate = CDate(nudGoYear.Value.ToString & "/1/1")
        indicateTitleAndDate()
    End Sub
End Class
