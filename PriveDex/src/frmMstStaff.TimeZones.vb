' Manages a staff member's own time bands in data_TimeBand, each row keyed by StaffID and
' startTime in minutes after midnight, and shows them in two grids: one for the ordinary surcharge
' and one for the Saturday or holiday surcharge. Every write builds a SQL string, opens a
' late-bound connection and command for the provider chosen by DBType, runs it and closes, then
' calls indicateTimeZone and indicateHolydayTable so both grids reread the same rows. Those two
' rebuild methods set flgHyouji while they work, and the check-box and cell-change handlers return
' early while it is set, so loading data is not taken for a user edit. Buttons and edited cells
' find their row again through its startTime value and the staff selected in lstStaff.
Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form


    Private Sub chkUseStaffTimeZone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseStaffTimeZone.CheckedChanged
        ' The two groups follow the box on every change, including changes made during loading,
        ' because this happens before the early exit below.
        grpStaffHolyday.Enabled = sender.checked
        grpStaffTimeZone.Enabled = sender.checked
        ' flgHyouji or flgHJ mean the box is being set by code, so the update button is not marked
        ' and no copy is offered.
        If flgHyouji = True Or flgHJ = True Then Exit Sub
        btnUpdate.BackColor = Color.Red

        ' The copy is offered only when the box is switched on; switching it off deletes nothing.
        If sender.checked = True Then
            If MsgBox("部署の時間帯の設定を個人設定のひな形として取り込みますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim strUpdate As String
                ' Copies the section's bands into the staff's own rows as a template. The NOT IN
                ' subquery skips any startTime the staff already has, so each (StaffID, startTime)
                ' pair stays single and answering yes twice adds nothing. Example: the section has
                ' 540 and 1320, the staff has 540, so only 1320 is copied.
                strUpdate = "INSERT INTO data_TimeBand (StaffID, startTime, TimeZoneName, upPat, upValue, holydayUpPat, holydayUpValue, SaturdayUpPat, SaturdayUpValue) "
                strUpdate &= " SELECT " & lstStaff.SelectedItem.itemdata.ToString & ", startTime, TimeZoneName, upPat, upValue, holydayUpPat, holydayUpValue, SaturdayUpPat, SaturdayUpValue"
                strUpdate &= " FROM data_TimeBand "
                strUpdate &= " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
                strUpdate &= " AND startTime NOT IN("
                strUpdate &= "    SELECT startTime FROM data_TimeBand"
                strUpdate &= "    WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
                strUpdate &= ")"
                Dim SQLCon As Object
                ' SQLCon and SQLComm are declared as Object so the calls below bind late to
                ' whichever provider DBType picks; any type other than SQLite or Access falls to
                ' SQL Server.
                Select Case DBType
                    Case DBTypes.SQLite
                        SQLCon = New SQLite.SQLiteConnection
                    Case DBTypes.Access
                        SQLCon = New OleDb.OleDbConnection
                    Case Else ' DBKIND_SQLSVR
                        SQLCon = New SqlClient.SqlConnection
                End Select
                SQLCon.ConnectionString = pbl_strConnectionString
                SQLCon.Open()
                Dim SQLComm As Object
                Select Case DBType
                    Case DBTypes.SQLite
                        SQLComm = New SQLite.SQLiteCommand(strUpdate, SQLCon)
                    Case DBTypes.Access
                        SQLComm = New OleDb.OleDbCommand(strUpdate, SQLCon)
                    Case Else ' DBKIND_SQLSVR
                        SQLComm = New SqlClient.SqlCommand(strUpdate, SQLCon)
                End Select

                ' An insert failure is shown in full, and the grids are still refreshed
                ' afterwards.
                Try
                    SQLComm.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
                Finally
                End Try
                SQLCon.Close()

                indicateHolydayTable()
                indicateTimeZone()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds gridHolyday from the staff's bands and shows either the Saturday or the holiday
    ''' surcharge, depending on the tab.
    ''' </summary>
    Private Sub indicateHolydayTable()
        flgHyouji = True
        gridHolyday.Visible = False

        'upPat data for grid
        upPatData = New DataTable
        upPatData.Columns.Add("upTypeName", Type.GetType("System.String"))
        ' upTypeID is typed to match the integer type the provider returns for upPat, which is
        ' Int64 from SQLite, so the combo column can match stored values to its list.
        If DBType = DBTypes.SQLite Then
            upPatData.Columns.Add("upTypeID", Type.GetType("System.Int64"))
        Else
            upPatData.Columns.Add("upTypeID", Type.GetType("System.Int32"))
        End If

        ' The two rows are the only surcharge patterns: 0 for a percentage and 1 for an hourly
        ' raise in yen.
        Dim dr As DataRow = upPatData.NewRow
        dr("upTypeID") = 0
        dr("upTypeName") = "ﾊﾟｰｾﾝﾄ"
        upPatData.Rows.Add(dr)
        dr = upPatData.NewRow
        dr("upTypeID") = 1
        dr("upTypeName") = "時給ｱｯﾌﾟ(円)"
        upPatData.Rows.Add(dr)
        'var data
        Dim selSQL As String
        Dim cntItem As Integer
        Select Case DBType
            Case DBTypes.SQLite
                ' Each dialect turns minutes into hour and minute text. For 570, FLOOR(570/60)
                ' gives 9 and 570-540 gives 30, shown as 9時30分.
                selSQL = "SELECT FLOOR(startTime/60) || '時' || (startTime-FLOOR(startTime/60)*60) || '分' AS 開始時間"
            Case DBTypes.Access
                selSQL = "SELECT LTRIM(STR(INT(startTime/60))) + '時' + LTRIM(STR(startTime-INT(startTime/60)*60)) + '分' AS 開始時間"
            Case Else ' DBKIND_SQLSVR
                selSQL = "SELECT LTRIM(STR(FLOOR(startTime/60))) + '時' + LTRIM(STR(startTime-FLOOR(startTime/60)*60)) + '分' AS 開始時間"
        End Select
        selSQL &= ", TimeZoneName, startTime"
        ' Tab 0 reads the Saturday columns and any other tab reads the holiday ones. Both are
        ' aliased to upPat and upValue so one column layout serves both.
        If Me.tabHolydayPat.SelectedIndex = 0 Then
            selSQL &= ", SaturdayUpPat AS upPat, SaturdayUpValue AS upValue"
        Else
            selSQL &= ", holydayUpPat AS upPat, holydayUpValue AS upValue"
        End If
        selSQL &= " FROM data_TimeBand"
        selSQL &= " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
        selSQL &= " ORDER BY startTime"

        HyoujiItemSuu = 5
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        ' startTime is listed fifth but gets none of the display settings from the loop below. Its
        ' column is still needed because the handlers read each row's key from it.
        HyoujiItem(0).Name = "TimeZoneName"
        HyoujiItem(1).Name = "開始時間"
        HyoujiItem(2).Name = "upPat"
        HyoujiItem(3).Name = "upValue"
        HyoujiItem(4).Name = "startTime"

        HyoujiItem(0).HjName = "時間帯名"
        HyoujiItem(1).HjName = "開始時間"
        HyoujiItem(2).HjName = "割増パターン"
        HyoujiItem(3).HjName = "割増値"

        For cntItem = 0 To 3
            HyoujiItem(cntItem).Type = INDICATE_STRING
            HyoujiItem(cntItem).Align = DataGridViewContentAlignment.MiddleLeft
            HyoujiItem(cntItem).ReadOn = True
            HyoujiItem(cntItem).Haba = 120
            HyoujiItem(cntItem).Hyouji = True
            HyoujiItem(cntItem).IME = ImeMode.Disable
        Next

        HyoujiItem(0).IME = ImeMode.Hiragana
        HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleCenter
        ' In this grid only the pattern and value columns can be edited; the name and start time
        ' stay read-only.
        HyoujiItem(2).ReadOn = False
        HyoujiItem(3).ReadOn = False
        HyoujiItem(2).Type = INDICATE_COMBO
        HyoujiItem(2).DtSorce = upPatData
        HyoujiItem(2).ComVal = "upTypeID"
        HyoujiItem(2).DispM = "upTypeName"
        HyoujiItem(3).Align = DataGridViewContentAlignment.MiddleRight
        HyoujiItem(3).Haba = 60

        MyDG_LastCol = 0
        MyDG_LeftCol = 0

        If selSQL <> "" Then
            ' HyoujiItem and the binding source are both prepared before SetupGrid builds the
            ' columns.
            GetData(selSQL, bindingSourceHoliday)

            gridHolyday.Columns.Clear()
            SetupGrid(gridHolyday, bindingSourceHoliday)
        End If
        gridHolyday.Visible = True
        flgHyouji = False
    End Sub


    ''' <summary>
    ''' Rebuilds gridTimeZone with the ordinary surcharge columns. Name, pattern and value can be
    ''' edited in place, while the start time changes only through the edit button column.
    ''' </summary>
    Private Sub indicateTimeZone()
        flgHyouji = True
        gridTimeZone.Visible = False

        'upPat data for grid
        upPatData = New DataTable
        upPatData.Columns.Add("upTypeName", Type.GetType("System.String"))
        If DBType = DBTypes.SQLite Then
            upPatData.Columns.Add("upTypeID", Type.GetType("System.Int64"))
        Else
            upPatData.Columns.Add("upTypeID", Type.GetType("System.Int32"))
        End If

        Dim dr As DataRow = upPatData.NewRow
        dr("upTypeID") = 0
        dr("upTypeName") = "ﾊﾟｰｾﾝﾄ"
        upPatData.Rows.Add(dr)
        dr = upPatData.NewRow
        dr("upTypeID") = 1
        dr("upTypeName") = "時給ｱｯﾌﾟ(円)"
        upPatData.Rows.Add(dr)
        'var data
        Dim selSQL As String
        Dim cntItem As Integer
        Select Case DBType
            Case DBTypes.SQLite
                selSQL = "SELECT FLOOR(startTime/60) || '時' || (startTime-FLOOR(startTime/60)*60) || '分' AS 開始時間"
            Case DBTypes.Access
                selSQL = "SELECT LTRIM(STR(INT(startTime/60))) + '時' + LTRIM(STR(startTime-INT(startTime/60)*60)) + '分' AS 開始時間"
            Case Else ' DBKIND_SQLSVR
                selSQL = "SELECT LTRIM(STR(FLOOR(startTime/60))) + '時' + LTRIM(STR(startTime-FLOOR(startTime/60)*60)) + '分' AS 開始時間"
        End Select
        selSQL &= ", TimeZoneName, startTime, upPat, upValue FROM data_TimeBand"
        selSQL &= " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
        selSQL &= " ORDER BY startTime"

        HyoujiItemSuu = 5
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        HyoujiItem(0).Name = "TimeZoneName"
        HyoujiItem(1).Name = "開始時間"
        HyoujiItem(2).Name = "upPat"
        HyoujiItem(3).Name = "upValue"
        HyoujiItem(4).Name = "startTime"

        HyoujiItem(0).HjName = "時間帯名"
        HyoujiItem(1).HjName = "開始時間"
        HyoujiItem(2).HjName = "割増パターン"
        HyoujiItem(3).HjName = "割増値"

        For cntItem = 0 To 3
            HyoujiItem(cntItem).Type = INDICATE_STRING
            HyoujiItem(cntItem).Align = DataGridViewContentAlignment.MiddleLeft
            HyoujiItem(cntItem).ReadOn = False
            HyoujiItem(cntItem).Haba = 120
            HyoujiItem(cntItem).Hyouji = True
            HyoujiItem(cntItem).IME = ImeMode.Disable
        Next

        HyoujiItem(0).IME = ImeMode.Hiragana
        HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleCenter
        ' The start time is computed text, so it is read-only here; it changes only through the
        ' edit dialog.
        HyoujiItem(1).ReadOn = True
        HyoujiItem(2).Type = INDICATE_COMBO
        HyoujiItem(2).DtSorce = upPatData
        HyoujiItem(2).ComVal = "upTypeID"
        HyoujiItem(2).DispM = "upTypeName"
        HyoujiItem(3).Align = DataGridViewContentAlignment.MiddleRight
        HyoujiItem(3).Haba = 60

        MyDG_LastCol = 0
        MyDG_LeftCol = 0

        If selSQL <> "" Then
            GetData(selSQL, bindingSourceTimeZone)

            gridTimeZone.Columns.Clear()
            SetupGrid(gridTimeZone, bindingSourceTimeZone)

            'TimeZone Edit Button Column Create
            Dim columnTimeEdit As New DataGridViewButtonColumn
            With columnTimeEdit
                .HeaderText = "時刻"
                .Name = "timeEdit"
                .Text = "編集"
                .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .FlatStyle = FlatStyle.Popup
                .UseColumnTextForButtonValue = True
                .DefaultCellStyle.BackColor = Color.AliceBlue
                .Width = 50
                .Visible = True
                .Frozen = False
            End With
            ' Added after SetupGrid has built the bound columns. CellContentClick finds this
            ' column by the name timeEdit, not by its position.
            gridTimeZone.Columns.Insert(2, columnTimeEdit)

        End If
        gridTimeZone.Visible = True
        flgHyouji = False
    End Sub

    ''' <summary>
    ''' Adds a band from the dialog's fields, which are read after ShowDialog returns and before
    ''' Dispose.
    ''' </summary>
    Private Sub btnAddTimeZone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTimeZone.Click
        Dim childForm = New frmNewTimeZone
        childForm.selectedStaffID = lstStaff.SelectedItem.itemdata
        childForm.ShowDialog()

        If childForm.addCancel = False Then
            Dim strUpdate As String = "INSERT INTO data_TimeBand (StaffID,startTime,TimeZoneName,upPat,upValue) VALUES ("
            strUpdate = strUpdate & lstStaff.SelectedItem.itemdata.ToString
            ' The start time is stored in minutes, so 22:15 gives 22*60+15 = 1335.
            strUpdate = strUpdate & "," & (childForm.nudSttHour.Value * 60 + childForm.nudSttMinute.Value).ToString
            strUpdate = strUpdate & ",@TimeZoneName"
            ' The combo's index is stored as upPat, so its order must match the 0 and 1 IDs used
            ' by the grids.
            strUpdate = strUpdate & "," & childForm.cmbUpPat.SelectedIndex
            ' Val reads the leading number and CInt rounds half to even. So "12.5" stores 12,
            ' "13.5" stores 14, and text with no number stores 0.
            strUpdate = strUpdate & "," & CInt(Val(childForm.txtUpValue.Text)).ToString
            strUpdate = strUpdate & ")"
            Dim SQLCon As Object
            Select Case DBType
                Case DBTypes.SQLite
                    SQLCon = New SQLite.SQLiteConnection
                Case DBTypes.Access
                    SQLCon = New OleDb.OleDbConnection
                Case Else ' DBKIND_SQLSVR
                    SQLCon = New SqlClient.SqlConnection
            End Select
            SQLCon.ConnectionString = pbl_strConnectionString
            SQLCon.Open()
            Dim SQLComm As Object
            Select Case DBType
                Case DBTypes.SQLite
                    SQLComm = New SQLite.SQLiteCommand(strUpdate, SQLCon)
                Case DBTypes.Access
                    SQLComm = New OleDb.OleDbCommand(strUpdate, SQLCon)
                Case Else ' DBKIND_SQLSVR
                    SQLComm = New SqlClient.SqlCommand(strUpdate, SQLCon)
            End Select
            ' Only the name, which is free text, goes in as a parameter; the other values are
            ' numbers taken from controls.
            SQLComm.Parameters.AddWithValue("@TimeZoneName", childForm.txtTimeZoneName.Text)

            Try
                SQLComm.ExecuteNonQuery()
            Catch ex As Exception
                ' The message suggests the text was too long; the grids are refreshed whether or
                ' not the insert succeeded.
                MsgBox("文字数オーバーか何かの理由で追加されませんでした。再度記載をお願いします")
            Finally
            End Try
            SQLCon.Close()
            indicateTimeZone()
            indicateHolydayTable()
        End If
        ' Disposed here: under Mono a dialog left to the finalizer can throw there and end the program.
        childForm.Dispose()
    End Sub
    Private Sub btnDeleteTimeZone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTimeZone.Click
        ' Only the row of the first selected cell is deleted, even when cells in several rows are
        ' selected.
        If gridTimeZone.SelectedCells.Count > 0 AndAlso MsgBox("選択された時間帯を削除します。よろしいですか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim strUpdate As String = "DELETE FROM data_TimeBand"
            ' The band is found by startTime plus StaffID, the same pair the template copy keeps
            ' single.
            strUpdate = strUpdate & " WHERE startTime = " & gridTimeZone.Item("startTime", gridTimeZone.SelectedCells.Item(0).RowIndex).Value.ToString
            strUpdate = strUpdate & " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            If strUpdate <> "" Then
                Dim SQLCon As Object
                Select Case DBType
                    Case DBTypes.SQLite
                        SQLCon = New SQLite.SQLiteConnection
                    Case DBTypes.Access
                        SQLCon = New OleDb.OleDbConnection
                    Case Else ' DBKIND_SQLSVR
                        SQLCon = New SqlClient.SqlConnection
                End Select
                SQLCon.ConnectionString = pbl_strConnectionString
                SQLCon.Open()
                Dim SQLComm As Object
                Select Case DBType
                    Case DBTypes.SQLite
                        SQLComm = New SQLite.SQLiteCommand(strUpdate, SQLCon)
                    Case DBTypes.Access
                        SQLComm = New OleDb.OleDbCommand(strUpdate, SQLCon)
                    Case Else ' DBKIND_SQLSVR
                        SQLComm = New SqlClient.SqlCommand(strUpdate, SQLCon)
                End Select
                SQLComm.ExecuteNonQuery()
                SQLCon.Close()
                indicateTimeZone()
                indicateHolydayTable()
            End If
        End If

    End Sub


    Private Sub gridTimeZone_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTimeZone.CellContentClick
        ' A RowIndex of -1 is the header row; only clicks on the timeEdit buttons open the editor.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = gridTimeZone.Columns("timeEdit").Index Then
            Dim editForm = New frmEditTimeZone
            editForm.selectedStaffID = lstStaff.SelectedItem.itemdata
            Dim editStartTime As Integer = CInt(gridTimeZone.Item("startTime", e.RowIndex).Value.ToString)
            ' Splits the stored minutes for the dialog: 570 gives Int(9.5) = 9 hours and 570-540 =
            ' 30 minutes.
            editForm.nudSttHour.Value = Int(editStartTime / 60)
            editForm.nudSttMinute.Value = editStartTime - Int(editStartTime / 60) * 60
            editForm.editType = 0
            editForm.ShowDialog()

            If editForm.editCancel = False Then
                ' Moves the band by rewriting its key, with the old startTime kept in
                ' editStartTime to find the row.
                Dim strUpdate As String = "UPDATE data_TimeBand SET startTime = " & (editForm.nudSttHour.Value * 60 + editForm.nudSttMinute.Value).ToString
                strUpdate = strUpdate & " WHERE startTime = " & editStartTime.ToString
                strUpdate = strUpdate & " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString
                Dim SQLCon As Object
                Select Case DBType
                    Case DBTypes.SQLite
                        SQLCon = New SQLite.SQLiteConnection
                    Case DBTypes.Access
                        SQLCon = New OleDb.OleDbConnection
                    Case Else ' DBKIND_SQLSVR
                        SQLCon = New SqlClient.SqlConnection
                End Select
                SQLCon.ConnectionString = pbl_strConnectionString
                SQLCon.Open()
                Dim SQLComm As Object
                Select Case DBType
                    Case DBTypes.SQLite
                        SQLComm = New SQLite.SQLiteCommand(strUpdate, SQLCon)
                    Case DBTypes.Access
                        SQLComm = New OleDb.OleDbCommand(strUpdate, SQLCon)
                    Case Else ' DBKIND_SQLSVR
                        SQLComm = New SqlClient.SqlCommand(strUpdate, SQLCon)
                End Select
                SQLComm.ExecuteNonQuery()
                SQLCon.Close()
                indicateTimeZone()
                indicateHolydayTable()
            End If
            editForm.Dispose()
        End If
    End Sub

    Private Sub gridTimeZone_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTimeZone.CellValueChanged
        ' Loading the grid writes every cell, so changes made while flgHyouji is set are ignored
        ' instead of being written back.
        If flgHyouji = True Then Exit Sub
        Dim strEdit As String = ""
        Dim strItemName As String = ""

        ' Only the name, pattern and value are written back. Any other column leaves strItemName
        ' empty, and nothing is sent.
        Select Case e.ColumnIndex
            Case gridTimeZone.Columns("TimeZoneName").Index
                strItemName = "TimeZoneName"
                Try
                    ' An empty cell holds DBNull, which fails the conversion to String and is
                    ' stored as an empty name.
                    strEdit = gridTimeZone("TimeZoneName", e.RowIndex).Value
                Catch ex As Exception
                    strEdit = ""
                End Try
            Case gridTimeZone.Columns("upPat").Index
                strItemName = "upPat"
                Try
                    ' Val turns the cell into a number, which is then kept as text; a value that
                    ' cannot be read this way is stored as 0.
                    strEdit = Val(gridTimeZone("upPat", e.RowIndex).Value)
                Catch ex As Exception
                    strEdit = "0"
                End Try


            Case gridTimeZone.Columns("upValue").Index
                strItemName = "upValue"
                Try
                    strEdit = Val(gridTimeZone("upValue", e.RowIndex).Value)
                Catch ex As Exception
                    strEdit = "0"
                End Try
        End Select

        If strItemName <> "" Then
            ' strItemName comes only from the three fixed names above, so only the value itself
            ' needs a parameter.
            Dim strUpdate As String = "UPDATE data_TimeBand SET " & strItemName & " = @editValue"
            ' The row is the edited cell's, and the band is found by that row's startTime and
            ' the selected staff.
            strUpdate = strUpdate & " WHERE startTime = " & gridTimeZone.Item("startTime", e.RowIndex).Value.ToString
            strUpdate = strUpdate & " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            Dim SQLCon As Object
            Select Case DBType
                Case DBTypes.SQLite
                    SQLCon = New SQLite.SQLiteConnection
                Case DBTypes.Access
                    SQLCon = New OleDb.OleDbConnection
                Case Else ' DBKIND_SQLSVR
                    SQLCon = New SqlClient.SqlConnection
            End Select
            SQLCon.ConnectionString = pbl_strConnectionString
            SQLCon.Open()
            Dim SQLComm As Object
            Select Case DBType
                Case DBTypes.SQLite
                    SQLComm = New SQLite.SQLiteCommand(strUpdate, SQLCon)
                Case DBTypes.Access
                    SQLComm = New OleDb.OleDbCommand(strUpdate, SQLCon)
                Case Else ' DBKIND_SQLSVR
                    SQLComm = New SqlClient.SqlCommand(strUpdate, SQLCon)
            End Select
            SQLComm.Parameters.AddWithValue("@editValue", strEdit)
            Try
                SQLComm.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            Finally
            End Try
            ' The grid is not reloaded, because the edited cell already shows the new value.
            SQLCon.Close()
        End If
    End Sub

    Private Sub gridTimeZone_CurrentCellChanged(sender As Object, e As EventArgs) Handles gridTimeZone.CurrentCellChanged
        If gridTimeZone.SelectedCells.Count > 0 Then
            ' The first column takes Hiragana input, matching the IME setting of the name column;
            ' every other column disables the IME.
            If (gridTimeZone.SelectedCells.Item(0).ColumnIndex = 0) Then
                gridTimeZone.ImeMode = ImeMode.Hiragana
            Else
                gridTimeZone.ImeMode = ImeMode.Disable
            End If
            ' The delete button is enabled only while the grid has rows.
            If gridTimeZone.Rows.Count > 0 Then
                btnDeleteTimeZone.Enabled = True
            Else
                btnDeleteTimeZone.Enabled = False
            End If
        End If
    End Sub
End Class
