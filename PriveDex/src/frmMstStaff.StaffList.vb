Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Data.SqlClient

Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a single edited cell of the staff grid back to mst_Staff. The first Select maps the
    ''' edited column index to a column name and reads the cell into strData as text, a second
    ''' Select does the same for two columns whose names depend on DBType, and a single UPDATE is
    ''' then built and run on its own connection.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' While flgHyouji is True the handler returns at once, so cell values set during that time
        ' never reach the database.
        If flgHyouji = True Then Exit Sub
        Dim strData As String
        ' strColumnsHenkou is the database column to update. It stays empty unless one of the Case
        ' branches below matches the edited column.
        Dim strColumnsHenkou As String = ""
        strData = ""

        ' Each Case compares e.ColumnIndex with the index of a named grid column. The first
        ' matching Case wins, so the grid needs a column for every name listed here.
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("StaffCode").Index
                strColumnsHenkou = "StaffCode"
                Try
                    ' Text columns are cast straight to String. If the cast throws, the Catch
                    ' stores an empty string, so the column is then written as ''.
                    strData = CType(DataGridView1.Item("StaffCode", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("StaffName").Index
                strColumnsHenkou = "StaffName"
                Try
                    strData = CType(DataGridView1.Item("StaffName", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("StaffNameKana").Index
                strColumnsHenkou = "StaffNameKana"
                Try
                    strData = CType(DataGridView1.Item("StaffNameKana", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("notIndicate").Index
                strColumnsHenkou = "notIndicate"
                Try
                    ' The checkbox value becomes the Integer 1 or 0, which is stored in strData as
                    ' the text "1" or "0". A value CBool cannot convert lands in the Catch, which
                    ' sets "".
                    strData = If(CBool(DataGridView1.Item("notIndicate", e.RowIndex).Value), 1, 0)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("ClassifyID").Index
                strColumnsHenkou = "ClassifyID"
                Try
                    ' Numeric columns go through Val, which keeps only a leading number: "3" gives
                    ' 3, "12abc" gives 12, "abc" gives 0. The Double result is then held as text,
                    ' so 3 becomes "3".
                    strData = Val(DataGridView1.Item("ClassifyID", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("SaralyType").Index
                strColumnsHenkou = "SaralyType"
                Try
                    strData = Val(DataGridView1.Item("SaralyType", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("SinkokuType").Index
                strColumnsHenkou = "SinkokuType"
                Try
                    strData = Val(DataGridView1.Item("SinkokuType", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("FuyouSuu").Index
                strColumnsHenkou = "FuyouSuu"
                Try
                    strData = Val(DataGridView1.Item("FuyouSuu", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("SundayPat").Index
                strColumnsHenkou = "SundayPat"
                Try
                    strData = Val(DataGridView1.Item("SundayPat", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("MondayPat").Index
                strColumnsHenkou = "MondayPat"
                Try
                    strData = Val(DataGridView1.Item("MondayPat", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("TuesdayPat").Index
                strColumnsHenkou = "TuesdayPat"
                Try
                    strData = Val(DataGridView1.Item("TuesdayPat", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("WednesdayPat").Index
                strColumnsHenkou = "WednesdayPat"
                Try
                    strData = Val(DataGridView1.Item("WednesdayPat", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("ThirthdayPat").Index
                strColumnsHenkou = "ThirthdayPat"
                Try
                    strData = Val(DataGridView1.Item("ThirthdayPat", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("FridayPat").Index
                strColumnsHenkou = "FridayPat"
                Try
                    strData = Val(DataGridView1.Item("FridayPat", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("SaturdayPat").Index
                strColumnsHenkou = "SaturdayPat"
                Try
                    strData = Val(DataGridView1.Item("SaturdayPat", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("HowToComeNo").Index
                strColumnsHenkou = "HowToComeNo"
                Try
                    strData = Val(DataGridView1.Item("HowToComeNo", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("station").Index
                strColumnsHenkou = "station"
                Try
                    strData = CType(DataGridView1.Item("station", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("HowToComeMemo").Index
                strColumnsHenkou = "HowToComeMemo"
                Try
                    strData = CType(DataGridView1.Item("HowToComeMemo", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("sex").Index
                strColumnsHenkou = "sex"
                Try
                    strData = Val(DataGridView1.Item("sex", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("eto").Index
                strColumnsHenkou = "eto"
                Try
                    strData = Val(DataGridView1.Item("eto", e.RowIndex).Value)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("PostCode").Index
                strColumnsHenkou = "PostCode"
                Try
                    strData = CType(DataGridView1.Item("PostCode", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("Pref").Index
                strColumnsHenkou = "Pref"
                Try
                    strData = CType(DataGridView1.Item("Pref", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("City").Index
                strColumnsHenkou = "City"
                Try
                    strData = CType(DataGridView1.Item("City", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("Address").Index
                strColumnsHenkou = "Address"
                Try
                    strData = CType(DataGridView1.Item("Address", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("Building").Index
                strColumnsHenkou = "Building"
                Try
                    strData = CType(DataGridView1.Item("Building", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("Tel").Index
                strColumnsHenkou = "Tel"
                Try
                    strData = CType(DataGridView1.Item("Tel", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("Mobile").Index
                strColumnsHenkou = "Mobile"
                Try
                    strData = CType(DataGridView1.Item("Mobile", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("Email").Index
                strColumnsHenkou = "Email"
                Try
                    strData = CType(DataGridView1.Item("Email", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("tellPost").Index
                strColumnsHenkou = "tellPost"
                Try
                    strData = CType(DataGridView1.Item("tellPost", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("tellPref").Index
                strColumnsHenkou = "tellPref"
                Try
                    strData = CType(DataGridView1.Item("tellPref", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("tellCity").Index
                strColumnsHenkou = "tellCity"
                Try
                    strData = CType(DataGridView1.Item("tellCity", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("tellAddress").Index
                strColumnsHenkou = "tellAddress"
                Try
                    strData = CType(DataGridView1.Item("tellAddress", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("tellBuilding").Index
                strColumnsHenkou = "tellBuilding"
                Try
                    strData = CType(DataGridView1.Item("tellBuilding", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("tellTell").Index
                strColumnsHenkou = "tellTell"
                Try
                    strData = CType(DataGridView1.Item("tellTell", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
            Case DataGridView1.Columns("tellMemo").Index
                strColumnsHenkou = "tellMemo"
                Try
                    strData = CType(DataGridView1.Item("tellMemo", e.RowIndex).Value, String)
                Catch ex As Exception
                    strData = ""
                End Try
        End Select

        ' The password and memo columns have different names for Access (DBTypes.Access) than for
        ' the other providers. Only the pair that matches the current DBType is looked up. The
        ' name chosen here is used for both the grid column and the database column.
        If DBType = DBTypes.Access Then
            Select Case e.ColumnIndex
                Case DataGridView1.Columns("dbname_PassWord").Index
                    strColumnsHenkou = "dbname_PassWord"
                    Try
                        strData = CType(DataGridView1.Item("dbname_PassWord", e.RowIndex).Value, String)
                    Catch ex As Exception
                        strData = ""
                    End Try
                Case DataGridView1.Columns("dbname_memo").Index
                    strColumnsHenkou = "dbname_memo"
                    Try
                        strData = CType(DataGridView1.Item("dbname_memo", e.RowIndex).Value, String)
                    Catch ex As Exception
                        strData = ""
                    End Try
            End Select
        Else
            ' For SQLite and SQL Server the grid columns and the database columns are PassWord and
            ' memo.
            Select Case e.ColumnIndex
                Case DataGridView1.Columns("PassWord").Index
                    strColumnsHenkou = "PassWord"
                    Try
                        strData = CType(DataGridView1.Item("PassWord", e.RowIndex).Value, String)
                    Catch ex As Exception
                        strData = ""
                    End Try
                Case DataGridView1.Columns("memo").Index
                    strColumnsHenkou = "memo"
                    Try
                        strData = CType(DataGridView1.Item("memo", e.RowIndex).Value, String)
                    Catch ex As Exception
                        strData = ""
                    End Try
            End Select
        End If

        ' Edits in any column not named above leave strColumnsHenkou empty, so nothing is written
        ' for them.
        If strColumnsHenkou <> "" Then
            Dim dbcn
            Dim sqlCm
            ' Every value, numbers included, is sent as quoted text, and single quotes are doubled
            ' first. For example, strData a'b gives SET Address = 'a''b', and Val's 12 gives SET
            ' FuyouSuu = '12'.
            Dim strSQL = "UPDATE mst_Staff " & _
                          "SET " & strColumnsHenkou & " = '" & Replace(strData, "'", "''") & "'"
            ' The row is chosen by the StaffID cell of the edited grid row, not by the lstStaff
            ' selection that the salary grids use.
            strSQL = strSQL & " WHERE StaffID = " & DataGridView1.Item("StaffID", e.RowIndex).Value.ToString

            ' dbcn and sqlCm are declared without a type, so they are late bound. The same Open
            ' and ExecuteNonQuery calls then work for the SQLite, OleDb and SqlClient objects
            ' created here.
            Select Case DBType
                Case DBTypes.SQLite
                    dbcn = New SQLiteConnection
                Case DBTypes.Access
                    dbcn = New OleDbConnection
                Case Else
                    dbcn = New SqlConnection
            End Select

            dbcn.ConnectionString = pbl_strConnectionString
            dbcn.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    sqlCm = New SQLiteCommand(strSQL, dbcn)
                Case DBTypes.Access
                    sqlCm = New OleDbCommand(strSQL, dbcn)
                Case Else
                    sqlCm = New SqlCommand(strSQL, dbcn)
            End Select
            ' A failed UPDATE only shows a message. The grid keeps the edited value even though it
            ' was not stored.
            Try
                sqlCm.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try

            ' The connection is closed after the Try, so it is closed whether the UPDATE succeeded
            ' or the message was shown.
            dbcn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets the grid's IME mode to match the column now being edited. It finds the HyoujiItem whose
    ''' HjName equals the header text of the first selected cell's column and uses its IME value.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged

        ' The IME is left alone while flgHyouji is set.
        If flgHyouji = True Then Exit Sub
        ' With no selected cell, SelectedCells(0) throws. The empty Catch then leaves ImeMode as
        ' it was.
        Try
            For J As Integer = 0 To HyoujiItemSuu - 1
                ' The match is made on header text, so a column whose HeaderText differs from
                ' every HjName keeps the previous IME mode. When several items share a name, the
                ' first one wins because of Exit For.
                If DataGridView1.Columns(Me.DataGridView1.SelectedCells(0).ColumnIndex).HeaderText = HyoujiItem(J).HjName Then
                    DataGridView1.ImeMode = HyoujiItem(J).IME
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Nothing happens on focus here. Unlike the three pay grids, MyDG_LastCol and MyDG_LeftCol are
    ''' not set.
    ''' </summary>
    Private Sub DataGridView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.GotFocus
    End Sub

    ''' <summary>
    ''' Refreshes the view that belongs to the newly chosen tab. The single-record tab reloads
    ''' lstStaff for the section chosen in cmbSection, and the list tab rebuilds the table through
    ''' tableIndicate.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The branch is picked by the tab's caption text, so renaming a tab's Text changes which
        ' branch runs. Any other caption does nothing.
        Dim strName As String = Me.TabControl1.SelectedTab.Text
        If strName = "単票形式" Then
            If Me.lstStaff.SelectedIndex >= 0 Then
                ' The current staff's ID is passed so the reloaded list can keep that staff member
                ' selected.
                listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & Me.cmbSection.SelectedItem.itemdata.ToString, Me.lstStaff.SelectedItem.itemdata.ToString)
            Else
                ' With nothing selected in lstStaff, 0 is passed in place of a staff ID.
                listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & Me.cmbSection.SelectedItem.itemdata.ToString, 0)
            End If
        ElseIf strName = "一覧形式" Then
            ' The list-form tab shows the table through tableIndicate, and edits there come back
            ' through DataGridView1_CellValueChanged above.
            Call tableIndicate()
        End If

    End Sub
End Class
