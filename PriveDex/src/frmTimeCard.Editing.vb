' Handles editing on the time-card form: adding, changing and soft-deleting punch records in
' data_RecordTime, writing amounts to data_SalaryForItem, saving the staff's base hourly rate, and
' confirming the month's salary figures into data_ReciptSaraly. Each handler builds its SQL by
' concatenation and opens a fresh connection on pbl_strConnectionString, choosing the provider
' from DBType (SQLite, Access through OleDb, otherwise SQL Server). It runs the SQL, closes the
' connection and calls the form's display routines to redraw. The grid handlers share
' selectedRecID, which grdTimeCard_CurrentCellChanged1 sets from cls_timeCard.cellProperty and
' grdTimeCard_CellValueChanged reads to choose between update, insert and delete. While flgHyouji
' is set, these handlers write nothing.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Data.SQLite

Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    '打刻追加ボタン
    Private Sub btnAddRecTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRecTime.Click

        ' A staff member must be selected in lstStaff, because the selected item's itemdata
        ' becomes the StaffID of the new record.
        If lstStaff.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' The dialog is modal, so its controls can still be read after ShowDialog returns;
        ' addCancel tells whether the user backed out.
        Dim dForm As New frmAddRecordTime()
        dForm.ShowDialog()

        If dForm.addCancel = True Then Exit Sub

        Dim strSQL As String

        Dim objConnection As Object

        Dim objCommand As Object

        Dim addDateTime As Date
        ' The punch time is built as text from the picked day plus the hour and minute spinners,
        ' then parsed back with CDate, so day D with 7 and 5 becomes D 7:05:00.
        addDateTime = CDate(dForm.dtpDate.Value.ToString("yyyy/MM/dd") & " " & dForm.nudSttHour.Value.ToString & ":" & dForm.nudSttMinute.Value.ToString & ":00")
        Dim nomalDateTime As Date = CDate(dForm.dtpDate.Value.ToString("yyyy/MM/dd") & " 00:00:00")

        ' recordDate is the working day the punch belongs to, and a punch whose hour is before
        ' intChangeDate counts for the previous day. If intChangeDate is 5, a punch at 3:00 on day
        ' D keeps recordTime D 3:00 but gets recordDate D-1, while one at 9:00 keeps recordDate D.
        ' Here the picked day is the calendar day; the grid path below works the other way round.
        If addDateTime.Hour < intChangeDate Then
            nomalDateTime = nomalDateTime.AddDays(-1)
        End If

        strSQL = "INSERT INTO data_RecordTime (StaffID, recordType, recordTime, recordDate,flgRevision) VALUES ("

        ' itemdata is read late-bound from the selected list item and supplies the staff ID.
        strSQL = strSQL & lstStaff.SelectedItem.itemdata.ToString
        strSQL = strSQL & "," & dForm.addType.ToString

        ' SQL Server receives dates as quoted text in the current culture's format; SQLite and
        ' Access receive the OLE Automation serial number, a Double whose integer part counts days
        ' and whose fraction is the time of day.
        Select Case DBType
            Case DBTypes.SQLServer
                strSQL = strSQL & "," & "'" & addDateTime.ToString & "'"
                strSQL = strSQL & "," & "'" & nomalDateTime.ToString & "'"

            Case Else
                strSQL = strSQL & "," & addDateTime.ToOADate.ToString
                strSQL = strSQL & "," & nomalDateTime.ToOADate.ToString

        End Select


        ' The trailing 1 sets flgRevision, the same flag every grid edit in this form sets.
        strSQL = strSQL & ",1);"

        ' The connection and command are late-bound Object variables, so the same Open,
        ' ExecuteNonQuery and close calls work for all three providers; this relies on Option
        ' Strict Off.
        Select Case DBType
            Case DBTypes.SQLite
                objConnection = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                objConnection = New System.Data.OleDb.OleDbConnection()
            Case Else
                objConnection = New System.Data.SqlClient.SqlConnection()
        End Select


        objConnection.ConnectionString = pbl_strConnectionString
        objConnection.Open()

        Select Case DBType
            Case DBTypes.SQLite
                objCommand = New System.Data.SQLite.SQLiteCommand(strSQL, objConnection)
            Case DBTypes.Access
                objCommand = New System.Data.OleDb.OleDbCommand(strSQL, objConnection)
            Case Else
                objCommand = New System.Data.SqlClient.SqlCommand(strSQL, objConnection)
        End Select

        objCommand.ExecuteNonQuery()
        objConnection.close()

        ' The time card and the time-zone display are redrawn after the insert so the new punch is
        ' shown.
        IndicateTimeCard()
        indicateTimeZone()

    End Sub

    Private Sub btnReCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReCalc.Click
        ' fromRecalc is True only while the four display routines below run, and it is set back to
        ' False after them.
        fromRecalc = True

        IndicateStaffDetail()
        IndicateTimeCard()
        indicateTimeZone()
        indicateSalaryItemTable()

        fromRecalc = False

    End Sub

    Private Sub grdTimeCard_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdTimeCard.CellBeginEdit
    End Sub

    Private Sub grdTimeCard_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTimeCard.CellEndEdit

    End Sub

    Private Sub grdTimeCard_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTimeCard.CellValueChanged

        '表示中はリターン
        If flgHyouji = True Then Exit Sub

        ' Columns come in groups of three, and the first column of each group (index 0, 3, 6, ...)
        ' is not a punch time, so its changes are ignored. Index 4 gives Int(4/3)*3 = 3 and goes
        ' on; index 3 gives 3 and exits.
        If Int(CDbl(e.ColumnIndex) / 3) * 3 = e.ColumnIndex Then Exit Sub

        Dim strSQL As String
        Dim objConnection As Object
        Dim objCommand As Object
        Dim addDateTime As Date

        ' Clearing the cell is taken as a request to delete its punch.
        If grdTimeCard.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = vbNullString OrElse grdTimeCard.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "" Then
            ' selectedRecID is the recordTimeID of the punch behind this cell, set when the cell
            ' became current; 0 means no stored punch, so clearing such a cell writes nothing.
            If selectedRecID > 0 Then

                If MsgBox("この打刻を削除しますか?", vbOKCancel) = vbOK Then

                    ' Deletion is soft: the row stays in the table with flgDelete set, and
                    ' flgRevision marks it as changed.
                    strSQL = "UPDATE data_RecordTime SET flgDelete = 1, flgRevision = 1"
                    strSQL = strSQL & " WHERE recordTimeID = " & selectedRecID.ToString

                    Select Case DBType
                        Case DBTypes.SQLite
                            objConnection = New System.Data.SQLite.SQLiteConnection()
                        Case DBTypes.Access
                            objConnection = New System.Data.OleDb.OleDbConnection()
                        Case Else
                            objConnection = New System.Data.SqlClient.SqlConnection()
                    End Select

                    objConnection.ConnectionString = pbl_strConnectionString
                    objConnection.Open()

                    Select Case DBType
                        Case DBTypes.SQLite
                            objCommand = New System.Data.SQLite.SQLiteCommand(strSQL, objConnection)
                        Case DBTypes.Access
                            objCommand = New System.Data.OleDb.OleDbCommand(strSQL, objConnection)
                        Case Else
                            objCommand = New System.Data.SqlClient.SqlCommand(strSQL, objConnection)
                    End Select

                    objCommand.ExecuteNonQuery()
                    objConnection.close()
                    ' Both the shared ID and the cell's stored ID are reset, so a later entry in
                    ' this cell inserts a new punch rather than updating the deleted one.
                    ' cellProperty is indexed one column to the left of the grid column, as in
                    ' grdTimeCard_CurrentCellChanged1.
                    selectedRecID = 0
                    cls_timeCard.cellProperty(e.RowIndex, e.ColumnIndex - 1).recID = 0
                Else
                    ' Cancelling redraws the grid so the cleared cell shows its stored time again,
                    ' once the edit has ended (rebuilt inside the commit, Mono's grid breaks).
                    BeginInvoke(New MethodInvoker(AddressOf IndicateTimeCard))
                End If
            End If

        Else
            ' Only two-digit hour and minute from 00:00 to 23:59, such as 09:05, is accepted. Any
            ' other text redraws the grid to undo the edit, once the edit has ended, and then
            ' shows the message.
            If System.Text.RegularExpressions.Regex.IsMatch(grdTimeCard.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString, "^([01][0-9]|2[0-3]):[0-5][0-9]$") = True Then

                Select Case DBType
                    Case DBTypes.SQLite
                        objConnection = New System.Data.SQLite.SQLiteConnection()
                    Case DBTypes.Access
                        objConnection = New System.Data.OleDb.OleDbConnection()
                    Case Else
                        objConnection = New System.Data.SqlClient.SqlConnection()
                End Select

                objConnection.ConnectionString = pbl_strConnectionString
                objConnection.Open()
                ' The Finally closes the connection even if the write or the ID read-back throws.
                Try

                ' With a stored punch behind the cell, only its recordTime changes; its recordType
                ' and recordDate are kept.
                If selectedRecID > 0 Then
                    ' The row's day is taken from the grid's last column and joined with the typed
                    ' HH:mm. Times before intChangeDate fall on the next calendar day of that
                    ' working day: with intChangeDate 5, typing 02:30 on day D's row stores D+1
                    ' 2:30, while 09:05 stores D 9:05.
                    addDateTime = CDate((CDate(grdTimeCard.Rows(e.RowIndex).Cells(grdTimeCard.ColumnCount - 1).Value).ToShortDateString) & " " & grdTimeCard.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString)
                    If addDateTime.Hour < intChangeDate Then
                        addDateTime = addDateTime.AddDays(1)
                    End If

                    strSQL = "UPDATE data_RecordTime"

                    Select Case DBType
                        Case DBTypes.SQLServer
                            strSQL = strSQL & " SET recordTime = '" & addDateTime.ToString & "'"
                        Case Else
                            strSQL = strSQL & " SET recordTime = " & addDateTime.ToOADate.ToString
                    End Select

                    strSQL = strSQL & ", flgRevision = 1"
                    strSQL = strSQL & " WHERE recordTimeID = " & selectedRecID.ToString
                Else
                    addDateTime = CDate((CDate(grdTimeCard.Rows(e.RowIndex).Cells(grdTimeCard.ColumnCount - 1).Value).ToShortDateString) & " " & grdTimeCard.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString)
                    ' addDateDay keeps the row's day before any shift and becomes recordDate, so a
                    ' 02:30 punch on day D's row gets recordTime D+1 2:30 but recordDate D.
                    Dim addDateDay As Date = CDate(addDateTime.ToShortDateString)

                    If addDateTime.Hour < intChangeDate Then
                        addDateTime = addDateTime.AddDays(1)
                    End If

                    strSQL = "INSERT INTO data_RecordTime (StaffID, recordType, recordTime, recordDate,flgRevision) VALUES ("

                    strSQL = strSQL & lstStaff.SelectedItem.itemdata.ToString

                    ' recordType follows the column's place in its group: the second column (index
                    ' mod 3 = 2) is type 1 and the first (mod 3 = 1) is type 0. Index 5 gives
                    ' Int(5/3)*3 = 3 = 5 - 2, so type 1; index 4 gives 3, which is not 2, so type
                    ' 0.
                    If Int(CDbl(e.ColumnIndex) / 3) * 3 = e.ColumnIndex - 2 Then
                        strSQL = strSQL & ",1"
                    Else
                        strSQL = strSQL & ",0"
                    End If

                    Select Case DBType
                        Case DBTypes.SQLServer
                            strSQL = strSQL & "," & "'" & addDateTime.ToString & "'"
                            strSQL = strSQL & "," & "'" & addDateDay.ToShortDateString & "'"

                        Case Else
                            strSQL = strSQL & "," & addDateTime.ToOADate.ToString
                            ' recordDate is sent as a whole-day serial number with no time of day.
                            strSQL = strSQL & "," & CDate(addDateDay.ToShortDateString).ToOADate.ToString
                    End Select

                    strSQL = strSQL & ",1);"


                End If

                Select Case DBType
                    Case DBTypes.SQLite
                        objCommand = New System.Data.SQLite.SQLiteCommand(strSQL, objConnection)
                    Case DBTypes.Access
                        objCommand = New System.Data.OleDb.OleDbCommand(strSQL, objConnection)
                    Case Else
                        objCommand = New System.Data.SqlClient.SqlCommand(strSQL, objConnection)
                End Select

                objCommand.ExecuteNonQuery()

                ' A new record's ID is read back and kept for the cell, so that a further edit of this
                ' cell updates it, also after the selection has moved away and back.
                If selectedRecID <= 0 Then
                    ' last_insert_rowid and @@IDENTITY report the last identity created on the
                    ' current connection, so the query must run on the same open connection as the
                    ' INSERT, before it is closed.
                    Select Case DBType
                        Case DBTypes.SQLite
                            objCommand.CommandText = "SELECT last_insert_rowid()"
                        Case Else
                            objCommand.CommandText = "SELECT @@IDENTITY"
                    End Select
                    selectedRecID = objCommand.ExecuteScalar()
                    cls_timeCard.cellProperty(e.RowIndex, e.ColumnIndex - 1).recID = selectedRecID
                End If

                Finally
                    objConnection.close()
                End Try

                ' The cell is painted yellow to mark that this value was written to the database.
                grdTimeCard.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Yellow

            Else
                BeginInvoke(New MethodInvoker(Sub()
                                                  IndicateTimeCard()
                                                  MsgBox("00:00の形でご記入ください")
                                              End Sub))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The current cell changes before the user edits it, so selectedRecID already names the punch
    ''' behind the cell when CellValueChanged fires. Column 0 has no cellProperty slot at index -1,
    ''' so it is skipped and selectedRecID keeps its previous value.
    ''' </summary>
    Private Sub grdTimeCard_CurrentCellChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTimeCard.CurrentCellChanged
        If grdTimeCard.CurrentCell IsNot Nothing Then
            If grdTimeCard.CurrentCell.ColumnIndex > 0 Then

                ' The delete button is enabled only when the cell holds a stored punch, meaning a
                ' recID above 0.
                If cls_timeCard.cellProperty(grdTimeCard.CurrentCell.RowIndex, grdTimeCard.CurrentCell.ColumnIndex - 1).recID > 0 Then
                    btnDeleteRecTime.Enabled = True
                Else
                    btnDeleteRecTime.Enabled = False
                End If
                selectedRecID = cls_timeCard.cellProperty(grdTimeCard.CurrentCell.RowIndex, grdTimeCard.CurrentCell.ColumnIndex - 1).recID
            End If
        End If
    End Sub

    Private Sub gridTeate_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTeate.CellValueChanged
        If flgHyouji = True Then Exit Sub

        Select Case e.ColumnIndex
            Case gridTeate.Columns.Item("salary").Index
                ' Backslash currency signs and thousands commas are stripped, and Val then reads
                ' the leading number, giving 0 for text with no number. Assigning the Double to an
                ' Integer rounds half to even, so \1,234 becomes 1234 and 1234.5 also becomes
                ' 1234.
                Dim tmpSalary As Integer = CDbl(Val(gridTeate.Rows(e.RowIndex).Cells("salary").Value.ToString.Trim.Replace("\", "").Replace(",", "")))
                Dim strSQL As String
                Dim objCommand As Object
                Dim objConnection As Object

                strSQL = "UPDATE data_SalaryForItem SET salary = " & tmpSalary.ToString
                strSQL = strSQL & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString

                Select Case DBType
                    Case DBTypes.SQLServer
                        strSQL = strSQL & " AND appDate = '" & lastDay.ToShortDateString & "'"
                    Case Else
                        strSQL = strSQL & " AND appDate = " & lastDay.ToOADate.ToString
                End Select

                ' Only this staff's row for lastDay and this SalaryItemID with forBaseFlg 0 is
                ' updated; if no such row exists, the UPDATE changes nothing and raises no error.
                strSQL = strSQL & " AND forBaseFlg = 0"
                strSQL = strSQL & " AND SalaryItemID = " & gridTeate.Item("SalaryItemID", e.RowIndex).Value.ToString

                Select Case DBType
                    Case DBTypes.SQLite
                        objConnection = New System.Data.SQLite.SQLiteConnection()
                    Case DBTypes.Access
                        objConnection = New System.Data.OleDb.OleDbConnection()
                    Case Else
                        objConnection = New System.Data.SqlClient.SqlConnection()
                End Select

                objConnection.ConnectionString = pbl_strConnectionString
                objConnection.Open()

                Select Case DBType
                    Case DBTypes.SQLite
                        objCommand = New System.Data.SQLite.SQLiteCommand(strSQL, objConnection)
                    Case DBTypes.Access
                        objCommand = New System.Data.OleDb.OleDbCommand(strSQL, objConnection)
                    Case Else
                        objCommand = New System.Data.SqlClient.SqlCommand(strSQL, objConnection)
                End Select

                ' A failed update only shows a message; the connection is still closed and the
                ' figures below are still recomputed.
                Try
                    objCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
                End Try

                objConnection.Close()

                ' Summary, tax and total are refreshed in this order after every amount edit.
                indicateSummaryItemSaraly()
                calcAndIndicateTax()
                indicateTotal()
        End Select
    End Sub

    ''' <summary>
    ''' Follows the same steps as gridTeate_CellValueChanged, reading the amount and SalaryItemID
    ''' from gridKoujo's edited row.
    ''' </summary>
    Private Sub gridKoujo_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridKoujo.CellValueChanged
        If flgHyouji = True Then Exit Sub

        Select Case e.ColumnIndex
            Case gridKoujo.Columns.Item("salary").Index
                Dim tmpSalary As Integer = CDbl(Val(gridKoujo.Rows(e.RowIndex).Cells("salary").Value.ToString.Trim.Replace("\", "").Replace(",", "")))
                Dim strSQL As String
                Dim objCommand As Object
                Dim objConnection As Object

                strSQL = "UPDATE data_SalaryForItem SET salary = " & tmpSalary.ToString
                strSQL = strSQL & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString

                Select Case DBType
                    Case DBTypes.SQLServer
                        strSQL = strSQL & " AND appDate = '" & lastDay.ToShortDateString & "'"
                    Case Else
                        strSQL = strSQL & " AND appDate = " & lastDay.ToOADate.ToString
                End Select

                strSQL = strSQL & " AND forBaseFlg = 0"
                strSQL = strSQL & " AND SalaryItemID = " & gridKoujo.Item("SalaryItemID", e.RowIndex).Value.ToString

                Select Case DBType
                    Case DBTypes.SQLite
                        objConnection = New System.Data.SQLite.SQLiteConnection()
                    Case DBTypes.Access
                        objConnection = New System.Data.OleDb.OleDbConnection()
                    Case Else
                        objConnection = New System.Data.SqlClient.SqlConnection()
                End Select

                objConnection.ConnectionString = pbl_strConnectionString
                objConnection.Open()

                Select Case DBType
                    Case DBTypes.SQLite
                        objCommand = New System.Data.SQLite.SQLiteCommand(strSQL, objConnection)
                    Case DBTypes.Access
                        objCommand = New System.Data.OleDb.OleDbCommand(strSQL, objConnection)
                    Case Else
                        objCommand = New System.Data.SqlClient.SqlCommand(strSQL, objConnection)
                End Select

                Try
                    objCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
                End Try

                objConnection.Close()

                indicateSummaryItemSaraly()
                calcAndIndicateTax()
                indicateTotal()
        End Select
    End Sub

    Private Sub nudBaseJikyuu_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBaseJikyuu.ValueChanged
        ' Changes made while flgHyouji or flgHJ is set are not saved.
        If flgHyouji = True Or flgHJ = True Then Exit Sub

        ' CInt rounds the spinner's value to a whole number before it is saved as text, half to
        ' even, so 1050.5 is stored as 1050 and 1051.5 as 1052.
        UpdateStaffData("baseJikyuu", CStr(CInt(Val(nudBaseJikyuu.Value))))
    End Sub

    ''' <summary>
    ''' Saves the displayed salary figures for the selected staff as confirmed data, keyed by
    ''' StaffID and lastDay in data_ReciptSaraly: the row is updated if it exists and inserted
    ''' otherwise.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKakutei.Click
        Dim strSQL As String
        Dim objConnection As Object
        Dim objCommand As Object
        Dim foundRec As Object

        strSQL = "SELECT * FROM data_ReciptSaraly"
        strSQL = strSQL & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
        Select Case DBType
            Case DBTypes.SQLServer
                ' lastDay keys the confirmed row and is formatted for each back end the same way
                ' as the punch dates.
                strSQL = strSQL & " AND SaralyCloseDate = '" & lastDay.ToShortDateString & "'"
            Case Else
                strSQL = strSQL & " AND SaralyCloseDate = " & lastDay.ToOADate.ToString
        End Select

        Select Case DBType
            Case DBTypes.SQLite
                objConnection = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                objConnection = New System.Data.OleDb.OleDbConnection()
            Case Else
                objConnection = New System.Data.SqlClient.SqlConnection()
        End Select

        objConnection.ConnectionString = pbl_strConnectionString
        objConnection.Open()

        Select Case DBType
            Case DBTypes.SQLite
                objCommand = New System.Data.SQLite.SQLiteCommand(strSQL, objConnection)
            Case DBTypes.Access
                objCommand = New System.Data.OleDb.OleDbCommand(strSQL, objConnection)
            Case Else
                objCommand = New System.Data.SqlClient.SqlCommand(strSQL, objConnection)
        End Select

        foundRec = objCommand.ExecuteReader

        ' The reader only tests whether the row exists; none of its columns is read.
        If foundRec.hasrows = True Then
            strSQL = "UPDATE data_ReciptSaraly"
            strSQL = strSQL & " SET BaseSaraly = " & CDbl(Val(Me.txtBaseSaraly.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", ZoneUpSaraly = " & CDbl(Val(Me.txtZoneUp.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", HolydayUpSaraly = " & CDbl(Val(Me.txtHoldayUp.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", ZangyouSaraly = " & CDbl(Val(Me.txtZangyou.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", Kazeigaku = " & CDbl(Val(Me.txtKazeitaisyou.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", SyotokuTax = " & CDbl(Val(Me.txtSyotokuZei.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", totalTeateAll = " & CDbl(Val(Me.txtTotalTeate.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", totalTeateForTax = " & CDbl(Val(Me.txtTeateKazei.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", totalKoujoAll = " & CDbl(Val(Me.txtTotalKoujo.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", totalKoujoForTax = " & CDbl(Val(Me.txtKoujoKazei.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", totalKoutuuHi = " & CDbl(Val(Me.txtTraffic.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            ' Each text box is parsed like the grid amounts, with backslashes and commas removed
            ' before Val. The days box also drops its 日 suffix, so 22日 gives 22.
            strSQL = strSQL & ", totalDays = " & CDbl(Val(Me.txtRoudouDays.Text.Trim.Replace("\", "").Replace(",", "").Replace("日", ""))).ToString
            strSQL = strSQL & ", totalHours = " & CDbl(Val(Me.txtRoudouHours.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ", totalKyukei = " & CDbl(Val(Me.txtKyuukeiHours.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString

            Select Case DBType
                Case DBTypes.SQLServer
                    strSQL = strSQL & " AND SaralyCloseDate = '" & lastDay.ToShortDateString & "'"
                Case Else
                    strSQL = strSQL & " AND SaralyCloseDate = " & lastDay.ToOADate.ToString
            End Select

        Else
            strSQL = "INSERT INTO data_ReciptSaraly (StaffID, SaralyCloseDate, BaseSaraly, ZoneUpSaraly, HolydayUpSaraly, ZangyouSaraly, Kazeigaku, SyotokuTax, totalTeateAll, totalTeateForTax, totalKoujoAll, totalKoujoForTax, totalKoutuuHi, totalDays, totalHours, totalKyukei) VALUES "
            strSQL = strSQL & "(" & lstStaff.SelectedItem.itemdata.ToString

            Select Case DBType
                Case DBTypes.SQLServer
                    strSQL = strSQL & ",'" & lastDay.ToShortDateString & "'"
                Case Else
                    strSQL = strSQL & "," & lastDay.ToOADate.ToString
            End Select

            strSQL = strSQL & "," & CDbl(Val(Me.txtBaseSaraly.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtZoneUp.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtHoldayUp.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtZangyou.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtKazeitaisyou.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtSyotokuZei.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtTotalTeate.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtTeateKazei.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtTotalKoujo.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtKoujoKazei.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtTraffic.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtRoudouDays.Text.Trim.Replace("\", "").Replace(",", "").Replace("日", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtRoudouHours.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & "," & CDbl(Val(Me.txtKyuukeiHours.Text.Trim.Replace("\", "").Replace(",", ""))).ToString
            strSQL = strSQL & ");"
        End If

        ' The reader is closed before the next command runs on the same connection, since an open
        ' DataReader blocks further commands on that connection.
        foundRec.close()
        Select Case DBType
            Case DBTypes.SQLite
                objCommand = New System.Data.SQLite.SQLiteCommand(strSQL, objConnection)
            Case DBTypes.Access
                objCommand = New System.Data.OleDb.OleDbCommand(strSQL, objConnection)
            Case Else
                objCommand = New System.Data.SqlClient.SqlCommand(strSQL, objConnection)
        End Select

        objCommand.ExecuteNonQuery()
        objConnection.close()

        ' flgSaralyMeisaiAru records that confirmed data now exists for this staff and month, and
        ' the label and button colours show the same to the user.
        flgSaralyMeisaiAru = True

        lblIndicateType.Text = "給料の確定データから表示しています。"
        lblIndicateType.BackColor = Color.LightGoldenrodYellow
        btnKakutei.BackColor = Color.LightGray

    End Sub

    Private Sub grdTimeCard_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTimeCard.GotFocus
        ' The editable-column table is rebuilt each time the grid gains focus, so it follows the
        ' current column count.
        MyDG_LeftCol = 1
        MyDG_LastCol = grdTimeCard.ColumnCount - 2
        ' Two of every three columns are punch times. With 10 columns (0 to 9), EditColSuu is
        ' Int(10/3)*2 = 6, and the loop over 1 to 8 stores 1, 2, 4, 5, 7, 8 in slots 0 to 5. ReDim
        ' creates slots 0 to 6, so slot 6 stays unset.
        MyDG_EditColSuu = Int(CDbl(grdTimeCard.Columns.Count) / 3) * 2
        ReDim MyDG_EditCol(MyDG_EditColSuu)
        Dim myDGCurrent As Integer = 0
        Dim i As Integer
        ' The loop stops before the last column, which holds the row's date, and skips each
        ' multiple of 3, the same rule CellValueChanged uses.
        For i = 1 To grdTimeCard.Columns.Count - 2
            If Int(CDbl(i) / 3) * 3 <> i Then
                MyDG_EditCol(myDGCurrent) = i
                myDGCurrent = myDGCurrent + 1
            End If
        Next
    End Sub
End Class
