' Backs the schedule form's hourly headcount grid (grdEachTime) and the click-to-register editing
' of shift rows on grdShift. When editing is enabled, a click on a day cell rewrites that staff
' member's data_Schedule rows for the day from the selected work pattern, then refreshes the grid
' through indicateEachTime. indicateEachTime refetches the displayed date range into the shared
' DtsRec, and indicateEachTimeValue counts hours from that in-memory table, so it only gives
' current numbers after a fill. DBType picks the provider classes and the date form used in SQL
' text: quoted date strings for SQL Server, OLE Automation day numbers otherwise. GetData and
' SetupGrid bind a fetched table to a grid whose columns come from the HyoujiItem definitions.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 指定日時の希望シフト情報を表示します
    ''' </summary>
    ''' <param name="targetDay">表示対象の日付-1のとき全日表示、それ以外のとき指定日に表示を限定</param>
    Private Sub indicateEachTime(ByVal targetDay As Integer)
        flgHyouji = True
        Dim SQL As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer

        SQL = "SELECT data_Schedule.entryDate, data_Schedule.startTime, data_Schedule.endTime"
        SQL = SQL & " FROM data_Schedule "
        SQL = SQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID"
        ' The section ID comes from the selected item's itemdata, reached through late binding,
        ' which Option Strict Off allows.
        SQL = SQL & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString

        ' Index 0 of cmbClass applies no class filter; from index 1 on, the ClassifyID condition
        ' is added.
        If cmbClass.SelectedIndex > 0 Then
            SQL = SQL & " AND mst_Staff.ClassifyID = " & cmbClass.SelectedItem.itemdata.ToString
        End If

        ' The range is half-open, from indicateData up to but not including the day after lastDay.
        ' So entries dated on lastDay are included even when they carry a time of day.
        Select Case DBType
            Case DBTypes.SQLServer
                SQL = SQL & " AND data_Schedule.entryDate >= '" & indicateData.ToShortDateString & "'"
                SQL = SQL & " AND data_Schedule.entryDate < '" & lastDay.AddDays(1).ToShortDateString & "'"
            Case Else
                SQL = SQL & " AND data_Schedule.entryDate >= " & indicateData.ToOADate.ToString
                SQL = SQL & " AND data_Schedule.entryDate < " & lastDay.AddDays(1).ToOADate.ToString
        End Select

        ' dataAdapter is a late-bound field, so the Fill call below works with whichever provider
        ' adapter is created here.
        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        ' DtsRec is replaced on every call; indicateEachTimeValue reads Tables(0) of this new set.
        DtsRec = New DataSet

        dataAdapter.fill(DtsRec)

        ' The grid layout and hour labels are rebuilt only on a full refresh; a single-day refresh
        ' relies on the layout already being there.
        If targetDay = -1 Then
            ' (24 - MidnightHour) rows hold hours MidnightHour to 23, and (12 + MidnightHour) rows
            ' hold next-day hours 0 to 11 + MidnightHour, which totals 36 for any MidnightHour.
            ' For example, with MidnightHour 5, rows 0–18 are 5時–23時 and rows 19–35 are 0時–16時.
            grdEachTime.RowCount = 36      '24時間+12時間
            ' Column 0 holds the hour labels; column d + 1 holds day offset d from indicateData.
            grdEachTime.ColumnCount = indiDays + 1
            grdEachTime.Columns(0).Width = 130

            For i = 0 To indiDays - 1
                grdEachTime.Columns(i + 1).HeaderText = indicateData.AddDays(i).Day.ToString
                grdEachTime.Columns(i + 1).Width = 25
            Next

            For j = MidnightHour To 23
                grdEachTime.Rows(j - MidnightHour).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                grdEachTime.Rows(j - MidnightHour).Cells(0).Value = j.ToString & "時"
            Next
            ' These labels are for the next calendar day's early hours, which are shown under the
            ' same column as the day before.
            For k = 24 To 35 + MidnightHour
                grdEachTime.Rows(k - MidnightHour).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                grdEachTime.Rows(k - MidnightHour).Cells(0).Value = (k - 24).ToString & "時"
            Next
        End If

        ' A single-day refresh refills only that day's column, the previous one and the next one.
        ' All other columns keep their earlier counts even though DtsRec was refetched for the whole range.
        If targetDay = -1 Then
            For m = 0 To indiDays - 1
                indicateEachTimeValue(m)
            Next
        Else
            ' Column targetDay - 1 shows the early hours of day targetDay in its lower rows.
            ' Column targetDay + 1 shows hours that a shift crossing midnight from targetDay can
            ' reach. The bounds checks keep both neighbours within 0 to indiDays - 1.
            If targetDay > 0 Then indicateEachTimeValue(targetDay - 1)
            indicateEachTimeValue(targetDay)
            If targetDay < indiDays - 1 Then indicateEachTimeValue(targetDay + 1)
        End If
        flgHyouji = False
    End Sub

    ''' <summary>
    ''' 指定日（値は単純な整数で与える）の希望シフトの開始終了時間帯をGridに表示します
    ''' </summary>
    ''' <param name="i">指定日（単純な整数）</param>
    Private Sub indicateEachTimeValue(ByVal i As Integer)
        Dim dRows As DataRow()
        Dim strSQL As String
        Dim j As Integer
        Dim k As Integer

        ' A schedule row counts for an hour only when it covers the whole hour: it starts at or
        ' before hh:00 and ends at or after the next hour. For example, a row from 09:30 to 12:00
        ' counts in 10時 and 11時, but not in 9時.
        For j = MidnightHour To 23
            Select Case DBType
                Case DBTypes.SQLServer
                    ' For SQL Server the filter compares with a quoted DateTime text; otherwise it
                    ' compares with an OLE Automation number. This matches the form in which
                    ' grdShift_CellClick writes startTime and endTime.
                    strSQL = "startTime <= '" & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & j.ToString & ":00:00").ToString & "'"
                Case Else
                    strSQL = "startTime <= " & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & j.ToString & ":00:00").ToOADate.ToString
            End Select

            Select Case DBType
                Case DBTypes.SQLServer
                    ' For j = 23, AddHours(1) moves the end bound to 00:00 of the following day.
                    strSQL = strSQL & " AND endTime >= '" & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & j.ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    strSQL = strSQL & " AND endTime >= " & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & j.ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select

            ' DataTable.Select filters the in-memory rows, so the counts reflect the last fill in
            ' indicateEachTime, not the live database.
            dRows = DtsRec.Tables(0).Select(strSQL)

            If dRows.Length > 0 Then
                ' The count is of rows, not distinct staff, and no WorkPatID condition is applied,
                ' so after-break rows with WorkPatID 0 are counted too. A zero count shows as an
                ' empty cell.
                grdEachTime.Rows(j - MidnightHour).Cells(i + 1).Value = dRows.Length
            Else
                grdEachTime.Rows(j - MidnightHour).Cells(i + 1).Value = ""
            End If

        Next

        ' The same whole-hour test runs for day i + 1's hours 0 to 11 + MidnightHour. The results
        ' go into the rows below 23時, still in column i + 1.
        For k = 24 To 35 + MidnightHour
            Select Case DBType
                Case DBTypes.SQLServer
                    strSQL = "startTime <= '" & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & (k - 24).ToString & ":00:00").ToString & "'"
                Case Else
                    strSQL = "startTime <= " & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & (k - 24).ToString & ":00:00").ToOADate.ToString
            End Select

            Select Case DBType
                Case DBTypes.SQLServer
                    strSQL = strSQL & " AND endTime >= '" & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & (k - 24).ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    strSQL = strSQL & " AND endTime >= " & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & (k - 24).ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select

            dRows = DtsRec.Tables(0).Select(strSQL)

            If dRows.Length > 0 Then
                grdEachTime.Rows(k - MidnightHour).Cells(i + 1).Value = dRows.Length
            Else
                grdEachTime.Rows(k - MidnightHour).Cells(i + 1).Value = ""
            End If

        Next
        ' Row 7 becomes the top visible row after each column fill; with MidnightHour 5 that is
        ' the 12時 row.
        grdEachTime.FirstDisplayedScrollingRowIndex = 7
    End Sub

    ''' <summary>
    ''' Fills a new DataTable from selectCommand with the provider chosen by DBType, then makes it
    ''' the DataSource of src.
    ''' </summary>
    Private Sub GetData(ByVal selectCommand As String, ByVal src As BindingSource)
        Dim adapter As Object

        Try
            Select Case DBType
                Case DBTypes.SQLite
                    adapter = New SQLiteDataAdapter(selectCommand, pbl_strConnectionString)
                Case DBTypes.Access
                    adapter = New OleDbDataAdapter(selectCommand, pbl_strConnectionString)
                Case Else
                    adapter = New SqlDataAdapter(selectCommand, pbl_strConnectionString)
            End Select
            Dim table As New DataTable

            ' Wrap the select command in a DataAdapter so that we can 
            ' fill a DataTable with the results.
            table.Locale = System.Globalization.CultureInfo.InvariantCulture
            adapter.Fill(table)

            ' Assign the table to the DataSource property of the binding source.
            src.DataSource = table

        Catch ex As SqlException
            ' Only SqlException is caught and shown; exceptions from the SQLite and OleDb
            ' providers propagate to the caller. After an exception, src keeps its previous
            ' DataSource.
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub SetupGrid(ByVal grd As DataGridView, ByVal bindingSource As BindingSource)
        Dim i As Integer
        Dim flgSkip As Boolean
        Dim col As DataGridViewColumn

        '// set the data members
        grd.AutoResizeColumns((DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader))
        ' With auto-generation off, only the columns added below appear. Each column reaches its
        ' field through DataPropertyName.
        grd.AutoGenerateColumns = False        '手動でデータをセットする
        grd.AutoSize = False

        grd.DataSource = bindingSource

        ' Columns are added in HyoujiItem order, for the first HyoujiItemSuu entries. Existing
        ' columns are not removed first.
        For i = 0 To HyoujiItemSuu - 1

            ' Type 0 makes a text column and Type 1 a check box column. Type 2 adds no column, so
            ' that field stays in the data source but is not shown.
            Select Case HyoujiItem(i).Type
                Case 0
                    flgSkip = False
                    col = New DataGridViewTextBoxColumn
                Case 1
                    flgSkip = False
                    col = New DataGridViewCheckBoxColumn
                Case 2
                    flgSkip = True
            End Select

            If Not flgSkip Then
                col.Frozen = HyoujiItem(i).Float                  '固定項目
                col.DataPropertyName = HyoujiItem(i).Name       '連結するフィールド名を設定
                col.Name = HyoujiItem(i).Name                   '列コントロール名を設定
                col.HeaderText = HyoujiItem(i).HjName   '列に表示される表題
                ' Setting the alignment on the CellTemplate style makes new cells in the column
                ' take it.
                col.CellTemplate.Style.Alignment = HyoujiItem(i).align                  '文字列のセルに対する書式
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Keeps the width at or above MinimumWidth. For example, Haba 3 with a
                ' MinimumWidth of 5 gives a width of 5.
                col.Width = Math.Max(HyoujiItem(i).Haba, col.MinimumWidth)       '列表示幅
                col.ReadOnly = HyoujiItem(i).ReadOn   '編集不可
                col.Visible = HyoujiItem(i).Hyouji                         '列の表示/非表示を設定
                col.SortMode = DataGridViewColumnSortMode.NotSortable       'ソート指定

                grd.Columns.Add(col)
            End If

        Next i
    End Sub

    ''' <summary>
    ''' A click on a day cell records the selected date. If chkEditable is checked, it replaces or
    ''' clears that staff member's schedule rows for the day, updates the cell, and then refreshes
    ''' the totals, the hourly grid and the staff's salary total.
    ''' </summary>
    Private Sub grdShift_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdShift.CellClick
        Dim SQL As String
        Dim strNewTime As String
        Dim cn As Object                          'SqlClient/OleDb Connection 
        Dim cmd As Object
        Dim strSQL() As String
        Dim i As Integer
        Dim notToWork As Boolean

        ' Columns 0 and 1 are not day columns, so the day offset is ColumnIndex - 2; column 4, for
        ' example, is indicateData plus 2 days. RowIndex >= 0 skips header clicks.
        If e.ColumnIndex > 1 And e.ColumnIndex < 2 + indiDays And e.RowIndex >= 0 Then
            ' selectedSchedDate is updated on every day-cell click, even when editing is off.
            selectedSchedDate = indicateData.AddDays(e.ColumnIndex - 2)

            If chkEditable.Checked = True Then      'ユーザーから「マウス決定値の登録」にチェックが入っている場合のみ実行

                Select Case DBType
                    Case DBTypes.SQLite
                        cn = New SQLiteConnection
                    Case DBTypes.Access
                        cn = New OleDbConnection
                    Case Else
                        cn = New SqlConnection
                End Select
                cn.ConnectionString = pbl_strConnectionString
                ' The connection is opened before the Try, and Finally closes it on every exit
                ' from the Try, including the Exit Sub after the confirmation prompt.
                cn.Open()
                Try

                ' A positive selectedPatID registers that pattern for the day; zero or a negative
                ' value clears the day instead.
                If selectedPatID > 0 Then

                    '予定不可能日のチェック
                    notToWork = False
                    ' The pat* arrays are indexed by the row's StaffID; -1 for the clicked day's
                    ' weekday marks the day as unavailable. The user can still go ahead after
                    ' confirming.
                    Select Case indicateData.AddDays(e.ColumnIndex - 2).DayOfWeek
                        Case DayOfWeek.Sunday
                            If patSunday(grdShift.Item("StaffID", e.RowIndex).Value) = -1 Then notToWork = True
                        Case DayOfWeek.Monday
                            If patMonday(grdShift.Item("StaffID", e.RowIndex).Value) = -1 Then notToWork = True
                        Case DayOfWeek.Tuesday
                            If patTuesday(grdShift.Item("StaffID", e.RowIndex).Value) = -1 Then notToWork = True
                        Case DayOfWeek.Wednesday
                            If patWednesDay(grdShift.Item("StaffID", e.RowIndex).Value) = -1 Then notToWork = True
                        Case DayOfWeek.Thursday
                            If patThursDay(grdShift.Item("StaffID", e.RowIndex).Value) = -1 Then notToWork = True
                        Case DayOfWeek.Friday
                            If patFriday(grdShift.Item("StaffID", e.RowIndex).Value) = -1 Then notToWork = True
                        Case DayOfWeek.Saturday
                            If patSaturday(grdShift.Item("StaffID", e.RowIndex).Value) = -1 Then notToWork = True
                    End Select

                    If notToWork = True Then
                        ' Answering No leaves through Finally, so the connection closes and no
                        ' write or refresh happens.
                        If MsgBox("この日は出勤不可設定となっていますが、追加しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    End If

                    ' Deleting the day's rows first means the day ends up with only the new rows,
                    ' so repeated clicks do not pile up entries.
                    SQL = "DELETE FROM data_Schedule "
                    SQL = SQL & " WHERE StaffID = " & grdShift.Item("StaffID", e.RowIndex).Value.ToString

                    Select Case DBType
                        Case DBTypes.SQLServer
                            SQL = SQL & " AND entryDate = '" & indicateData.AddDays(e.ColumnIndex - 2).ToShortDateString & "'"
                        Case Else
                            SQL = SQL & " AND entryDate = " & indicateData.AddDays(e.ColumnIndex - 2).ToOADate.ToString
                    End Select

                    SQL = SQL & ";"

                    ' When the break-out and break-in times are equal, there is no break, and a
                    ' single row from wpStt to wpEnd is written.
                    If wpOut(selectedPatID) = wpIn(selectedPatID) Then  '実出勤0の場合はIN-OUT分だけレコードを作る

                        SQL = SQL & "INSERT INTO data_Schedule (StaffID, entryDate, WorkPatID, startTime, endTime) VALUES ("
                        SQL = SQL & grdShift.Item("StaffID", e.RowIndex).Value.ToString

                        Select Case DBType
                            Case DBTypes.SQLServer
                                SQL = SQL & ",'" & indicateData.AddDays(e.ColumnIndex - 2).ToShortDateString & "'"
                            Case Else
                                SQL = SQL & "," & indicateData.AddDays(e.ColumnIndex - 2).ToOADate.ToString
                        End Select

                        SQL = SQL & "," & selectedPatID.ToString

                        Select Case DBType
                            Case DBTypes.SQLServer
                                SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpStt(selectedPatID).ToString("HH:mm")).ToString & "'"
                                ' An end time that is not later than the start goes on the next
                                ' day; AddDays(ColumnIndex - 1) is one day past the clicked date.
                                ' For example, pattern 22:00–06:00 clicked on column 2 gives a
                                ' start of indicateData 22:00 and an end of indicateData + 1 at
                                ' 06:00.
                                If wpEnd(selectedPatID) > wpStt(selectedPatID) Then
                                    SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToString & "'"
                                Else
                                    SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 1).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToString & "'"
                                End If
                            Case Else
                                SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpStt(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                If wpEnd(selectedPatID) > wpStt(selectedPatID) Then
                                    SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                Else
                                    SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 1).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                End If
                        End Select

                        SQL = SQL & ");"

                    Else
                        ' With a break, the day is split into two rows: wpStt to wpOut, then wpIn
                        ' to wpEnd.
                        SQL = SQL & "INSERT INTO data_Schedule (StaffID, entryDate, WorkPatID, startTime, endTime) VALUES ("
                        SQL = SQL & grdShift.Item("StaffID", e.RowIndex).Value.ToString

                        Select Case DBType
                            Case DBTypes.SQLServer
                                SQL = SQL & ",'" & indicateData.AddDays(e.ColumnIndex - 2).ToShortDateString & "'"
                            Case Else
                                SQL = SQL & "," & indicateData.AddDays(e.ColumnIndex - 2).ToOADate.ToString
                        End Select

                        SQL = SQL & "," & selectedPatID.ToString

                        Select Case DBType
                            Case DBTypes.SQLServer
                                SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpStt(selectedPatID).ToString("HH:mm")).ToString & "'"
                                ' wpOut follows the same rule: it moves to the next day when it is
                                ' not later than wpStt.
                                If wpOut(selectedPatID) > wpStt(selectedPatID) Then
                                    SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpOut(selectedPatID).ToString("HH:mm")).ToString & "'"
                                Else
                                    SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 1).ToString("yyyy/MM/dd") & " " & wpOut(selectedPatID).ToString("HH:mm")).ToString & "'"
                                End If
                            Case Else
                                SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpStt(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                If wpOut(selectedPatID) > wpStt(selectedPatID) Then
                                    SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpOut(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                Else
                                    SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 1).ToString("yyyy/MM/dd") & " " & wpOut(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                End If
                        End Select

                        SQL = SQL & ");"

                        SQL = SQL & "INSERT INTO data_Schedule (StaffID, entryDate, WorkPatID, startTime, endTime) VALUES ("
                        SQL = SQL & grdShift.Item("StaffID", e.RowIndex).Value.ToString

                        Select Case DBType
                            Case DBTypes.SQLServer
                                SQL = SQL & ",'" & indicateData.AddDays(e.ColumnIndex - 2).ToShortDateString & "'"
                            Case Else
                                SQL = SQL & "," & indicateData.AddDays(e.ColumnIndex - 2).ToOADate.ToString
                        End Select

                        ' The after-break row is stored with WorkPatID 0, so only the first row
                        ' carries the pattern ID.
                        SQL = SQL & ",0"

                        Select Case DBType
                            Case DBTypes.SQLServer
                                ' wpIn stays on the clicked day only when it is later than wpStt.
                                ' For example, start 20:00, out 23:00, in 00:00 and end 04:00 on
                                ' day 0 give 20:00–23:00 on day 0 and 00:00–04:00 on day 1.
                                SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - If(wpIn(selectedPatID) > wpStt(selectedPatID), 2, 1)).ToString("yyyy/MM/dd") & " " & wpIn(selectedPatID).ToString("HH:mm")).ToString & "'"
                                ' The after-break segment's start and end each move to the next
                                ' day when they are not later than the start time.
                                If wpEnd(selectedPatID) > wpStt(selectedPatID) Then
                                    SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToString & "'"
                                Else
                                    SQL = SQL & ",'" & CDate(indicateData.AddDays(e.ColumnIndex - 1).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToString & "'"
                                End If
                            Case Else
                                SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - If(wpIn(selectedPatID) > wpStt(selectedPatID), 2, 1)).ToString("yyyy/MM/dd") & " " & wpIn(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                If wpEnd(selectedPatID) > wpStt(selectedPatID) Then
                                    SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 2).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                Else
                                    SQL = SQL & "," & CDate(indicateData.AddDays(e.ColumnIndex - 1).ToString("yyyy/MM/dd") & " " & wpEnd(selectedPatID).ToString("HH:mm")).ToOADate.ToString
                                End If
                        End Select
                        SQL = SQL & ");"
                    End If

                    ' The cell shows the registered pattern ID.
                    grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = selectedPatID
                Else

                    SQL = "DELETE FROM data_Schedule "
                    SQL = SQL & " WHERE StaffID = " & grdShift.Item("StaffID", e.RowIndex).Value.ToString

                    Select Case DBType
                        Case DBTypes.SQLServer
                            SQL = SQL & " AND entryDate = '" & indicateData.AddDays(e.ColumnIndex - 2).ToShortDateString & "'"
                        Case Else
                            SQL = SQL & " AND entryDate = " & indicateData.AddDays(e.ColumnIndex - 2).ToOADate.ToString
                    End Select

                    SQL = SQL & ";"

                    ' The string "-1" marks the cell as cleared.
                    grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "-1"
                End If

                ' The batch is split so each statement runs as its own command on the same
                ' connection; the trailing ";" leaves an empty last element that is skipped. No
                ' transaction wraps the statements, so each one takes effect as it runs.
                strSQL = SQL.Split(";")
                For i = 0 To UBound(strSQL)
                    If strSQL(i) <> "" Then
                        Select Case DBType
                            Case DBTypes.SQLite
                                cmd = New SQLiteCommand(strSQL(i), cn)
                            Case DBTypes.Access
                                cmd = New OleDbCommand(strSQL(i), cn)
                            Case Else
                                cmd = New SqlCommand(strSQL(i), cn)
                        End Select
                        ' ExecuteNonQuery is late-bound on whichever provider command was created.
                        cmd.ExecuteNonQuery()
                    End If
                Next
                Finally
                    cn.close()
                End Try

                ' The refreshes run after the connection is closed. indicateEachTime gets the day
                ' offset, so it refetches DtsRec and refills only the clicked day and its
                ' neighbours.
                indicateSumPat()
                indicateEachTime(e.ColumnIndex - 2)

                ' The total is recalculated for the clicked row's StaffID.
                Call IndicateTotalSalaly(grdShift.Item("StaffID", e.RowIndex).Value)
            End If

        End If
    End Sub

End Class
