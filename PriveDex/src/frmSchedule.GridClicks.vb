' Handles clicks, formatting, scrolling and two buttons on the weekly shift grid grdShift. A click
' in the insBase column of a staff row turns that staff member's per-weekday patterns into one
' semicolon-separated SQL batch of DELETE and INSERT statements on data_Schedule over the indiDays
' days from indicateData. The batch is then run one statement at a time on a connection whose
' class matches DBType. After that, and after the by-hour dialog closes, the same refresh routines
' run in the same order. Scrolling grdShift keeps grdSumType's rows and grdEachTime's horizontal
' offset aligned with it.
Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form

    Private Sub grdShift_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdShift.CellContentClick

        Dim patID As Integer

        ' Clicks in any other column are ignored; only the insBase button column starts the
        ' import, and only after the user confirms with OK.
        If e.ColumnIndex = grdShift.Columns("insBase").Index Then
            ' The prompt warns that patterns taken from the staff master's basic attendance
            ' settings will overwrite schedules already entered.
            If MsgBox("従業員マスタから基本出勤パターンで勤務パターンを設定しているものを自動で取り込みます。その際に既に設定されている予定に上書きされますが、よろしいですか？", _
                   MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                Me.Cursor = Cursors.WaitCursor

                ' Declared As Object so the same calls work on the SQLite, OleDb and SqlClient
                ' classes through late binding.
                Dim cm As Object ' データの操作権を得る
                Dim command As Object
                Dim sql As String = ""
                ' Every statement is appended to one batch, and its statements are run one by one
                ' after the loop.
                For i As Integer = 0 To indiDays - 1
                    ' The seven cases cover every DayOfWeek value, so patID is always reassigned
                    ' on each pass and never carries over from the previous day.
                    Select Case indicateData.AddDays(i).DayOfWeek
                        Case DayOfWeek.Sunday
                            patID = patSunday(grdShift.Item("StaffID", e.RowIndex).Value)
                        Case DayOfWeek.Monday
                            patID = patMonday(grdShift.Item("StaffID", e.RowIndex).Value)
                        Case DayOfWeek.Tuesday
                            patID = patTuesday(grdShift.Item("StaffID", e.RowIndex).Value)
                        Case DayOfWeek.Wednesday
                            patID = patWednesDay(grdShift.Item("StaffID", e.RowIndex).Value)
                        Case DayOfWeek.Thursday
                            patID = patThursDay(grdShift.Item("StaffID", e.RowIndex).Value)
                        Case DayOfWeek.Friday
                            patID = patFriday(grdShift.Item("StaffID", e.RowIndex).Value)
                        Case DayOfWeek.Saturday
                            patID = patSaturday(grdShift.Item("StaffID", e.RowIndex).Value)
                    End Select

                    ' A pattern ID of zero or less skips the day entirely, so no DELETE is emitted
                    ' and any existing schedule for that day is kept.
                    If patID > 0 Then
                        sql = sql & "DELETE FROM data_Schedule "
                        sql = sql & " WHERE StaffID = " & CInt(grdShift.Item("StaffID", e.RowIndex).Value).ToString
                        ' SQL Server gets a quoted ToShortDateString, whose format follows the
                        ' current culture; SQLite and Access get the OLE Automation date as a
                        ' plain number.
                        If DBType = DBTypes.SQLServer Then
                            sql = sql & " AND entryDate = '" & indicateData.AddDays(i).ToShortDateString & "'"
                        Else
                            sql = sql & " AND entryDate = " & indicateData.AddDays(i).ToOADate.ToString
                        End If
                        sql = sql & ";"
                        ' When wpOut equals wpIn the day becomes one row from wpStt to wpEnd;
                        ' otherwise it is split into two rows around the wpOut–wpIn gap.
                        If wpOut(patID) = wpIn(patID) Then
                            sql = sql & "INSERT INTO data_Schedule (StaffID, entryDate, WorkPatID, startTime, endTime) VALUES ("
                            sql = sql & CInt(grdShift.Item("StaffID", e.RowIndex).Value).ToString
                            If DBType = DBTypes.SQLServer Then
                                sql = sql & ",'" & indicateData.AddDays(i).ToShortDateString & "'"
                            Else
                                sql = sql & "," & indicateData.AddDays(i).ToOADate.ToString
                            End If
                            sql = sql & "," & patID.ToString
                            If DBType = DBTypes.SQLServer Then
                                sql = sql & ",'" & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpStt(patID).ToString("HH:mm")).ToString & "'"
                                ' An end time not later than the start is read as crossing
                                ' midnight: start 22:00 and end 06:00 give an end on day i+1.
                                ' Equal times also land on the next day.
                                If wpEnd(patID) > wpStt(patID) Then
                                    sql = sql & ",'" & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToString & "'"
                                Else
                                    sql = sql & ",'" & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToString & "'"
                                End If
                            Else
                                sql = sql & "," & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpStt(patID).ToString("HH:mm")).ToOADate.ToString
                                If wpEnd(patID) > wpStt(patID) Then
                                    sql = sql & "," & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToOADate.ToString
                                Else
                                    sql = sql & "," & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToOADate.ToString
                                End If
                            End If
                            sql = sql & ");"
                        Else
                            ' The first row of a split day runs from wpStt to wpOut and carries
                            ' the pattern ID.
                            sql = sql & "INSERT INTO data_Schedule (StaffID, entryDate, WorkPatID, startTime, endTime) VALUES ("
                            sql = sql & CInt(grdShift.Item("StaffID", e.RowIndex).Value).ToString
                            If DBType = DBTypes.SQLServer Then
                                sql = sql & ",'" & indicateData.AddDays(i).ToShortDateString & "'"
                            Else
                                sql = sql & "," & indicateData.AddDays(i).ToOADate.ToString
                            End If
                            sql = sql & "," & patID.ToString
                            If DBType = DBTypes.SQLServer Then
                                sql = sql & ",'" & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpStt(patID).ToString("HH:mm")).ToString & "'"
                                ' As with wpEnd, a wpOut at or before wpStt is placed on the
                                ' following day.
                                If wpOut(patID) > wpStt(patID) Then
                                    sql = sql & ",'" & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpOut(patID).ToString("HH:mm")).ToString & "'"
                                Else
                                    sql = sql & ",'" & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & wpOut(patID).ToString("HH:mm")).ToString & "'"
                                End If
                            Else
                                sql = sql & "," & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpStt(patID).ToString("HH:mm")).ToOADate.ToString
                                If wpOut(patID) > wpStt(patID) Then
                                    sql = sql & "," & CDate(indicateData.AddDays(i).ToString("yyyy/MM/dd") & " " & wpOut(patID).ToString("HH:mm")).ToOADate.ToString
                                Else
                                    sql = sql & "," & CDate(indicateData.AddDays(i + 1).ToString("yyyy/MM/dd") & " " & wpOut(patID).ToString("HH:mm")).ToOADate.ToString
                                End If
                            End If
                            sql = sql & ");"
                            ' The second row runs from wpIn to wpEnd and is stored with WorkPatID
                            ' 0, which grdShift_CellFormatting shows as "(他".
                            sql = sql & "INSERT INTO data_Schedule (StaffID, entryDate, WorkPatID, startTime, endTime) VALUES ("
                            sql = sql & CInt(grdShift.Item("StaffID", e.RowIndex).Value).ToString
                            If DBType = DBTypes.SQLServer Then
                                sql = sql & ",'" & indicateData.AddDays(i).ToShortDateString & "'"
                            Else
                                sql = sql & "," & indicateData.AddDays(i).ToOADate.ToString
                            End If
                            sql = sql & ",0"
                            Dim inDay As Integer = i
                            ' When wpIn is not after wpStt, the second row starts on the next day:
                            ' wpStt 20:00 and wpIn 01:00 give inDay = i+1, and its end is then
                            ' measured from inDay.
                            If wpIn(patID) <= wpStt(patID) Then inDay = i + 1
                            If DBType = DBTypes.SQLServer Then
                                sql = sql & ",'" & CDate(indicateData.AddDays(inDay).ToString("yyyy/MM/dd") & " " & wpIn(patID).ToString("HH:mm")).ToString & "'"
                                ' Same rule again: a wpEnd at or before wpIn moves the end to the
                                ' day after inDay.
                                If wpEnd(patID) > wpIn(patID) Then
                                    sql = sql & ",'" & CDate(indicateData.AddDays(inDay).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToString & "'"
                                Else
                                    sql = sql & ",'" & CDate(indicateData.AddDays(inDay + 1).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToString & "'"
                                End If
                            Else
                                sql = sql & "," & CDate(indicateData.AddDays(inDay).ToString("yyyy/MM/dd") & " " & wpIn(patID).ToString("HH:mm")).ToOADate.ToString
                                If wpEnd(patID) > wpIn(patID) Then
                                    sql = sql & "," & CDate(indicateData.AddDays(inDay).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToOADate.ToString
                                Else
                                    sql = sql & "," & CDate(indicateData.AddDays(inDay + 1).ToString("yyyy/MM/dd") & " " & wpEnd(patID).ToString("HH:mm")).ToOADate.ToString
                                End If
                            End If
                            sql = sql & ");"
                        End If
                    End If
                Next i

                ' The connection class follows DBType; any value other than SQLite or Access falls
                ' through to SqlClient.
                Select Case DBType
                    Case DBTypes.SQLite
                        cm = New SQLite.SQLiteConnection
                    Case DBTypes.Access
                        cm = New OleDb.OleDbConnection
                    Case Else
                        cm = New SqlClient.SqlConnection
                End Select
                cm.ConnectionString = pbl_strConnectionString
                Try
                    cm.Open()

                    Select Case DBType
                        Case DBTypes.SQLite
                            ' The full batch given here is replaced below, because each statement
                            ' is assigned to CommandText and run separately.
                            command = New SQLite.SQLiteCommand(sql, cm)
                        Case DBTypes.Access
                            command = New OleDb.OleDbCommand(sql, cm)
                        Case Else
                            command = New System.Data.SqlClient.SqlCommand(sql, cm)
                    End Select
                    ' Splitting on ";" works because the generated values are only numbers and
                    ' dates. The empty piece after the final semicolon is skipped by the Trim
                    ' check.
                    For Each stmt As String In sql.Split(";"c)
                        If stmt.Trim <> "" Then
                            command.CommandText = stmt
                            command.ExecuteNonQuery()
                        End If
                    Next
                Catch
                    Me.Cursor = Cursors.Default
                    Throw
                Finally
                    ' The Finally block closes the connection whether execution succeeded or
                    ' threw.
                    cm.close()
                End Try
                ' The refresh runs only after every statement has executed. The final call
                ' receives the clicked row's StaffID, whereas btnByHour_Click passes 0.
                indicateTitleAndSchedule()
                indicateSumPat()
                indicateEachTime(-1)
                IndicateTotalSalaly(grdShift.Item("StaffID", e.RowIndex).Value)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub grdShift_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdShift.CellFormatting
        ' Day columns start at index 2, so with indiDays = 7 only columns 2 through 8 are
        ' reformatted.
        If e.ColumnIndex > 1 And e.ColumnIndex < (2 + indiDays) Then
            ' "0" is the WorkPatID used for the second half of a split day and is shown as "(他".
            If e.Value = "0" Then
                e.Value = "(他"
            ElseIf CInt(Val(e.Value)) > 0 Then
                e.Value = mapTypeAbr(e.Value)
            Else
                e.Value = ""
            End If
        End If
    End Sub

    Private Sub grdShift_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles grdShift.Scroll
        ' Each companion grid is only synced when it has rows, since setting a scroll position on
        ' an empty grid would have nothing to point at.
        If grdSumType.Rows.Count > 0 Then
            grdSumType.FirstDisplayedScrollingRowIndex = grdShift.FirstDisplayedScrollingRowIndex
        End If

        If grdEachTime.Rows.Count > 0 Then
            grdEachTime.HorizontalScrollingOffset = grdShift.HorizontalScrollingOffset
        End If
    End Sub

    Private Sub btnShouHideEachHour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShouHideEachHour.Click
        ' Toggles flgShowEachTime, then applies it to grdEachTime's visibility before
        ' ResizeEachGrid lays the grids out again.
        If flgShowEachTime = True Then
            flgShowEachTime = False
        Else
            flgShowEachTime = True
        End If
        grdEachTime.Visible = flgShowEachTime
        ResizeEachGrid()
    End Sub

    Private Sub btnByHour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnByHour.Click

        ' With an Access database the by-hour screen is refused with a message and nothing else
        ' happens.
        If DBType = DBTypes.Access Then
            MsgBox("MDBではこの機能はご利用いただけません。申し訳ございません。")
            Exit Sub
        End If
        ' flgHJ is set before the dialog opens and is not cleared here.
        flgHJ = True
        Dim obj As New frmScheduleByHour
        ' The dialog receives the selected section's itemdata as a string and the current schedule
        ' date.
        obj.selectedSectionID = cmbSection.SelectedItem.itemdata.ToString
        obj.selectedSchedDate = selectedSchedDate
        ' ShowDialog blocks, so the refresh below runs only after the by-hour form is closed.
        obj.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        indicateTitleAndSchedule()
        indicateSumPat()
        indicateEachTime(-1)
        IndicateTotalSalaly(0)
        Me.Cursor = Cursors.Default


    End Sub

End Class
