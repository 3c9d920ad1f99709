' Reorders, deletes and adds pay entries for staff on the staff master form, with each handler
' opening its own connection and closing it before returning. DBType picks the provider: 0 is
' SQLite, 1 is OleDb and any other value is SqlClient. Connections, commands and readers are held
' as Object, so one late-bound set of calls works for all three. The up and down handlers swap the
' sortOrder values of two neighbouring rows. The delete handler removes a staff member from five
' tables. The salary handler reads a dialog and inserts one dated pay row. Every handler that
' changes staff rebuilds lstStaff through listSet, filtered by the section chosen in cmbSection.
Imports System.Data.OleDb 'for OleDbCon
Imports System.Data.SqlClient 'for SQLcon

Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Swaps the selected staff member with the one directly above it. Example: if the selected
    ''' item has sortOrder 7 and the item above has 5, the selected row gets 5 and the upper row
    ''' gets 7.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ' Index 0 has nothing above it, and -1 means nothing is selected, so both leave without
        ' touching the database.
        If lstStaff.SelectedIndex <= 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim sid_s As Integer, sid_d As Integer
        Dim sid2_s As Integer, sid2_d As Integer
        ' itemdata on each list item holds the StaffID, and both IDs are taken before the list is
        ' rebuilt.
        sid_s = lstStaff.Items(lstStaff.SelectedIndex).itemdata 'moto
        sid_d = lstStaff.Items(lstStaff.SelectedIndex - 1).itemdata 'ueno

        Dim con As Object
        Select Case DBType
            Case 0 : con = New SQLite.SQLiteConnection
            Case 1 : con = New OleDb.OleDbConnection
            Case Else : con = New SqlClient.SqlConnection
        End Select
        ' The same pbl_strConnectionString is assigned whichever provider was chosen.
        con.ConnectionString = pbl_strConnectionString
        con.Open()

        Dim strSQL As String
        strSQL = "SELECT sortOrder FROM  mst_Staff WHERE StaffID = " & sid_s.ToString & ";"
        Dim cmd As Object, dr As Object
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        ' Each reader is closed before the next command runs on the same connection, which some
        ' providers require.
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            sid2_s = dr.GetInt32(0)
        Else
            ' If the row has vanished, the cursor is restored and the connection closed before
            ' leaving, so nothing is written.
            dr.Close()
            con.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        dr.Close()

        strSQL = "SELECT sortOrder FROM mst_Staff WHERE StaffID = " & sid_d.ToString & ";"
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            sid2_d = dr.GetInt32(0)
        Else
            dr.Close()
            con.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        dr.Close()

        ' The two values read above are written crosswise, so each row takes the other's
        ' sortOrder.
        strSQL = "UPDATE mst_Staff SET sortOrder = " & sid2_d.ToString & " WHERE StaffID = " & sid_s.ToString & ";"
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        cmd.ExecuteNonQuery()
        strSQL = "UPDATE mst_Staff SET sortOrder = " & sid2_s.ToString & " WHERE StaffID = " & sid_d.ToString & ";"
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        cmd.ExecuteNonQuery()

        con.Close()

        Me.Cursor = Cursors.Default

        ' The list is rebuilt with a SectionID filter taken from the selected combo item, and the
        ' moved staff's ID is passed as the last argument.
        listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, _
        "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, lstStaff.SelectedItem.itemdata)
    End Sub

    ''' <summary>
    ''' Mirror of btnUp_Click that swaps the selected staff member with the one directly below it.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        ' The last item has nothing below it. For 5 items, index 4 is greater than 3, so the
        ' handler stops. On an empty list, -1 is greater than -2, which stops it here too.
        If lstStaff.SelectedIndex > lstStaff.Items.Count - 2 Then Exit Sub
        ' With at least one item present, -1 passes the first test, so this check catches the case
        ' where nothing is selected.
        If lstStaff.SelectedIndex < 0 Then Exit Sub 'エラー防止
        Me.Cursor = Cursors.WaitCursor

        Dim sid_s As Integer, sid_d As Integer
        Dim sid2_s As Integer, sid2_d As Integer
        sid_s = lstStaff.Items(lstStaff.SelectedIndex).itemdata 'moto
        sid_d = lstStaff.Items(lstStaff.SelectedIndex + 1).itemdata 'shita

        Dim con As Object
        Select Case DBType
            Case 0 : con = New SQLite.SQLiteConnection
            Case 1 : con = New OleDb.OleDbConnection
            Case Else : con = New SqlClient.SqlConnection
        End Select
        con.ConnectionString = pbl_strConnectionString
        con.Open()

        Dim strSQL As String
        strSQL = "SELECT sortOrder FROM mst_Staff WHERE StaffID = " & sid_s.ToString & ";"
        Dim cmd As Object, dr As Object
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            sid2_s = dr.GetInt32(0)
        Else
            dr.Close()
            con.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        dr.Close()

        strSQL = "SELECT sortOrder FROM mst_Staff WHERE StaffID = " & sid_d.ToString & ";"
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            sid2_d = dr.GetInt32(0)
        Else
            dr.Close()
            con.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        dr.Close()

        strSQL = "UPDATE mst_Staff SET sortOrder = " & sid2_d.ToString & " WHERE StaffID = " & sid_s.ToString & ";"
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        cmd.ExecuteNonQuery()
        strSQL = "UPDATE mst_Staff SET sortOrder = " & sid2_s.ToString & " WHERE StaffID = " & sid_d.ToString & ";"
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        cmd.ExecuteNonQuery()

        con.Close()

        Me.Cursor = Cursors.Default

        ' Rebuilds the list in the same way as the up handler, passing the moved staff's ID.
        listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, _
        "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, lstStaff.SelectedItem.itemdata)
    End Sub

    ''' <summary>
    ''' Deletes the selected staff member and all related rows after a Yes/No confirmation.
    ''' </summary>
    Private Sub btnDeleteStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteStaff.Click
        If lstStaff.SelectedItem Is Nothing Then Exit Sub
        If MsgBox("本当に削除しますか?削除するとすべての過去の履歴も消去されます。", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim strSQL As String
            ' Five DELETE statements, each keyed by the same StaffID, are joined with semicolons:
            ' the master row, then section, salary, salary-per-item and time-band data.
            strSQL = "DELETE FROM mst_Staff WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & ";"
            strSQL = strSQL & "DELETE FROM data_StaffSection2 WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & ";"
            strSQL = strSQL & "DELETE FROM data_Salary WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & ";"
            strSQL = strSQL & "DELETE FROM data_SalaryForItem WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & ";"
            strSQL = strSQL & "DELETE FROM data_TimeBand WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & ";"

            Dim con As Object
            Select Case DBType
                Case 0 : con = New SQLite.SQLiteConnection
                Case 1 : con = New OleDb.OleDbConnection
                Case Else : con = New SqlClient.SqlConnection
            End Select
            con.ConnectionString = pbl_strConnectionString
            con.Open()

            Dim aryStrSQL() As String
            ' Splitting on the semicolon gives each statement its own command. The trailing
            ' semicolon leaves an empty last element.
            aryStrSQL = Split(strSQL, ";", , CompareMethod.Binary)

            Dim intT As Integer
            Dim cmd As Object
            For intT = 0 To UBound(aryStrSQL, 1)
                ' Skips that empty piece so that no blank command is executed.
                If aryStrSQL(intT) <> "" Then
                    Select Case DBType
                        Case 0 : cmd = New SQLite.SQLiteCommand(aryStrSQL(intT), con)
                        Case 1 : cmd = New OleDb.OleDbCommand(aryStrSQL(intT), con)
                        Case Else : cmd = New SqlClient.SqlCommand(aryStrSQL(intT), con)
                    End Select
                    cmd.ExecuteNonQuery()
                End If
            Next intT
            con.close()
        End If
        ' Runs whether or not the user confirmed. The last argument is 0 because the deleted ID no
        ' longer exists.
        listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, _
        "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, 0)
        ' Selects the first remaining staff member, if there is one.
        If lstStaff.Items.Count > 0 Then lstStaff.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Opens the add-salary dialog and inserts one data_Salary row, unless that staff member
    ''' already has a row for the same date.
    ''' </summary>
    Private Sub btnAddSalary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSalary.Click
        If lstStaff.SelectedIndex < 0 Then
            MsgBox("スタッフが選択されていません。")
            Exit Sub
        End If
        Using frmAS As New frmAddSalary
        ' The dialog's label shows hourly, daily or monthly pay, depending on the checked radio
        ' button. Monthly is the fallback when neither of the first two is checked.
        If rdoSalaryType1.Checked = True Then
            frmAS.lblType.Text = "時給"
        ElseIf rdoSalaryType2.Checked = True Then
            frmAS.lblType.Text = "日給"
        Else
            frmAS.lblType.Text = "月給"
        End If
        frmAS.ShowDialog()

        ' Disposed on cancel and once its values are read: under Mono a dialog left to the finalizer
        ' can throw there and end the program.
        If frmAS.yameta = True Then frmAS.Dispose() : Exit Sub

        ' Converting to a short date string and back to Date drops the time of day, so comparisons
        ' match on the date alone.
        Dim idate As Date = frmAS.dtpAddDate.Value.ToShortDateString

        Dim strSQL As String
        ' SQL Server stores appDate as a quoted date string. The other providers store it as an
        ' OLE Automation number, where a midnight date gives a whole-number string.
        If DBType = DBTypes.SQLServer Then
            strSQL = "SELECT * FROM data_Salary WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & " AND appDate = '" & idate.ToShortDateString & "'"
        Else
            strSQL = "SELECT * FROM data_Salary WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & " AND appDate = " & idate.ToOADate.ToString
        End If

        Dim con As Object
        Select Case DBType
            Case 0 : con = New SQLite.SQLiteConnection
            Case 1 : con = New OleDb.OleDbConnection
            Case Else : con = New SqlClient.SqlConnection
        End Select
        con.ConnectionString = pbl_strConnectionString
        con.Open()

        Dim cmd As Object
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        Dim dr As Object
        dr = cmd.ExecuteReader()
        ' An empty strSQL flags that a row already exists for this date, and the code below tests
        ' for it.
        If dr.HasRows = True Then
            strSQL = ""
        Else
            strSQL = "INSERT INTO data_Salary (StaffID,appDate,salary)"
            strSQL = strSQL & " VALUES (" & lstStaff.SelectedItem.itemdata.ToString
            If DBType = DBTypes.SQLServer Then
                strSQL = strSQL & ", '" & idate.ToShortDateString & "'"
            Else
                strSQL = strSQL & ", " & idate.ToOADate.ToString
            End If
            ' Val reads the leading numeric part of the text, so "12abc" gives 12 and non-numeric
            ' text gives 0.
            strSQL = strSQL & "," & Val(frmAS.txtSalary.Text) & ");"
        End If
        dr.Close()
        frmAS.Dispose()
        ' When a row already exists, the connection is closed and a message is shown instead of
        ' inserting.
        If strSQL = "" Then
            con.close()
            MsgBox("同じ日付の設定が既に存在しますので、追加できません")
            Exit Sub
        End If
        Select Case DBType
            Case 0 : cmd = New SQLite.SQLiteCommand(strSQL, con)
            Case 1 : cmd = New OleDb.OleDbCommand(strSQL, con)
            Case Else : cmd = New SqlClient.SqlCommand(strSQL, con)
        End Select
        cmd.ExecuteNonQuery()
        con.close()
        Call indicateSalaryTable()
        End Using
    End Sub

    ''' <summary>
    ''' Shows appDate as a readable date for providers that store it as a number.
    ''' </summary>
    Private Sub gridSalary_CellFormatting(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
    Handles gridSalary.CellFormatting
        Select Case e.ColumnIndex
            Case gridSalary.Columns("適用日").Index
                ' SQL Server dates are already date values, so they are left to the grid's default
                ' formatting.
                If DBType <> DBTypes.SQLServer Then
                    Try
                        ' FromOADate turns the stored number back into a date, formatted as year,
                        ' month and day with Japanese unit characters. If the value can't be
                        ' converted, such as a null, the exception is swallowed and the raw value
                        ' is shown.
                        e.Value = Date.FromOADate(CDbl(gridSalary("適用日", e.RowIndex).Value)).ToString("yyyy年MM月dd日")
                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub

End Class
