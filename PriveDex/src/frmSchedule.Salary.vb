' Recalculates the pay columns of the shared dtsSalaly table from the schedule and shows their
' summed total on the form. IndicateTotalSalaly opens a connection whose provider is picked by
' mdlStd.DBType. For each staff member it loads time bands from data_TimeBand into a clsTimeCard,
' then has mkTimeContentsFromSched compute days, hours, break time, overtime and the zone and
' holiday additions, and writes them back into that staff row. btnSlalySched_Click hands the same
' DataSet to frmSalalyForSchedule and disables itself; IndicateTotalSalaly later reads that
' disabled button as the signal to refresh the other form. The field upNomalDayWithHoliday is
' overwritten per staff member and set back to its entry value near the end of the recalculation.
Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bundles per-item settings by type: a grid content alignment, read-only and IME mode flags, a
    ''' SQL string, and a DataTable source, plus several boolean switches.
    ''' </summary>
    Private Structure St_InCode
        Public Name As String
        Public HjName As String
        Public Type As Integer
        Public Haba As Integer
        Public Align As DataGridViewContentAlignment
        Public ReadOn As Boolean
        Public Hyouji As Boolean
        Public IME As ImeMode
        Public SQL As String
        Public DispM As String
        Public ComVal As String
        Public DtSorce As DataTable
        Public float As Boolean
        Public underPeriodDo As Boolean
        Public kirisute As Boolean
        Public addDoller As Boolean
    End Structure

    ''' <summary>
    ''' The grid's ReadOnly is always the inverse of the checkbox, so ticking it is the only way to
    ''' allow edits in grdShift.
    ''' </summary>
    Private Sub chkEditable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEditable.CheckedChanged

        If sender.checked = True Then
            grdShift.ReadOnly = False
        Else
            grdShift.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the salary window as a sibling MDI child that shares this form's salary data.
    ''' </summary>
    Private Sub btnSlalySched_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlalySched.Click

        frmSalalyForSchedule.MdiParent = Me.MdiParent

        ' The fresh DataSet is replaced at once, so both forms end up holding the same DataSet
        ' object and see each other's changes.
        frmSalalyForSchedule.dtsSalaly = New DataSet
        frmSalalyForSchedule.dtsSalaly = dtsSalaly

        frmSalalyForSchedule.Show()
        ' Disabling the button stops a second open, and IndicateTotalSalaly treats this disabled
        ' state as "salary window is showing".
        btnSlalySched.Enabled = False
    End Sub

    ''' <summary>
    ''' A staffID of 0 recalculates every row of dtsSalaly.Tables(0); any other value recalculates
    ''' only the row with that StaffID. Either way the displayed total is summed over all rows.
    ''' </summary>
    Private Sub IndicateTotalSalaly(ByVal staffID As Integer)
        Dim d As New clsTimeCard
        Dim cmdSt As Object
        Dim Cn As Object
        ' DBType 0 gives SQLite, 1 gives OleDb, and any other value gives SQL Server. All commands
        ' below reuse this one connection.
        Select Case mdlStd.DBType
            Case 0
                Cn = New SQLite.SQLiteConnection
            Case 1
                Cn = New OleDb.OleDbConnection
            Case Else
                Cn = New SqlClient.SqlConnection
        End Select
        Cn.ConnectionString = pbl_strConnectionString
        Cn.Open()

        Dim rs2 As Object

        Dim strSQL2 As String
        Dim cm2 As Object
        Dim useStaffZone As Boolean
        Dim workSuu As Integer
        ' Captures the section-wide value on entry so it can be restored after per-staff
        ' overrides.
        Dim sectionUpNomalDayWithHoliday As Integer = upNomalDayWithHoliday


        ' The same clsTimeCard instance is reused for every staff member, so its band array must
        ' be reset on each pass.
        If staffID = 0 Then
            For workSuu = 0 To dtsSalaly.Tables(0).Rows.Count - 1
                useStaffZone = dtsSalaly.Tables(0).Rows(workSuu).Item("UseStaffTimeZone")
                ' Clearing the array and count stops one staff member's bands from leaking into
                ' the next.
                d.zoneTime = Nothing
                d.zoneTimeSuu = 0

                ' Bands come from the staff member's own rows when UseStaffTimeZone is set,
                ' otherwise from the selected section. CInt turns the ID into plain integer text
                ' before it is concatenated.
                strSQL2 = "SELECT * FROM data_TimeBand"

                If useStaffZone = True Then
                    strSQL2 &= " WHERE StaffID = " & CInt(dtsSalaly.Tables(0).Rows(workSuu).Item("StaffID")).ToString
                Else
                    strSQL2 &= " WHERE SectionID = " & CInt(cmbSection.SelectedItem.itemdata).ToString
                End If
                strSQL2 &= " ORDER BY startTime"
                Select Case mdlStd.DBType
                    Case 0
                        cm2 = New SQLite.SQLiteCommand(strSQL2, Cn)
                    Case 1
                        cm2 = New OleDb.OleDbCommand(strSQL2, Cn)
                    Case Else
                        cm2 = New SqlClient.SqlCommand(strSQL2, Cn)
                End Select

                rs2 = cm2.ExecuteReader
                Do While rs2.read
                    ' Grows the array by one slot per band read, so after three bands zoneTime
                    ' holds indexes 0 to 2 and zoneTimeSuu is 3.
                    ReDim Preserve d.zoneTime(d.zoneTimeSuu)
                    d.zoneTime(d.zoneTimeSuu).ZoneStt = rs2.item("startTime")
                    d.zoneTime(d.zoneTimeSuu).upPat = rs2.item("upPat")
                    d.zoneTime(d.zoneTimeSuu).upValue = rs2.item("upValue")
                    d.zoneTime(d.zoneTimeSuu).holydayUpPat = rs2.item("holydayUpPat")
                    d.zoneTime(d.zoneTimeSuu).holydayUpValue = rs2.item("holydayUpValue")
                    d.zoneTime(d.zoneTimeSuu).SaturdayUpPat = rs2.item("SaturdayUpPat")
                    d.zoneTime(d.zoneTimeSuu).SaturdayUpValue = rs2.item("SaturdayUpValue")
                    d.zoneTimeSuu += 1
                Loop
                ' Closing the reader before the next command runs on the shared connection avoids
                ' having two readers open on it.
                rs2.close()

                ' Staff with their own time bands use their own value; everyone else uses the
                ' section's, which is put back after the recalculation.
                If useStaffZone = True Then
                    upNomalDayWithHoliday = dtsSalaly.Tables(0).Rows(workSuu).Item("addUsualUpWithHoliday")
                Else
                    upNomalDayWithHoliday = sectionUpNomalDayWithHoliday
                End If

                ' The row is written only when the calculation returns 1. Otherwise the row keeps
                ' its earlier values, which still count toward the total below.
                If d.mkTimeContentsFromSched(indicateData, lastDay, cmbSection.SelectedItem.itemdata, dtsSalaly.Tables(0).Rows(workSuu).Item("StaffID"), MidnightHour, zangyouJudgeTime, doKyukeiEveryRound, dtsSalaly.Tables(0).Rows(workSuu).Item("SaralyType"), dtsSalaly.Tables(0).Rows(workSuu).Item("baseJikyuu"), useDetailUpPat, upNomalDayWithHoliday, useStaffZone, holydayUpPatSec, saturdayUpPatSec, holydayUpValueSec, saturdayUpValueSec, zangyouUpPat, zangyouUpValue) = 1 Then


                    dtsSalaly.Tables(0).Rows(workSuu).Item("労働日数") = d.totalDays
                    dtsSalaly.Tables(0).Rows(workSuu).Item("労働時間") = d.pblTotalHours
                    dtsSalaly.Tables(0).Rows(workSuu).Item("自動差引休憩時間") = d.kyukeiHours
                    dtsSalaly.Tables(0).Rows(workSuu).Item("残業手当") = d.zangyouTeate

                    dtsSalaly.Tables(0).Rows(workSuu).Item("基本給") = d.totalBaseSaraly

                    ' salaly starts as base pay plus overtime, and the two optional additions
                    ' follow.
                    dtsSalaly.Tables(0).Rows(workSuu).Item("salaly") = d.totalBaseSaraly + d.zangyouTeate

                    ' Example: base 150000, overtime 20000, zone 5000, holiday 3000 with NoZoneUp
                    ' set gives 割増 0 and salaly 173000.
                    If dtsSalaly.Tables(0).Rows(workSuu).Item("NoZoneUp") = False Then
                        dtsSalaly.Tables(0).Rows(workSuu).Item("割増") = d.totalZoneUp
                        dtsSalaly.Tables(0).Rows(workSuu).Item("salaly") += d.totalZoneUp
                    Else
                        dtsSalaly.Tables(0).Rows(workSuu).Item("割増") = 0
                    End If

                    If dtsSalaly.Tables(0).Rows(workSuu).Item("NoHolydayUp") = False Then
                        dtsSalaly.Tables(0).Rows(workSuu).Item("休日割増") = d.totalHolydayUp
                        dtsSalaly.Tables(0).Rows(workSuu).Item("salaly") += d.totalHolydayUp
                    Else
                        dtsSalaly.Tables(0).Rows(workSuu).Item("休日割増") = 0
                    End If


                End If

            Next
        Else
            Dim dr() As DataRow

            ' Only dr(0) is used, so if several rows share the StaffID the later ones are left
            ' unchanged.
            dr = dtsSalaly.Tables(0).Select("StaffID = " & staffID.ToString)
            ' An unknown staffID skips the recalculation but still refreshes the total below.
            If dr.Length > 0 Then
                useStaffZone = dr(0).Item("UseStaffTimeZone")
                d.zoneTime = Nothing
                d.zoneTimeSuu = 0

                strSQL2 = "SELECT * FROM data_TimeBand"

                If useStaffZone = True Then
                    strSQL2 &= " WHERE StaffID = " & CInt(dr(0).Item("StaffID")).ToString
                Else
                    strSQL2 &= " WHERE SectionID = " & CInt(cmbSection.SelectedItem.itemdata).ToString
                End If
                strSQL2 &= " ORDER BY startTime"
                Select Case mdlStd.DBType
                    Case 0
                        cm2 = New SQLite.SQLiteCommand(strSQL2, Cn)
                    Case 1
                        cm2 = New OleDb.OleDbCommand(strSQL2, Cn)
                    Case Else
                        cm2 = New SqlClient.SqlCommand(strSQL2, Cn)
                End Select

                rs2 = cm2.ExecuteReader
                Do While rs2.read
                    ReDim Preserve d.zoneTime(d.zoneTimeSuu)
                    d.zoneTime(d.zoneTimeSuu).ZoneStt = rs2.item("startTime")
                    d.zoneTime(d.zoneTimeSuu).upPat = rs2.item("upPat")
                    d.zoneTime(d.zoneTimeSuu).upValue = rs2.item("upValue")
                    d.zoneTime(d.zoneTimeSuu).holydayUpPat = rs2.item("holydayUpPat")
                    d.zoneTime(d.zoneTimeSuu).holydayUpValue = rs2.item("holydayUpValue")
                    d.zoneTime(d.zoneTimeSuu).SaturdayUpPat = rs2.item("SaturdayUpPat")
                    d.zoneTime(d.zoneTimeSuu).SaturdayUpValue = rs2.item("SaturdayUpValue")
                    d.zoneTimeSuu += 1
                Loop
                rs2.close()

                ' Without a staff override, the value is the one captured on entry, because it is
                ' set back after every call.
                If useStaffZone = True Then
                    upNomalDayWithHoliday = dr(0).Item("addUsualUpWithHoliday")
                End If

                If d.mkTimeContentsFromSched(indicateData, lastDay, cmbSection.SelectedItem.itemdata, dr(0).Item("StaffID"), MidnightHour, zangyouJudgeTime, doKyukeiEveryRound, dr(0).Item("SaralyType"), dr(0).Item("baseJikyuu"), useDetailUpPat, upNomalDayWithHoliday, useStaffZone, holydayUpPatSec, saturdayUpPatSec, holydayUpValueSec, saturdayUpValueSec, zangyouUpPat, zangyouUpValue) = 1 Then


                    dr(0).Item("労働日数") = d.totalDays
                    dr(0).Item("労働時間") = d.pblTotalHours
                    dr(0).Item("自動差引休憩時間") = d.kyukeiHours
                    dr(0).Item("残業手当") = d.zangyouTeate

                    dr(0).Item("基本給") = d.totalBaseSaraly

                    dr(0).Item("salaly") = d.totalBaseSaraly + d.zangyouTeate

                    If dr(0).Item("NoZoneUp") = False Then
                        dr(0).Item("割増") = d.totalZoneUp
                        dr(0).Item("salaly") += d.totalZoneUp
                    Else
                        dr(0).Item("割増") = 0
                    End If

                    If dr(0).Item("NoHolydayUp") = False Then
                        dr(0).Item("休日割増") = d.totalHolydayUp
                        dr(0).Item("salaly") += d.totalHolydayUp
                    Else
                        dr(0).Item("休日割増") = 0
                    End If


                End If

            End If
        End If

        ' Restores the section value so later calls start from it. This line is not reached if an
        ' exception is thrown above.
        upNomalDayWithHoliday = sectionUpNomalDayWithHoliday
        Cn.Close()

        Dim x As Integer
        Dim y As Double

        y = 0
        For x = 0 To dtsSalaly.Tables(0).Rows.Count - 1
            ' Val reads the leading number of the value's text, and Int drops the fraction (1234.7
            ' becomes 1234) before summing.
            y += Int(Val(dtsSalaly.Tables(0).Rows(x).Item("salaly")))
        Next x

        ' In this format the doubled backslash prints one literal backslash, so 173000 shows as
        ' \173,000. A total of 0 produces no digits and shows only the backslash.
        lblTotalSalaly.Text = y.ToString("\\###,###")

        ' When the salary window is open, it is given the updated DataSet again and redraws its
        ' table.
        If btnSlalySched.Enabled = False Then
            frmSalalyForSchedule.dtsSalaly = New DataSet
            frmSalalyForSchedule.dtsSalaly = dtsSalaly
            frmSalalyForSchedule.indicateTable()
        End If

    End Sub

End Class
