' Saves edits from three salary grids on the staff form straight to the database, deletes salary
' rows, switches another grid between read-only and editable, and exports the staff master table
' to CSV. Each database step builds its SQL as text. It then chooses a SQLite, Access (OleDb) or
' SQL Server connection and command from DBType, opens the connection with
' pbl_strConnectionString, runs the statement and closes it. The selected item in lstStaff
' supplies the StaffID for every update and delete. The cell handlers do nothing while flgHyouji
' is True.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports System.Drawing.Printing.PrinterSettings
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft

Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only an edit in the "salary" column leads to a write. Any other column leaves strItemName
    ''' empty, so the handler returns without touching the database. The row is found by the edited
    ''' row's appDate and the selected staff member.
    ''' </summary>
    Private Sub gridSalary_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridSalary.CellValueChanged
        ' While flgHyouji is True, values changed in the grid are not written back.
        If flgHyouji Then Exit Sub

        Dim newVal As Double = 0.0F

        Dim strItemName As String = ""
        ' The Case values are column indexes read at run time, not constants, so the grid must
        ' have a column named "salary" or the lookup fails.
        Select Case e.ColumnIndex
            Case gridSalary.Columns("salary").Index
                strItemName = "salary"
                Try
                    ' Val keeps only a leading number: "12abc" gives 12, and "abc" gives 0.
                    newVal = Val(gridSalary("salary", e.RowIndex).Value)
                Catch ex As Exception
                    newVal = 0
                End Try

        End Select

        If strItemName <> "" Then
            ' The number goes into the SQL as quoted text, so 1500 becomes "salary = '1500'".
            Dim strUpdateSQL As String = "UPDATE data_Salary SET " & strItemName & " = '" & newVal & "'"
            ' SQL Server gets appDate as a quoted literal. The other engines compare it with the
            ' grid value written as-is, so a stored 45000 gives "WHERE appDate = 45000".
            If DBType = DBTypes.SQLServer Then
                strUpdateSQL = strUpdateSQL & " WHERE appDate = '" & gridSalary("appDate", e.RowIndex).Value.ToString & "'"
            Else
                strUpdateSQL = strUpdateSQL & " WHERE appDate = " & gridSalary("appDate", e.RowIndex).Value.ToString
            End If
            ' itemdata is reached through late binding, so a staff member must be selected in
            ' lstStaff, or SelectedItem is Nothing and this line throws.
            strUpdateSQL += " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString

            ' The connection is declared without a type so the same late-bound Open and Close
            ' calls work for all three connection classes.
            Dim db_CN
            Select Case DBType
                Case DBTypes.SQLite
                    db_CN = New SQLiteConnection
                Case DBTypes.Access
                    db_CN = New OleDb.OleDbConnection
                Case Else
                    db_CN = New SqlConnection
            End Select
            db_CN.ConnectionString = pbl_strConnectionString
            db_CN.Open()

            Dim DB_Command
            Select Case DBType
                Case DBTypes.SQLite
                    DB_Command = New SQLiteCommand(strUpdateSQL, db_CN)
                Case DBTypes.Access
                    DB_Command = New OleDb.OleDbCommand(strUpdateSQL, db_CN)
                Case Else
                    DB_Command = New SqlCommand(strUpdateSQL, db_CN)
            End Select
            ' Only the execute step is guarded. On failure the user sees a message, but the grid
            ' still shows the edited value that the database did not take. Errors from Open are
            ' not caught here.
            Try
                DB_Command.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try

            ' Close comes after the Try block, so it runs whether or not the update succeeded.
            db_CN.Close()
        End If
    End Sub

    ''' <summary>
    ''' The delete button is enabled whenever the grid has at least one row, whatever cell is
    ''' current.
    ''' </summary>
    Private Sub gridSalary_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSalary.CurrentCellChanged
        If gridSalary.Rows.Count > 0 Then
            btnDeleteSalary.Enabled = True
        Else
            btnDeleteSalary.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The row to delete comes from SelectedCells(0), so even with cells selected in several rows,
    ''' only that one row is removed.
    ''' </summary>
    Private Sub btnDeleteSalary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSalary.Click
        If gridSalary.SelectedCells.Count <= 0 Then
            Exit Sub
        End If

        ' Nothing is deleted unless the user answers Yes.
        If MsgBox("選択された給料設定を削除します。よろしいですか？", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        Dim strDeleteSQL As String = ""

        If DBType = DBTypes.SQLServer Then
            ' For SQL Server the grid value goes through CDate and is formatted with the current
            ' culture's short date. For the other engines CDbl must succeed on the value, or this
            ' throws before any SQL runs.
            strDeleteSQL = "DELETE FROM data_Salary WHERE appDate = '" & CDate(gridSalary("appDate", gridSalary.SelectedCells(0).RowIndex).Value).ToShortDateString & "'"
        Else
            strDeleteSQL = "DELETE FROM data_Salary WHERE appDate = " & CDbl(gridSalary("appDate", gridSalary.SelectedCells(0).RowIndex).Value).ToString
        End If
        strDeleteSQL = strDeleteSQL & " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString

        If strDeleteSQL <> "" Then
            Dim db_CN
            Select Case DBType
                Case DBTypes.SQLite
                    db_CN = New SQLiteConnection
                Case DBTypes.Access
                    db_CN = New OleDb.OleDbConnection
                Case Else
                    db_CN = New SqlConnection
            End Select
            db_CN.ConnectionString = pbl_strConnectionString
            db_CN.Open()

            Dim DB_Command
            Select Case DBType
                Case DBTypes.SQLite
                    DB_Command = New SQLiteCommand(strDeleteSQL, db_CN)
                Case DBTypes.Access
                    DB_Command = New OleDb.OleDbCommand(strDeleteSQL, db_CN)
                Case Else
                    DB_Command = New SqlCommand(strDeleteSQL, db_CN)
            End Select
            ' The delete is not wrapped in Try, so a database error leaves this handler as an
            ' exception.
            DB_Command.ExecuteNonQuery()
            db_CN.Close()

            ' The salary table is reloaded after the delete so the grid no longer shows the
            ' removed row.
            indicateSalaryTable()
        End If
    End Sub
    ''' <summary>
    ''' GrdRead and DataGridView1.ReadOnly are switched together, and GrdRead True goes with an
    ''' editable grid. The button caption and Label28 text and colour change with them, so all four
    ''' stay in step.
    ''' </summary>
    Private Sub btnDGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDGEdit.Click
        Select Case GrdRead
            Case False
                GrdRead = True
                btnDGEdit.Text = "編集＆更新解除"
                Label28.Text = "編集＆更新できます"
                Label28.BackColor = Color.Bisque
                DataGridView1.ReadOnly = False
            Case True
                GrdRead = False
                btnDGEdit.Text = "編集＆更新"
                Label28.Text = "編集＆更新できません"
                Label28.BackColor = Color.LightSteelBlue
                DataGridView1.ReadOnly = True
        End Select

    End Sub
    ''' <summary>
    ''' The header and every data row use the same filter, the HyoujiItem entries whose Hyouji is
    ''' True, in index order, so the columns line up. Each field is wrapped in double quotes and
    ''' followed by a comma, the last one included. Two shown items A and B give "A","B", then CRLF.
    ''' </summary>
    Private Sub csvOutPut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csvOutPut.Click
        Dim saveDlg As New SaveFileDialog
        saveDlg.DefaultExt = ".csv"
        saveDlg.Filter = "csvファイル(*.csv)|*.csv"
        saveDlg.FilterIndex = 1

        ' Cancelling the dialog ends the export before any file is created.
        If saveDlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        If saveDlg.FileName = "" Then
            MsgBox("書き出しファイルが指定されていません")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim strSQL As String = ""
        ' Every mst_Staff row is exported, ordered by sortOrder.
        strSQL = "SELECT * "
        strSQL += " FROM mst_Staff"
        strSQL += " ORDER BY sortOrder ;"

        '項目名書き出し
        Dim strline As String = ""
        ' The header uses HjName for each shown item, while the data loop reads the column given
        ' by Name.
        For i As Integer = 0 To HyoujiItemSuu - 1
            If HyoujiItem(i).Hyouji Then
                strline += """" & HyoujiItem(i).HjName & ""","
            End If

        Next

        strline = strline + vbCrLf


        ' Output mode empties any existing file before the header is written. The file is then
        ' reopened in Append mode for the data rows, in Shift_JIS (code page 932) as FileOpen
        ' writes on Japanese Windows.
        FileOpen(1, saveDlg.FileName, OpenMode.Output)
        FileClose(1)

        Dim sw As New System.IO.StreamWriter(saveDlg.FileName, True, System.Text.Encoding.GetEncoding(932))
        sw.Write(strline)


        ' The connection, command and reader are typed as Object so one late-bound code path
        ' serves all three providers.
        Dim s_db_conn As Object
        Select Case DBType
            Case DBTypes.SQLite : s_db_conn = New SQLiteConnection
            Case DBTypes.Access : s_db_conn = New OleDb.OleDbConnection
            Case Else : s_db_conn = New SqlConnection
        End Select
        s_db_conn.ConnectionString = pbl_strConnectionString
        s_db_conn.Open()

        Dim s_rc As Object
        Dim s_db_cmd As Object

        Select Case DBType
            Case DBTypes.SQLite : s_db_cmd = New SQLiteCommand(strSQL, s_db_conn)
            Case DBTypes.Access : s_db_cmd = New OleDb.OleDbCommand(strSQL, s_db_conn)
            Case Else : s_db_cmd = New SqlCommand(strSQL, s_db_conn)
        End Select
        ' ExecuteReader returns the reader class that matches the chosen provider. Read and Item
        ' are called on it by late binding.
        s_rc = s_db_cmd.ExecuteReader

        Do While s_rc.Read

            strline = ""
            For i As Integer = 0 To HyoujiItemSuu - 1
                If HyoujiItem(i).Hyouji Then
                    ' HyoujiItem(i).Name must be a column in mst_Staff's result set, or the reader
                    ' throws while the file is still open.
                    strline &= """" & s_rc.Item(HyoujiItem(i).Name) & ""","
                End If

            Next
            strline = strline + vbCrLf

            ' Write adds no line break of its own; each row ends with the vbCrLf added above.
            sw.Write(strline)
        Loop


        ' The writer is closed first so every row is flushed to the file. The reader is then
        ' closed before its connection.
        sw.Close()
        s_rc.Close()
        s_db_conn.Close()
        Me.Cursor = Cursors.Default

        MsgBox("ファイルを作成しました")
    End Sub
    ''' <summary>
    ''' Works like the salary grid's handler, but writes to data_SalaryForItem and picks the row by
    ''' SalaryItemID instead of by the grid's appDate.
    ''' </summary>
    Private Sub gridTeate_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTeate.CellValueChanged
        If flgHyouji Then Exit Sub

        Dim newVal As Double = 0.0F

        Dim strItemName As String = ""
        Select Case e.ColumnIndex
            Case gridTeate.Columns("salary").Index
                strItemName = "salary"
                Try
                    newVal = Val(gridTeate("salary", e.RowIndex).Value)
                Catch ex As Exception
                    newVal = 0
                End Try

        End Select

        If strItemName <> "" Then
            ' Allowances are written to data_SalaryForItem with forBaseFlg = 1. The row is picked
            ' by staff and by the SalaryItemID of the edited grid row.
            Dim strUpdateSQL As String = "UPDATE data_SalaryForItem SET " & strItemName & " = '" & newVal & "'"
            If DBType = DBTypes.SQLServer Then
                ' appDate is fixed here rather than read from the grid, so only rows holding this
                ' exact value ('1900/01/01' on SQL Server, 0 elsewhere) are updated.
                strUpdateSQL = strUpdateSQL & " WHERE appDate = '1900/01/01'"
            Else
                strUpdateSQL = strUpdateSQL & " WHERE appDate = 0"
            End If
            strUpdateSQL += " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            strUpdateSQL += " AND forBaseFlg = 1"
            ' The grid must carry a SalaryItemID column, and its value is put into the SQL
            ' unquoted.
            strUpdateSQL += " AND SalaryItemID = " & gridTeate("SalaryItemID", e.RowIndex).Value.ToString

            Dim db_CN
            Select Case DBType
                Case DBTypes.SQLite
                    db_CN = New SQLiteConnection
                Case DBTypes.Access
                    db_CN = New OleDb.OleDbConnection
                Case Else
                    db_CN = New SqlConnection
            End Select
            db_CN.ConnectionString = pbl_strConnectionString
            db_CN.Open()

            Dim DB_Command
            Select Case DBType
                Case DBTypes.SQLite
                    DB_Command = New SQLiteCommand(strUpdateSQL, db_CN)
                Case DBTypes.Access
                    DB_Command = New OleDb.OleDbCommand(strUpdateSQL, db_CN)
                Case Else
                    DB_Command = New SqlCommand(strUpdateSQL, db_CN)
            End Select
            Try
                DB_Command.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try
            db_CN.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same update as gridTeate's handler, against the same table and filters. The two grids' rows
    ''' are told apart only by the SalaryItemID read from the edited row.
    ''' </summary>
    Private Sub gridKoujo_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridKoujo.CellValueChanged
        If flgHyouji Then Exit Sub

        Dim newVal As Double = 0.0F

        Dim strItemName As String = ""
        Select Case e.ColumnIndex
            Case gridKoujo.Columns("salary").Index
                strItemName = "salary"
                Try
                    newVal = Val(gridKoujo("salary", e.RowIndex).Value)
                Catch ex As Exception
                    newVal = 0
                End Try

        End Select

        If strItemName <> "" Then
            Dim strUpdateSQL As String = "UPDATE data_SalaryForItem SET " & strItemName & " = '" & newVal & "'"
            If DBType = DBTypes.SQLServer Then
                strUpdateSQL = strUpdateSQL & " WHERE appDate = '1900/01/01'"
            Else
                strUpdateSQL = strUpdateSQL & " WHERE appDate = 0"
            End If
            strUpdateSQL += " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            strUpdateSQL += " AND forBaseFlg = 1"
            strUpdateSQL += " AND SalaryItemID = " & gridKoujo("SalaryItemID", e.RowIndex).Value.ToString

            Dim db_CN
            Select Case DBType
                Case DBTypes.SQLite
                    db_CN = New SQLiteConnection
                Case DBTypes.Access
                    db_CN = New OleDb.OleDbConnection
                Case Else
                    db_CN = New SqlConnection
            End Select
            db_CN.ConnectionString = pbl_strConnectionString
            db_CN.Open()

            Dim DB_Command
            Select Case DBType
                Case DBTypes.SQLite
                    DB_Command = New SQLiteCommand(strUpdateSQL, db_CN)
                Case DBTypes.Access
                    DB_Command = New OleDb.OleDbCommand(strUpdateSQL, db_CN)
                Case Else
                    DB_Command = New SqlCommand(strUpdateSQL, db_CN)
            End Select
            Try
                DB_Command.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try

            db_CN.Close()
        End If
    End Sub

    ''' <summary>
    ''' gridTeate, gridKoujo and gridSalary each set MyDG_LastCol and MyDG_LeftCol to 1 when they
    ''' get focus, so these shared fields always restart at 1 for whichever grid is entered.
    ''' </summary>
    Private Sub gridTeate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTeate.GotFocus
        MyDG_LastCol = 1
        MyDG_LeftCol = 1
    End Sub

    Private Sub gridKoujo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridKoujo.GotFocus
        MyDG_LastCol = 1
        MyDG_LeftCol = 1
    End Sub

    Private Sub gridSalary_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSalary.GotFocus
        MyDG_LastCol = 1
        MyDG_LeftCol = 1
    End Sub
End Class
