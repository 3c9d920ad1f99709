' Loads the selected staff member's tax, dependant, pay-rate and time-band settings into form
' controls, form fields and cls_timeCard, then lays out the timecard grid for one closing period.
' IndicateStaffDetail opens one connection of the provider chosen by DBType and runs three
' parameterised queries on it in turn: staff master, salary history newest first, and time bands
' ordered by start time. IndicateTimeCard derives the period end and pay day from DrCloseDay, has
' cls_timeCard.makeRecTable build the cell data, and shows it as a day column, repeating
' in/out/worked column triples and a hidden date column. Both methods keep flgHyouji True while
' they fill controls.
Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    Private Sub IndicateStaffDetail()
        ' The Finally block clears this flag again, so it is reset even when a query throws.
        flgHyouji = True
        ' Late-bound Object variables let one code path drive SQLite, OleDb or SqlClient objects:
        ' cmd holds the connection, rio the command and dr the reader.
        Dim sql As String, cmd As Object, rio As Object, dr As Object
        sql = "SELECT * FROM mst_Staff " & "WHERE StaffID = @StaffID"
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                cmd = New System.Data.OleDb.OleDbConnection
            Case Else
                cmd = New System.Data.SqlClient.SqlConnection
        End Select
        Try
        cmd.ConnectionString = pbl_strConnectionString
        cmd.Open()

        Select Case DBType
            Case DBTypes.SQLite
                rio = New System.Data.SQLite.SQLiteCommand(sql, cmd)
            Case DBTypes.Access
                rio = New System.Data.OleDb.OleDbCommand(sql, cmd)
            Case Else
                rio = New System.Data.SqlClient.SqlCommand(sql, cmd)
        End Select
        ' The staff ID comes from the selected list item; with no selection this late-bound access
        ' throws, and Finally still closes the connection.
        rio.Parameters.AddWithValue("@StaffID", lstStaff.SelectedItem.itemdata)
        dr = rio.ExecuteReader
        ' With no matching row, the radio buttons and all the staff fields below keep their
        ' previous values.
        If dr.read Then
            rdoTaxType1.Checked = False
            rdoTaxType2.Checked = False
            ' Both buttons were cleared first, so a SinkokuType other than 0 or 1 leaves neither
            ' checked.
            Select Case CInt(dr.item("SinkokuType"))
                Case 0
                    rdoTaxType1.Checked = True
                Case 1
                    rdoTaxType2.Checked = True
            End Select
            nudFuyou.Value = CInt(dr.item("FuyouSuu"))
            SaralyType = dr.item("SaralyType")
            baseJikyuu = dr.item("baseJikyuu")
            ' The base hourly-rate panel is shown only for a positive SaralyType.
            If SaralyType > 0 Then
                pnlBaseJikyuu.Visible = True
                nudBaseJikyuu.Value = CInt(dr.item("baseJikyuu"))
            Else
                pnlBaseJikyuu.Visible = False
            End If
            SinkokuType = dr.item("SinkokuType")
            FuyouSuu = dr.item("FuyouSuu")
            UseStaffTimeZone = dr.item("UseStaffTimeZone")
            ' Staff with their own time bands use their own addUsualUpWithHoliday; everyone else
            ' uses the section's.
            If UseStaffTimeZone Then
                upNomalDayWithHoliday = dr.item("addUsualUpWithHoliday")
            Else
                upNomalDayWithHoliday = sectionUpNomalDayWithHoliday
            End If
            NoZoneUp = dr.item("NoZoneUp")
            NoHolydayUp = dr.item("NoHolydayUp")
        End If
        ' The reader must be closed before the same connection runs the next command.
        dr.close
        '給与体系データのインデキシング
        sql = "SELECT salary "
        ' SQL Server returns the display date already formatted as year年month月day日 text; the other
        ' providers return raw appDate, which is read below as an OLE Automation number.
        If DBType = DBTypes.SQLServer Then
            sql = sql & ", (LTRIM(STR(DATEPART(year, appDate))) + '年' + LTRIM(STR(DATEPART(month, appDate))) + '月' + LTRIM(STR(DATEPART(day, appDate))) + '日') AS 適用日"
        Else
            sql = sql & ", appDate AS 適用日"
        End If
        sql = sql & ", appDate"
        sql = sql & " FROM data_Salary"
        sql = sql & " WHERE StaffID = @StaffID"
        sql = sql & " ORDER BY appDate DESC;"
        lstSaraly.Items.Clear()
        Select Case DBType
            Case DBTypes.SQLite
                rio = New System.Data.SQLite.SQLiteCommand(sql, cmd)
            Case DBTypes.Access
                rio = New System.Data.OleDb.OleDbCommand(sql, cmd)
            Case Else
                rio = New System.Data.SqlClient.SqlCommand(sql, cmd)
        End Select
        rio.Parameters.AddWithValue("@StaffID", lstStaff.SelectedItem.itemdata)
        dr = rio.ExecuteReader
        ' staffSaraly is rebuilt from empty and grows by one element per row, so after the loop
        ' staffSaralySuu equals the row count and index 0 holds the newest rate.
        Erase staffSaraly
        staffSaralySuu = 0
        Do Until dr.read = False
            ReDim Preserve staffSaraly(staffSaralySuu)
            staffSaraly(staffSaralySuu).saralyUnit = dr.item("salary")
            If DBType = DBTypes.SQLServer Then
                staffSaraly(staffSaralySuu).appDate = dr.item("適用日")
                ' In the format string, the first backslash escapes the second, so a salary of
                ' 150000 shows as \150,000.
                lstSaraly.Items.Add(dr.item("適用日") & "～" & CInt(dr.item("salary")).ToString("\\###,###"))
            Else
                ' Date.FromOADate takes a Double, so this relies on the provider returning appDate
                ' as a number.
                staffSaraly(staffSaralySuu).appDate = Date.FromOADate(dr.item("適用日"))
                lstSaraly.Items.Add(Date.FromOADate(dr.item("適用日")).ToString("yyyy年MM月dd日") & "～" & CInt(dr.item("salary")).ToString("\\###,###"))
            End If
            staffSaralySuu = staffSaralySuu + 1
        Loop
        dr.close
        '時間帯データのインデキシング
        With cls_timeCard
            Erase .zoneTime
            .zoneTimeSuu = 0
            sql = "SELECT * FROM data_TimeBand"
            ' One @KeyID parameter serves both cases: the staff ID when the staff member has their
            ' own bands, otherwise the section selected in cmbSection.
            If UseStaffTimeZone Then
                sql &= " WHERE StaffID = @KeyID"
            Else
                sql &= " WHERE SectionID = @KeyID"
            End If
            sql &= " ORDER BY startTime"
            Select Case DBType
                Case DBTypes.SQLite
                    rio = New System.Data.SQLite.SQLiteCommand(sql, cmd)
                Case DBTypes.Access
                    rio = New System.Data.OleDb.OleDbCommand(sql, cmd)
                Case Else
                    rio = New System.Data.SqlClient.SqlCommand(sql, cmd)
            End Select
            If UseStaffTimeZone Then
                rio.Parameters.AddWithValue("@KeyID", lstStaff.SelectedItem.itemdata)
            Else
                rio.Parameters.AddWithValue("@KeyID", cmbSection.SelectedItem.itemdata)
            End If
            dr = rio.ExecuteReader
            Do Until dr.read = False
                ReDim Preserve .zoneTime(.zoneTimeSuu)
                .zoneTime(.zoneTimeSuu).ZoneStt = dr.item("startTime")
                .zoneTime(.zoneTimeSuu).upPat = dr.item("upPat")
                .zoneTime(.zoneTimeSuu).upValue = dr.item("upValue")
                .zoneTime(.zoneTimeSuu).holydayUpPat = dr.item("holydayUpPat")
                .zoneTime(.zoneTimeSuu).holydayUpValue = dr.item("holydayUpValue")
                .zoneTime(.zoneTimeSuu).SaturdayUpPat = dr.item("SaturdayUpPat")
                .zoneTime(.zoneTimeSuu).SaturdayUpValue = dr.item("SaturdayUpValue")
                .zoneTimeSuu = .zoneTimeSuu + 1
            Loop
        End With
        Finally
            ' dr is still Nothing only if the first ExecuteReader never completed.
            If dr IsNot Nothing Then dr.close
            cmd.close
            flgHyouji = False
        End Try
    End Sub
    Private Sub IndicateTimeCard()
        Cursor = Cursors.WaitCursor
        flgHyouji = True
        ' Resets the selected record, so deleting stays disabled until a cell is chosen again.
        selectedRecID = 0
        btnDeleteRecTime.Enabled = False
        grdTimeCard.Columns.Clear()
        grdTimeCard.Rows.Clear()
        Dim i As Integer, ii As Integer, j As Integer
        Dim CloseD As Integer, saralyD As Integer
        ' The closing and pay days come from the DrCloseDay entry after indicateDateNo, wrapping
        ' to entry 0 when indicateDateNo is the last index.
        If indicateDateNo = DrCloseDay.Length - 1 Then
            CloseD = CInt(DrCloseDay(0).Item("CloseDay"))
            saralyD = CInt(DrCloseDay(0).Item("SaralyDay"))
        Else
            CloseD = CInt(DrCloseDay(indicateDateNo + 1).Item("CloseDay"))
            saralyD = CInt(DrCloseDay(indicateDateNo + 1).Item("SaralyDay"))
        End If

        ' If CloseD is greater than indicateData's day, the period ends in the same month,
        ' otherwise in the next month; a CloseD above 28 means the month's last day, taken as the
        ' first of the following month minus one day. For example, a start on the 21st with CloseD
        ' 20 ends on the 20th of the next month.
        If CloseD > indicateData.Day Then
            If CloseD > 28 Then
                lastDay = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/1").AddDays(-1)
            Else
                lastDay = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & CloseD.ToString)
            End If
        Else
            If CloseD > 28 Then
                lastDay = CDate(indicateData.AddMonths(2).Year.ToString & "/" & indicateData.AddMonths(2).Month.ToString & "/1").AddDays(-1)
            Else
                lastDay = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & CloseD.ToString)
            End If
        End If
        lblIndicateDate.Text = indicateData.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd")
        ' The pay day falls in lastDay's month when saralyD is greater than CloseD, otherwise a
        ' month later, with values above 28 again meaning month end; it is skipped during a
        ' recalculation, so the date already in dtpSaralyDay is kept.
        If fromRecalc = False Then
            If saralyD > CloseD Then
                If saralyD > 28 Then
                    dtpSaralyDay.Value = CDate(lastDay.AddMonths(1).ToString("yyyy/MM/1")).AddDays(-1)
                Else
                    dtpSaralyDay.Value = CDate(lastDay.ToString("yyyy/MM/") & saralyD.ToString)
                End If
            Else
                If saralyD > 28 Then
                    dtpSaralyDay.Value = CDate(lastDay.AddMonths(2).ToString("yyyy/MM/1")).AddDays(-1)
                Else
                    dtpSaralyDay.Value = CDate(lastDay.AddMonths(1).ToString("yyyy/MM/") & saralyD.ToString)
                End If
            End If
        End If
        ' The count is inclusive: from the 21st of a 30-day month to the 20th of the next,
        ' TotalDays is 29, giving 30 rows.
        grdTimeCard.RowCount = CInt(lastDay.Subtract(indicateData).TotalDays + 1)

        '出勤、有給日、打刻時間を計算
        With cls_timeCard
            .makeRecTable(grdTimeCard.RowCount, indicateData, lastDay, lstStaff.SelectedItem.itemdata, MidnightHour, marumePat)
        End With

        'グリッドの表示データのセット
        j = 1

        ' Column 0 shows the day number, columns 1 to columnCount show cls_timeCard data, and the
        ' extra last column is hidden.
        grdTimeCard.ColumnCount = cls_timeCard.columnCount + 2
        grdTimeCard.Columns(0).Width = 35
        grdTimeCard.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        grdTimeCard.Columns(0).HeaderText = "日"
        For i = 1 To grdTimeCard.ColumnCount - 1
            grdTimeCard.Columns(i).Width = 60
            grdTimeCard.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' i mod 3 names the triples: for example, columns 1, 2 and 3 become in, out and
            ' worked.
            Select Case i - (Int(i / 3) * 3)
                Case 1
                    grdTimeCard.Columns(i).HeaderText = "出勤"
                Case 2
                    grdTimeCard.Columns(i).HeaderText = "退勤"
                Case 0
                    grdTimeCard.Columns(i).HeaderText = "実労"
            End Select
        Next
        grdTimeCard.Columns(cls_timeCard.columnCount + 1).Width = grdTimeCard.Columns(cls_timeCard.columnCount + 1).MinimumWidth
        grdTimeCard.Columns(cls_timeCard.columnCount + 1).Visible = False

        Dim iDay As Date
        iDay = indicateData
        ii = 0
        Do Until iDay > lastDay
            grdTimeCard.Rows(ii).Cells(0).Value = iDay.Day.ToString
            grdTimeCard.Rows(ii).Cells(0).ReadOnly = True

            For j = 0 To cls_timeCard.columnCount - 1
                grdTimeCard.Rows(ii).Cells(j + 1).Value = cls_timeCard.cellProperty(ii, j).recTime
                If cls_timeCard.cellProperty(ii, j).flgRevision Then
                    ' The data index j is one less than the grid column, so j mod 3 = 2 is a
                    ' worked-time cell; revised worked cells turn red and revised in/out cells
                    ' yellow.
                    If j - (Int(j / 3) * 3) <> 2 Then
                        grdTimeCard.Rows(ii).Cells(j + 1).Style.BackColor = Color.Yellow
                    Else
                        grdTimeCard.Rows(ii).Cells(j + 1).Style.BackColor = Color.Red
                    End If
                End If
                If j - (Int(j / 3) * 3) = 2 Then
                    grdTimeCard.Rows(ii).Cells(j + 1).ReadOnly = True
                End If
            Next
            ' The hidden column holds the row's date as a short date string.
            grdTimeCard.Rows(ii).Cells(cls_timeCard.columnCount + 1).Value = iDay.ToShortDateString

            iDay = iDay.AddDays(1)
            ii = ii + 1
        Loop
        MyDG_LeftCol = 1
        MyDG_LastCol = grdTimeCard.ColumnCount - 2
        ' Only in/out columns are editable: with a columnCount of 6 there are 8 grid columns, so
        ' this gives 4, and the loop stores columns 1, 2, 4 and 5; ReDim sets 4 as the upper
        ' bound, leaving one slot spare.
        MyDG_EditColSuu = Int(grdTimeCard.Columns.Count / 3) * 2
        ReDim MyDG_EditCol(MyDG_EditColSuu)
        j = 0
        For i = 1 To grdTimeCard.Columns.Count - 2
            If Int(i / 3) * 3 <> i Then
                MyDG_EditCol(j) = i
                j = j + 1
            End If
        Next
        flgHyouji = False
        Cursor = Cursors.Default
    End Sub
End Class
