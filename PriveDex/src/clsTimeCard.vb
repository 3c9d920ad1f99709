''' <summary>
''' Turns punch records from data_RecordTime and entries from data_Schedule into time-card views and
''' pay totals. makeRecTable fills the cellProperty grid for one staff member over a date range.
''' makeTodayTable fills DtsToday with one row per shown staff member of a section for a single day.
''' Both pair a type 0 record with the type 1 record that follows it, giving in-time, out-time and
''' rounded-hours cells. mkTimeContentsFromRec (punches) and mkTimeContentsFromSched (schedules)
''' split each pair's hours across the zones in zoneTime, take off auto-balance hours, price base
''' pay, premiums and excess hours into the public totals, and need zoneTime and zoneTimeSuu set by
''' the caller first.
''' </summary>
Public Class clsTimeCard

    ''' <summary>
    ''' One cell of the cellProperty grid. makeRecTable puts either a clock time as "HH:mm" or, in
    ''' the third column of a set, the rounded hours as text into recTime. flgRevision carries the
    ''' record's own flag; on an hours cell it is set instead when the span is under 1 hour or over
    ''' 15.
    ''' </summary>
    Structure cell_Property
        Dim recTime As String
        Dim flgRevision As Boolean
        ''' <summary>
        ''' recordTimeID of the record shown in the cell; hours cells are not given one, so they
        ''' keep the default 0 from ReDim.
        ''' </summary>
        Dim recID As Long
    End Structure

    ''' <summary>
    ''' Grid of days by cells. Row i is the i-th day counted from the start date, and each set of
    ''' three columns holds in time, out time and hours. makeRecTable re-creates it on every call,
    ''' so an earlier grid is lost.
    ''' </summary>
    Public cellProperty(,) As cell_Property
    ''' <summary>
    ''' Highest column index of cellProperty, not a count. It starts at 3, so indexes 0 to 3 exist,
    ''' and grows by 3 whenever a day needs one more set than any earlier day.
    ''' </summary>
    Public columnCount As Integer

    ''' <summary>
    ''' Settings and running totals for one pay zone. ZoneStt is the zone's start in minutes after
    ''' midnight, matched against Hour * 60 + Minute, so a 22:00 zone has 1320. Each pattern field
    ''' chooses how its value is applied: 1 means an amount per hour, any other value a percentage
    ''' of the hourly rate. The fields from ZoneTime on are totals that the mk methods clear and
    ''' fill.
    ''' </summary>
    Structure zone_Property
        Dim ZoneStt As Integer
        Dim upPat As Integer
        Dim upValue As Double
        Dim holydayUpPat As Integer
        Dim holydayUpValue As Double
        Dim SaturdayUpPat As Integer
        Dim SaturdayUpValue As Double
        ''' <summary>
        ''' Hours credited to the zone over the whole range, after the day's auto-balance deduction
        ''' has been taken from it.
        ''' </summary>
        Dim ZoneTime As Double
        ''' <summary>
        ''' Part of ZoneTime that fell on days listed in data_Holyday, the day type 1, whatever
        ''' weekday they are.
        ''' </summary>
        Dim ZoneSunday As Double
        ''' <summary>
        ''' Part of ZoneTime on Saturdays not listed in data_Holyday, the day type 2.
        ''' </summary>
        Dim ZoneSaturday As Double
        ''' <summary>
        ''' Base pay booked to this zone; for SaralyType 2 nothing is added here, so it stays 0.
        ''' </summary>
        Dim baseSaraly As Double
        Dim zoneUpSaraly As Double
        ''' <summary>
        ''' Receives both the holiday premium and the Saturday premium; the code keeps no separate
        ''' Saturday amount.
        ''' </summary>
        Dim holydayUpSaraly As Double
    End Structure

    ''' <summary>
    ''' Zone table the caller fills; only its first zoneTimeSuu entries are read. The mk methods
    ''' clear its totals at the start, so each call overwrites the results of the previous one.
    ''' </summary>
    Public zoneTime() As zone_Property
    ''' <summary>
    ''' Per-day scratch copy of the zone hours. It is re-created at the start of each mk method and
    ''' cleared every day before that day's pairs are split, then added into zoneTime.
    ''' </summary>
    Dim tmpZoneTime() As zone_Property
    ''' <summary>
    ''' Number of zones in use. With exactly 1 the split is skipped and every hour goes to
    ''' zoneTime(0) whatever its ZoneStt says.
    ''' </summary>
    Public zoneTimeSuu As Integer
    ''' <summary>
    ''' Sum over days of the hours above zangyouJudgeTime, measured after the auto-balance
    ''' deduction.
    ''' </summary>
    Public zangyouHours As Double
    ''' <summary>
    ''' Money for those excess hours, priced per day with zangyouUpPat and zangyouUpValue.
    ''' </summary>
    Public zangyouTeate As Double
    ''' <summary>
    ''' Hours taken off by the data_AutoBalance rules, summed over all days of the range.
    ''' </summary>
    Public kyukeiHours As Double
    ''' <summary>
    ''' Sum of each day's hours after the auto-balance deduction.
    ''' </summary>
    Public pblTotalHours As Double
    ''' <summary>
    ''' Days whose hours after deduction are above zero.
    ''' </summary>
    Public totalDays As Integer
    ''' <summary>
    ''' Sum of every zone's base pay after Int truncation; with SaralyType 2 it instead holds the
    ''' rate of the last day that had hours.
    ''' </summary>
    Public totalBaseSaraly As Integer
    ''' <summary>
    ''' Sum of Int(zoneUpSaraly) over the zones, so each zone's fraction is dropped before adding.
    ''' </summary>
    Public totalZoneUp As Integer
    ''' <summary>
    ''' Sum of Int(holydayUpSaraly) over the zones, holiday and Saturday premiums together.
    ''' </summary>
    Public totalHolydayUp As Integer
    ''' <summary>
    ''' Result of makeTodayTable: one row per shown staff member of the section, holding name,
    ''' StaffID and one numbered column triple per set.
    ''' </summary>
    Public DtsToday As DataTable

    ''' <summary>
    ''' Fills cellProperty for one staff member from indicateData through lastDay, one row per day.
    ''' RowCount is the row upper bound, so it must be at least the number of days minus one or the
    ''' row write fails. All records are loaded once; each day's records are then taken in time
    ''' order and paired. A type 1 that opens a day may be the previous day's out time and is then
    ''' skipped; an open type 0 that ends a day may be closed by the next day's first record.
    ''' </summary>
    Public Sub makeRecTable(ByVal RowCount As Integer, ByVal indicateData As DateTime, _
                               ByVal lastDay As DateTime, ByVal selectedStaffID As Integer, _
                               ByVal midNightHour As Integer, ByVal marumePat As Integer)
        ' Declared without a type so one variable can hold whichever data adapter DBType selects;
        ' Fill is then called late-bound.
        Dim cnts
        Dim i As Integer
        Dim tmpDate As DateTime
        Dim tmpDaterow() As DataRow, tmpPeakDaterow() As DataRow
        Dim tmpTimeSet, marumedTime As DateTime
        Dim tmpDts As DataSet
        Dim fpFlg As Boolean
        Dim fpType, prevType As Integer
        ' setCount counts sets started on the current day, maxSetCount is the largest count of any
        ' day so far and drives the grid width, and cntsB is the next column to write in the
        ' current row.
        Dim setCount, maxSetCount, cntsB As Integer
        Dim tmpRecTime As String
        ' rev and recID hold the flag and ID of a next-day record that closes the day's last set,
        ' written next to tmpRecTime.
        Dim rev, recID As Integer

        ' Room for one set to begin with: columns 0 to 3.
        columnCount = 3
        ReDim cellProperty(RowCount, columnCount)

        Dim strQuery As String

        ' Records are read for one extra work day before indicateData and after lastDay, so that a
        ' first-of-day type 1 can be checked against the previous day and a last-of-day type 0
        ' against the next day.
        strQuery = "SELECT recordTimeID, recordTime, recordDate, recordType,flgRevision FROM data_RecordTime" _
                & " WHERE StaffID = " & selectedStaffID.ToString

        strQuery = strQuery & " AND flgDelete = 0"
        '削除レコード非表示対応

        If DBType = DBTypes.SQLServer Then
            ' ToShortDateString keeps only the date, so on SQL Server the bounds fall at midnight
            ' of those dates rather than at midNightHour.
            strQuery = strQuery _
                    & " AND recordDate >= '" & (indicateData.AddDays(-1).AddHours(midNightHour)).ToShortDateString & "'" _
                    & " AND recordDate < '" & (lastDay.AddDays(2).AddHours(midNightHour)).ToShortDateString & "'"
        Else
            ' Other databases are compared against OLE Automation date numbers from ToOADate,
            ' which keep the midNightHour hour in the bound.
            strQuery = strQuery _
                    & " AND recordDate >= " & (indicateData.AddDays(-1).AddHours(midNightHour)).ToOADate.ToString _
                    & " AND recordDate < " & (lastDay.AddDays(2).AddHours(midNightHour)).ToOADate.ToString
        End If
        ' Each provider gets its own adapter; any DBType other than SQLite or Access uses the SQL
        ' Server adapter.
        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        tmpDts = New DataSet
        ' Fill places the rows in Tables(0). Every per-day lookup below filters this in-memory
        ' table with DataTable.Select instead of querying again.
        cnts.fill(tmpDts)

        ' One set always has room because columnCount started at 3, so the grid first grows at the
        ' second set of a day.
        maxSetCount = 1
        tmpDate = indicateData
        i = 0

        ' One pass per day, lastDay included; i is that day's row in cellProperty.
        While tmpDate <= lastDay

            If DBType = DBTypes.SQLServer Then
                ' Window of one work day, from midNightHour on tmpDate to midNightHour on the next
                ' date. With midNightHour 5 and OLE Automation bounds, a punch at 02:00 belongs to
                ' the previous work day.
                strQuery = "recordDate >= '" & (tmpDate.AddHours(midNightHour)).ToShortDateString & "'" _
                        & " AND recordDate < '" & (tmpDate.AddDays(1).AddHours(midNightHour)).ToShortDateString & "'"
            Else
                strQuery = "recordDate >= " & (tmpDate.AddHours(midNightHour)).ToOADate.ToString _
                        & " AND recordDate < " & (tmpDate.AddDays(1).AddHours(midNightHour)).ToOADate.ToString
            End If
            ' Sorted by recordTime so that pairs form in time order.
            tmpDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime")

            ' Starting prevType at 1 makes a type 1 that opens the day count as a repeat, which
            ' routes it through the previous-day check.
            prevType = 1
            setCount = 0
            cntsB = 0
            ' Stays empty unless the next day's first record is taken as the out time of this
            ' day's last set.
            tmpRecTime = ""
            rev = 0

            Dim j As Integer
            For j = 0 To tmpDaterow.Length - 1

                ' Set when this record is the out time of the previous day's open set, in which
                ' case nothing is written for it.
                fpFlg = False
                fpType = tmpDaterow(j).Item("recordType")

                ' Each type 0 starts a new set. When a day has more sets than any day before,
                ' three columns are added; ReDim Preserve can only change the last dimension,
                ' which is why sets grow along columns while days stay on rows.
                If fpType = 0 Then
                    setCount = setCount + 1
                    If setCount > maxSetCount Then
                        columnCount = columnCount + 3
                        ReDim Preserve cellProperty(RowCount, columnCount)
                        maxSetCount = setCount
                    End If
                End If

                ' Two records of the same type in a row mean half of a set is absent; the branches
                ' below move cntsB past the empty cell so later values land in the right column.
                If fpType = prevType Then
                    If fpType = 1 Then
                        ' A type 1 that opens the day: look at the latest record of the previous
                        ' work day.
                        If j = 0 Then
                            If DBType = DBTypes.SQLServer Then
                                strQuery = "recordDate >= '" & (tmpDate.AddDays(-1).AddHours(midNightHour)).ToShortDateString & "'" _
                                        & " AND recordDate < '" & (tmpDate.AddHours(midNightHour)).ToShortDateString & "'"
                            Else
                                strQuery = "recordDate >= " & (tmpDate.AddDays(-1).AddHours(midNightHour)).ToOADate.ToString _
                                        & " AND recordDate < " & (tmpDate.AddHours(midNightHour)).ToOADate.ToString
                            End If
                            tmpPeakDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime DESC")
                            ' If that record is a type 0 less than 24 hours earlier, this type 1
                            ' is its out time. The previous day's pass already used it through its
                            ' look-ahead, so it is skipped here.
                            If tmpPeakDaterow.Length > 0 AndAlso CInt(tmpPeakDaterow(0).Item("recordType")) = 0 Then
                                Dim mae1 As DateTime
                                Dim mae2 As DateTime
                                ' SQL Server returns recordTime as a date; the other databases
                                ' return an OLE Automation number that FromOADate turns into a
                                ' DateTime.
                                If DBType = DBTypes.SQLServer Then
                                    mae1 = tmpDaterow(j).Item("recordTime")
                                Else
                                    mae1 = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                                End If
                                If DBType = DBTypes.SQLServer Then
                                    mae2 = tmpPeakDaterow(0).Item("recordTime")
                                Else
                                    mae2 = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("recordTime")))
                                End If

                                Dim timeSpan As TimeSpan
                                timeSpan = mae1.Subtract(mae2)
                                ' Example: a previous-day type 0 at 22:00 and this type 1 at 06:00
                                ' give 8 hours, under 24, so this record is skipped.
                                If timeSpan.TotalHours < 24 Then
                                    fpFlg = True
                                Else
                                    ' Otherwise the type 1 has no in time. Clearing tmpTimeSet
                                    ' keeps an older in time from pairing with it, the in column
                                    ' is skipped, and a new set is counted, widening the grid if
                                    ' needed.
                                    tmpTimeSet = Nothing 'Ver2008.2.29Add
                                    cntsB = cntsB + 1
                                    setCount = setCount + 1
                                    If setCount > maxSetCount Then
                                        columnCount = columnCount + 3
                                        ReDim Preserve cellProperty(RowCount, columnCount)
                                        maxSetCount = setCount
                                    End If
                                End If
                            Else
                                ' No type 0 ends the previous work day, so the record gets the
                                ' same handling as an out time without an in time.
                                tmpTimeSet = Nothing 'Ver2008.2.29Add
                                cntsB = cntsB + 1
                                setCount = setCount + 1
                                If setCount > maxSetCount Then
                                    columnCount = columnCount + 3
                                    ReDim Preserve cellProperty(RowCount, columnCount)
                                    maxSetCount = setCount
                                End If
                            End If
                        Else
                            ' A second type 1 inside the day: the repeat goes into the out column
                            ' of a new set, whose in and hours cells stay empty.
                            tmpTimeSet = Nothing 'Ver2008.2.29Add
                            cntsB = cntsB + 1
                            setCount = setCount + 1
                            If setCount > maxSetCount Then
                                columnCount = columnCount + 3
                                ReDim Preserve cellProperty(RowCount, columnCount)
                                maxSetCount = setCount
                            End If
                        End If
                    Else
                        ' A second type 0 in a row: the open set has no out time. Adding 2 skips
                        ' its out and hours cells so cntsB lands on the next set's in column; the
                        ' new set was already counted above.
                        marumedTime = Nothing
                        cntsB = cntsB + 2
                    End If
                End If

                ' The day's last record is an open type 0: look at the first record of the next
                ' work day.
                If fpType = 0 And j = tmpDaterow.Length - 1 Then
                    If DBType = DBTypes.SQLServer Then
                        strQuery = "recordDate >= '" & (tmpDate.AddDays(1).AddHours(midNightHour)).ToShortDateString & "'" _
                                & " AND recordDate < '" & (tmpDate.AddDays(2).AddHours(midNightHour)).ToShortDateString & "'"
                    Else
                        strQuery = "recordDate >= " & (tmpDate.AddDays(1).AddHours(midNightHour)).ToOADate.ToString _
                                & " AND recordDate < " & (tmpDate.AddDays(2).AddHours(midNightHour)).ToOADate.ToString
                    End If

                    tmpPeakDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime")
                    ' If that record is a type 1 at most 24 hours later, it becomes this set's out
                    ' time. Its time, flag and ID are kept so they can be written into the out
                    ' cell right after the in cell.
                    If tmpPeakDaterow.Length > 0 AndAlso CInt(tmpPeakDaterow(0).Item("recordType")) = 1 Then
                        Dim mae1 As DateTime
                        Dim mae2 As DateTime

                        If DBType = DBTypes.SQLServer Then
                            mae1 = tmpDaterow(j).Item("recordTime")
                        Else
                            mae1 = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                        End If
                        If DBType = DBTypes.SQLServer Then
                            mae2 = tmpPeakDaterow(0).Item("recordTime")
                        Else
                            mae2 = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("recordTime")))
                        End If

                        Dim timeSpan As TimeSpan
                        timeSpan = mae2.Subtract(mae1)
                        ' Example: in at 21:00 and the next day's first record a type 1 at 07:00
                        ' give 10 hours, so 07:00 closes this set.
                        If timeSpan.TotalHours <= 24 Then
                            marumedTime = mae2
                            tmpRecTime = mae2.ToString("HH:mm")
                            rev = CBool(tmpPeakDaterow(0).Item("flgRevision"))
                            recID = CInt(tmpPeakDaterow(0).Item("recordTimeID"))
                        End If
                    End If
                End If

                ' Writes the record unless it was recognised above as the previous day's out time.
                If fpFlg = False Then
                    Dim newTime As DateTime

                    If DBType = DBTypes.SQLServer Then
                        newTime = tmpDaterow(j).Item("recordTime")
                    Else
                        newTime = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                    End If

                    ' The cell takes only the HH:mm text; the full date and time stay in
                    ' tmpTimeSet or marumedTime for the hours calculation.
                    cellProperty(i, cntsB).recTime = newTime.ToString("HH:mm")
                    cellProperty(i, cntsB).flgRevision = tmpDaterow(j).Item("flgRevision")
                    cellProperty(i, cntsB).recID = CInt(tmpDaterow(j).Item("recordTimeID"))

                    ' An in time is held in tmpTimeSet until a type 1 arrives; an out time goes to
                    ' marumedTime.
                    If fpType = 0 Then
                        tmpTimeSet = newTime
                    Else
                        marumedTime = newTime
                    End If
                    cntsB = cntsB + 1
                    ' Look-ahead case: the next day's out time goes into the out cell, and fpType
                    ' becomes 1 so the hours are computed now and prevType ends as 1.
                    If tmpRecTime <> "" Then
                        cellProperty(i, cntsB).recTime = tmpRecTime
                        cellProperty(i, cntsB).flgRevision = rev
                        cellProperty(i, cntsB).recID = recID
                        cntsB = cntsB + 1
                        fpType = 1
                    End If

                    ' After an out time the hours cell is filled when both ends are known, and
                    ' cntsB moves past it either way, so the next set starts on a multiple of
                    ' three.
                    If fpType = 1 Then
                        ' A DateTime set to Nothing is DateTime.MinValue, so this tests that
                        ' neither end was cleared as an unmatched record.
                        If tmpTimeSet <> Nothing And marumedTime <> Nothing Then

                            ' Passing through a string with ":00" drops the seconds, so 08:07:45
                            ' becomes 08:07:00 before rounding.
                            tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:mm:00")
                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:mm:00")

                            ' marumePat 1 rounds the in time up and the out time down to quarter
                            ' hours, 2 does the same to half hours, and any other value leaves the
                            ' minutes unchanged. Since the start only moves later and the end only
                            ' earlier, the rounded span cannot be longer than the raw one.
                            Select Case marumePat
                                Case 1 '1.:15  2.:30   3.:45
                                    ' Example: in at 08:07 becomes 08:15, 08:52 becomes 09:00
                                    ' through AddHours, and exactly 08:00 is left as it is.
                                    If tmpTimeSet.Minute > 45 Then
                                        tmpTimeSet = tmpTimeSet.AddHours(1).ToString("yyyy/MM/dd HH:00:00")
                                    ElseIf tmpTimeSet.Minute > 30 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:45:00")
                                    ElseIf tmpTimeSet.Minute > 15 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:30:00")
                                    ElseIf tmpTimeSet.Minute > 0 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:15:00")
                                    End If

                                    ' Example: out at 17:52 becomes 17:45, so 08:07 to 17:52
                                    ' counts as 08:15 to 17:45, which is 9.5 hours.
                                    If marumedTime.Minute < 15 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:00:00")
                                    ElseIf marumedTime.Minute < 30 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:15:00")
                                    ElseIf marumedTime.Minute < 45 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:30:00")
                                    Else
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:45:00")
                                    End If

                                Case 2 '1.:30   2.:00
                                    ' Example: 08:07 becomes 08:30 and 08:31 becomes 09:00.
                                    If tmpTimeSet.Minute > 30 Then
                                        tmpTimeSet = tmpTimeSet.AddHours(1).ToString("yyyy/MM/dd HH:00:00")
                                    ElseIf tmpTimeSet.Minute > 0 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:30:00")
                                    End If

                                    ' Example: 17:52 becomes 17:30 and 17:29 becomes 17:00.
                                    If marumedTime.Minute < 30 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:00:00")
                                    Else
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:30:00")
                                    End If
                            End Select

                            ' Hours to two decimals as text: 9.5 prints as "9.50", and because the
                            ' integer part is "##", a value under 1 such as 0.75 prints as ".75".
                            cellProperty(i, cntsB).recTime = Math.Round(marumedTime.Subtract(tmpTimeSet).TotalHours, 2).ToString("##.#0")
                            ' Spans under 1 hour or over 15 hours set the hours cell's flag, so
                            ' they can be picked out in the grid.
                            If marumedTime.Subtract(tmpTimeSet).TotalHours < 1 Or _
                            marumedTime.Subtract(tmpTimeSet).TotalHours > 15 Then
                                cellProperty(i, cntsB).flgRevision = True
                            End If

                            ' Both ends are cleared so neither pairs again with a later record of
                            ' the day.
                            tmpTimeSet = Nothing
                            marumedTime = Nothing

                        End If
                        cntsB = cntsB + 1
                    End If
                End If
                ' The type after any look-ahead change, so the next record is compared with what
                ' this one ended as.
                prevType = fpType
            Next
            tmpDate = tmpDate.AddDays(1)
            i = i + 1
        End While

    End Sub

    ''' <summary>
    ''' Computes hours and pay for one staff member from punch records over indicateData to lastDay
    ''' and leaves them in zoneTime and the public totals. Each day the records are paired as in
    ''' makeRecTable; each pair may be cut to fixed times or the day's schedule, rounded, and split
    ''' across zones. The day's hours then lose the first matching auto-balance amount and are
    ''' priced for base pay, premiums and hours above zangyouJudgeTime. Returns 1, -1 when a record
    ''' could not be paired, or -2 when a pair's hours reached no zone; a later code overwrites an
    ''' earlier one.
    ''' </summary>
    Public Function mkTimeContentsFromRec(ByVal indicateData As DateTime, ByVal lastDay As DateTime, ByVal selectedSectionID As Integer, _
                                          ByVal selectedStaffID As Integer, ByVal midNightHour As Integer, ByVal marumePat As Integer, _
                                          ByVal doCutStt As Boolean, ByVal doCutEnd As Boolean, _
                                          ByVal doCutSttBySched As Boolean, ByVal doCutEndBySched As Boolean, ByVal zangyouJudgeTime As Integer, _
                                          ByVal cutSttTime As Date, ByVal cutEndTime As Date, _
                                          ByVal doKyukeiEveryRound As Boolean, _
                                          ByVal SaralyType As Integer, ByVal baseJikyuu As Integer, ByVal useDetailUpPat As Boolean, _
                                          ByVal upNomalDayWithHoliday As Boolean, _
                                          ByVal UseStaffTimeZone As Boolean, _
                                          ByVal holydayUpPatSec As Integer, ByVal saturdayUpPatSec As Integer, ByVal holydayUpValueSec As Double, ByVal saturdayUpValueSec As Double, _
                                          ByVal zangyouUpPat As Integer, ByVal zangyouUpValue As Double) As Integer
        Dim cnts

        Dim tmpDaterow() As DataRow, tmpPeakDaterow() As DataRow, dt() As DataRow
        ' SvData holds the open pair's start and marumedTime its end; TmpPblData holds a cut limit
        ' being compared.
        Dim SvData, TmpPblData, marumedTime As DateTime
        Dim tmpTime, TmpSvData As DateTime
        Dim tmpDts As DataSet
        ' fpFlg is true until the day's first complete pair is handled, limiting the start cuts to
        ' that pair; doRoudKyuk marks a first-of-day type 1 that is the previous day's out time.
        Dim fpFlg, doRoudKyuk As Boolean

        Dim fpType As Integer
        ' Hours of the current day, summed over its pairs, then reduced by the auto-balance rule.
        Dim freeNum As Double

        Dim returnValue As Integer = 1

        Dim tmpDate As DateTime

        ' cuurentSalaly is the rate for the current day from data_Salary; it keeps the previous
        ' day's value when no row applies and starts at 0.
        Dim j, k, t, cuurentSalaly As Integer
        Dim cnts5 As Integer
        Dim idx1 As Integer
        Dim idx2, idx3 As Double

        Dim cnts6 As Integer

        Dim index As Integer

        ' Only the totals are cleared; ZoneStt and the premium settings come from the caller and
        ' are kept.
        For t = 0 To zoneTimeSuu - 1
            zoneTime(t).ZoneTime = 0
            zoneTime(t).ZoneSunday = 0
            zoneTime(t).ZoneSaturday = 0
            zoneTime(t).baseSaraly = 0
            zoneTime(t).zoneUpSaraly = 0
            zoneTime(t).holydayUpSaraly = 0
        Next
        tmpZoneTime = Nothing
        ' ReDim takes an upper bound, so this gives zoneTimeSuu + 1 slots, of which the first
        ' zoneTimeSuu are used.
        ReDim tmpZoneTime(zoneTimeSuu) 'Ver2008.2.29Add

        ' All public totals restart at zero, so after the call they describe only this range.
        zangyouHours = 0
        zangyouTeate = 0
        kyukeiHours = 0
        pblTotalHours = 0
        totalBaseSaraly = 0
        totalZoneUp = 0
        totalHolydayUp = 0
        totalDays = 0

        Dim strQuery As String


        ' Same extra work day on each side as in makeRecTable, for the previous-day and next-day
        ' checks.
        strQuery = "SELECT recordTimeID, recordTime, recordType, recordDate,flgRevision FROM data_RecordTime" _
                & " WHERE StaffID = " & selectedStaffID.ToString
        '編集ずみフラグ取得対応

        strQuery = strQuery & " AND flgDelete = 0"
        '削除レコード非表示対応

        If DBType = DBTypes.SQLServer Then
            strQuery = strQuery _
                    & " AND recordDate >= '" & (indicateData.AddDays(-1).AddHours(midNightHour)).ToShortDateString & "'" _
                    & " AND recordDate < '" & (lastDay.AddDays(2).AddHours(midNightHour)).ToShortDateString & "'"
        Else
            strQuery = strQuery _
                    & " AND recordDate >= " & (indicateData.AddDays(-1).AddHours(midNightHour)).ToOADate.ToString _
                    & " AND recordDate < " & (lastDay.AddDays(2).AddHours(midNightHour)).ToOADate.ToString
        End If

        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        tmpDts = New DataSet
        cnts.fill(tmpDts)


        ' Auto-balance rules of the section, largest judgeMinute first; the day loop applies only
        ' the first rule the day's hours exceed.
        strQuery = "SELECT judgeMinute, balanceMinute FROM data_AutoBalance" _
                & " WHERE SectionID = " & selectedSectionID.ToString
        strQuery = strQuery & " ORDER BY judgeMinute DESC"

        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        Dim tmpDtsAb As DataSet
        tmpDtsAb = New DataSet
        cnts.fill(tmpDtsAb)

        '***************************************************
        '********** Get Schedule
        '***************************************************

        strQuery = "SELECT startTime, endTime, entryDate FROM data_Schedule" _
                & " WHERE StaffID = " & selectedStaffID.ToString

        ' Schedule entries are picked by calendar date, without the midNightHour shift used for
        ' punches.
        If DBType = DBTypes.SQLServer Then
            strQuery = strQuery _
                & " AND entryDate >= '" & indicateData.ToShortDateString & "'" _
                & " AND entryDate < '" & (lastDay.AddDays(1)).ToShortDateString & "'"
        Else
            strQuery = strQuery _
                & " AND entryDate >= " & indicateData.ToOADate.ToString _
                & " AND entryDate < " & (lastDay.AddDays(1)).ToOADate.ToString
        End If

        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        Dim tmpDts2 As DataSet
        tmpDts2 = New DataSet
        cnts.fill(tmpDts2)

        'Get Holyday
        strQuery = "SELECT * FROM data_Holyday" _
                & " WHERE holyday >= '" & indicateData.ToShortDateString & "'" _
                & " AND holyday < '" & (lastDay.AddDays(1)).ToShortDateString & "'" _
                & " AND SectionID = " & selectedSectionID.ToString & ";"
        ' Holiday dates of the section over the range. These bounds are quoted date strings for
        ' every database type, and the day loop matches holyday against a yyyy/MM/dd string.
        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        Dim tmpDts4 As DataSet
        tmpDts4 = New DataSet
        cnts.fill(tmpDts4)

        'salaryを取得
        strQuery = "SELECT salary, appDate"
        ' Every rate of the staff member, newest appDate first; the day loop picks the one in
        ' effect for each day.
        strQuery = strQuery & " FROM data_Salary" _
                & " WHERE StaffID = " & selectedStaffID.ToString
        strQuery = strQuery & " ORDER BY appDate DESC;"

        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        Dim tmpDtsSalary As DataSet
        tmpDtsSalary = New DataSet
        cnts.fill(tmpDtsSalary)


        tmpDate = indicateData
        cuurentSalaly = 0

        ' Days are handled one at a time; only zoneTime, the public totals and cuurentSalaly carry
        ' from one day to the next.
        While tmpDate <= lastDay

            Dim toDayType As Integer = 0
            Dim tmpDrSalary() As DataRow

            If DBType = DBTypes.SQLServer Then
                ' Rate in effect: the newest row whose appDate is on or before the day.
                tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate <= '" & tmpDate.ToString & "'", "appDate DESC")
            Else
                tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate <= " & tmpDate.ToOADate.ToString, "appDate DESC")
            End If

            If tmpDrSalary.Length > 0 Then
                cuurentSalaly = tmpDrSalary(0).Item("salary")
            Else
                ' When the day is earlier than every appDate, the earliest later rate is used, so
                ' days before the first row are still priced if any row exists. With no rows at
                ' all the rate stays 0.
                If DBType = DBTypes.SQLServer Then
                    tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate > '" & tmpDate.ToString & "'", "appDate")
                Else
                    tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate > " & tmpDate.ToOADate.ToString, "appDate")
                End If
                If tmpDrSalary.Length > 0 Then cuurentSalaly = tmpDrSalary(0).Item("salary")
            End If

            ' A date found in data_Holyday makes the day type 1, even on a Saturday; an unlisted
            ' Saturday is type 2; every other day, Sunday included, is type 0.
            tmpDrSalary = tmpDts4.Tables(0).Select("holyday = '" & tmpDate.ToString("yyyy/MM/dd") & "'")
            If tmpDrSalary.Length > 0 Then
                toDayType = 1
            Else
                If tmpDate.DayOfWeek = DayOfWeek.Saturday Then toDayType = 2
            End If


            ' Reset each day and cleared after the first complete pair, so the start cuts below
            ' touch only that pair.
            fpFlg = True ''for Do Autobalance Fudomidohyo renzokukinmu

            'スケジュール基準反映用ノンタイムゾーンリスト。各ゾーン始業時間を要素に持つ。
            Dim zoneSttList As New DataTable

            ' Holds each zone's start for this day as a "yyyy/MM/dd HH:mm:00" string; that
            ' fixed-width form makes the string sort used below follow time order.
            zoneSttList.Columns.Add("sttTime", System.Type.GetType("System.String"))


            For j = 0 To zoneTimeSuu - 1
                Dim newrow As DataRow

                ' Zones starting after midNightHour fall on tmpDate; those starting at or before
                ' it are placed on the next date, since within this work day they come after
                ' midnight. With midNightHour 5, a 22:00 zone sits on tmpDate and a 03:00 or 05:00
                ' zone on the next date.
                If Int(zoneTime(j).ZoneStt / 60) > midNightHour Then

                    ' Hour and minute come from ZoneStt: 1290 gives Int(21.5) = 21 and 1290 - 1260
                    ' = 30. The string is converted to a date when assigned.
                    TmpSvData = tmpDate.ToString("yyyy/MM/dd") & " " _
                            & Int(zoneTime(j).ZoneStt / 60).ToString & ":" _
                            & (zoneTime(j).ZoneStt - Int(zoneTime(j).ZoneStt / 60) * 60).ToString & ":00"

                Else

                    TmpSvData = CDate(tmpDate.ToString("yyyy/MM/dd") & " " _
                           & Int(zoneTime(j).ZoneStt / 60).ToString & ":" _
                           & (zoneTime(j).ZoneStt - Int(zoneTime(j).ZoneStt / 60) * 60).ToString & ":00").AddDays(1)

                End If


                newrow = zoneSttList.NewRow

                newrow.Item("sttTime") = TmpSvData.ToString("yyyy/MM/dd HH:mm:00")

                zoneSttList.Rows.Add(newrow)

            Next


            ' The day's hours start at zero, and tmpZoneTime is cleared below for the same reason.
            freeNum = 0.0

            For t = 0 To zoneTimeSuu - 1
                tmpZoneTime(t).ZoneTime = 0
                tmpZoneTime(t).ZoneSunday = 0
                tmpZoneTime(t).ZoneSaturday = 0
            Next


            If DBType = DBTypes.SQLServer Then
                strQuery = "recordDate >= '" & (tmpDate.AddHours(midNightHour)).ToShortDateString & "'" _
                        & " AND recordDate < '" & (tmpDate.AddDays(1).AddHours(midNightHour)).ToShortDateString & "'"
            Else
                strQuery = "recordDate >= " & (tmpDate.AddHours(midNightHour)).ToOADate.ToString _
                        & " AND recordDate < " & (tmpDate.AddDays(1).AddHours(midNightHour)).ToOADate.ToString
            End If
            ' The day's punches in time order, within the midNightHour-to-midNightHour window.
            tmpDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime")

            '***************************************************
            '********** KINMUSIGENTTAI KUGIRI
            '***************************************************

            idx1 = 1
            ' Filled only when the next day's first record closes this day's last pair; its
            ' initializer resets it every day.
            Dim tmpRecTime As String = ""
            Dim rev As Integer = 0
            Dim recID As Integer

            For j = 0 To tmpDaterow.Length - 1
                ' Cleared for each record; only the previous-day check sets it.
                doRoudKyuk = False
                fpType = tmpDaterow(j).Item("recordType")


                ' idx1 holds the previous record's type and starts at 1, so a type 1 that opens
                ' the day is checked against the previous work day, as in makeRecTable.
                If fpType = idx1 Then
                    If fpType = 1 Then
                        If j = 0 Then
                            If DBType = DBTypes.SQLServer Then
                                strQuery = "recordDate >= '" & (tmpDate.AddDays(-1).AddHours(midNightHour)).ToShortDateString & "'" _
                                        & " AND recordDate < '" & (tmpDate.AddHours(midNightHour)).ToShortDateString & "'"
                            Else
                                strQuery = "recordDate >= " & (tmpDate.AddDays(-1).AddHours(midNightHour)).ToOADate.ToString _
                                        & " AND recordDate < " & (tmpDate.AddHours(midNightHour)).ToOADate.ToString
                            End If
                            tmpPeakDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime DESC")
                            ' A type 0 ending the previous work day less than 24 hours earlier
                            ' marks this type 1 as that day's out time, already used by that day's
                            ' look-ahead, so it is skipped.
                            If tmpPeakDaterow.Length > 0 AndAlso CInt(tmpPeakDaterow(0).Item("recordType")) = 0 Then
                                Dim mae1 As DateTime
                                Dim mae2 As DateTime
                                If DBType = DBTypes.SQLServer Then
                                    mae1 = tmpDaterow(j).Item("recordTime")
                                Else
                                    mae1 = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                                End If
                                If DBType = DBTypes.SQLServer Then
                                    mae2 = tmpPeakDaterow(0).Item("recordTime")
                                Else
                                    mae2 = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("recordTime")))
                                End If

                                Dim timeSpan As TimeSpan
                                timeSpan = mae1.Subtract(mae2)
                                If timeSpan.TotalHours < 24 Then
                                    doRoudKyuk = True 'Ver2008.2.29Change "fpFlg" to "doRoudKyuk" 
                                Else
                                    ' An out time with no matching in: SvData is cleared so the
                                    ' pairing step below reports -1 for it instead of pairing it
                                    ' with a stale start.
                                    SvData = Nothing 'Ver2008.2.29Add
                                End If
                            Else
                                SvData = Nothing 'Ver2008.2.29Add
                            End If
                        Else
                            SvData = Nothing 'Ver2008.2.29Add
                        End If
                    Else
                        ' Two type 0 in a row: the earlier in has no out time. marumedTime is
                        ' cleared and the result becomes -1 unless a later -2 replaces it; the new
                        ' type 0 then replaces SvData.
                        marumedTime = Nothing
                        returnValue = -1
                    End If
                End If


                ' An open type 0 at the end of the day is closed by the next work day's first
                ' record if that is a type 1 at most 24 hours later; otherwise marumedTime is
                ' cleared so no stale end is used.
                If fpType = 0 And j = tmpDaterow.Length - 1 Then
                    If DBType = DBTypes.SQLServer Then
                        strQuery = "recordDate >= '" & (tmpDate.AddDays(1).AddHours(midNightHour)).ToShortDateString & "'" _
                                & " AND recordDate < '" & (tmpDate.AddDays(2).AddHours(midNightHour)).ToShortDateString & "'"
                    Else
                        strQuery = "recordDate >= " & (tmpDate.AddDays(1).AddHours(midNightHour)).ToOADate.ToString _
                                & " AND recordDate < " & (tmpDate.AddDays(2).AddHours(midNightHour)).ToOADate.ToString
                    End If

                    tmpPeakDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime")
                    If tmpPeakDaterow.Length > 0 AndAlso CInt(tmpPeakDaterow(0).Item("recordType")) = 1 Then
                        Dim mae1 As DateTime
                        Dim mae2 As DateTime

                        If DBType = DBTypes.SQLServer Then
                            mae1 = tmpDaterow(j).Item("recordTime")
                        Else
                            mae1 = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                        End If
                        If DBType = DBTypes.SQLServer Then
                            mae2 = tmpPeakDaterow(0).Item("recordTime")
                        Else
                            mae2 = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("recordTime")))
                        End If

                        Dim timeSpan As TimeSpan
                        timeSpan = mae2.Subtract(mae1)
                        If timeSpan.TotalHours <= 24 Then

                            marumedTime = mae2
                            tmpRecTime = mae2.ToString("HH:mm")
                            rev = CBool(tmpPeakDaterow(0).Item("flgRevision"))
                            recID = CInt(tmpPeakDaterow(0).Item("recordTimeID"))

                        Else
                            marumedTime = Nothing
                        End If
                    Else
                        marumedTime = Nothing
                    End If
                End If

                ' Handles the record unless it was skipped as the previous day's out time.
                If doRoudKyuk = False Then 'Ver2008.2.29Change "fpFlg" to "doRoudKyuk" 
                    Dim newTime As DateTime

                    If DBType = DBTypes.SQLServer Then
                        newTime = tmpDaterow(j).Item("recordTime")
                    Else
                        newTime = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                    End If

                    If fpType = 0 Then
                        SvData = newTime
                    Else
                        marumedTime = newTime
                    End If

                    ' With a look-ahead end the type 0 is treated as type 1, so the pair closes at
                    ' once with the next day's time already in marumedTime.
                    If tmpRecTime <> "" Then
                        fpType = 1
                    End If

                    If fpType = 1 Then
                        ' Both ends must be set; a DateTime set to Nothing equals
                        ' DateTime.MinValue.
                        If SvData <> Nothing And marumedTime <> Nothing Then

                            ' Seconds are dropped through the string form before any cut or
                            ' rounding.
                            SvData = SvData.ToString("yyyy/MM/dd HH:mm:00")
                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:mm:00")

                            'カットインフラグがあった場合、繰り下げる
                            If doCutStt And fpFlg Then
                                TmpPblData = SvData.ToString("yyyy/MM/dd") & " " & cutSttTime.ToString("HH:mm:00")
                                If SvData < TmpPblData Then
                                    SvData = TmpPblData
                                End If
                            End If

                            ' Fixed cut-out, only for the pair closed by the day's last record: an
                            ' end later than cutEndTime on the end's date is pulled back to it.
                            ' Example: out at 18:20 with cutEndTime 18:00 counts to 18:00.
                            If doCutEnd And j = tmpDaterow.Length - 1 Then
                                TmpPblData = marumedTime.ToString("yyyy/MM/dd") & " " & cutEndTime.ToString("HH:mm:00")
                                If marumedTime > TmpPblData Then
                                    marumedTime = TmpPblData
                                End If
                            End If

                            'スケジュール基準によるカットイン･カットアウト
                            If doCutSttBySched And fpFlg Then
                                If DBType = DBTypes.SQLServer Then
                                    strQuery = "entryDate = '" & tmpDate.ToShortDateString & "'"
                                Else
                                    strQuery = "entryDate = " & tmpDate.ToOADate.ToString
                                End If

                                tmpPeakDaterow = tmpDts2.Tables(0).Select(strQuery, "startTime")
                                If tmpPeakDaterow.Length > 0 Then

                                    If DBType = DBTypes.SQLServer Then
                                        TmpPblData = CDate(tmpPeakDaterow(0).Item("startTime")).ToString("yyyy/MM/dd HH:mm:00")
                                    Else
                                        TmpPblData = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("startTime"))).ToString("yyyy/MM/dd HH:mm:00")
                                    End If

                                    If SvData < TmpPblData Then
                                        SvData = TmpPblData
                                    End If
                                End If
                            End If


                            ' Schedule cut-out on the last pair: the end is lowered to the endTime
                            ' of the day's entry with the latest startTime. Both cut-outs only
                            ' lower the end, so with both on the earlier limit wins.
                            If doCutEndBySched And j = tmpDaterow.Length - 1 Then
                                If DBType = DBTypes.SQLServer Then
                                    strQuery = "entryDate = '" & tmpDate.ToShortDateString & "'"
                                Else
                                    strQuery = "entryDate = " & tmpDate.ToOADate.ToString
                                End If

                                tmpPeakDaterow = tmpDts2.Tables(0).Select(strQuery, "startTime DESC")
                                If tmpPeakDaterow.Length > 0 Then

                                    If DBType = DBTypes.SQLServer Then
                                        TmpPblData = CDate(tmpPeakDaterow(0).Item("endTime")).ToString("yyyy/MM/dd HH:mm:00")
                                    Else
                                        TmpPblData = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("endTime"))).ToString("yyyy/MM/dd HH:mm:00")
                                    End If

                                    If marumedTime > TmpPblData Then
                                        marumedTime = TmpPblData
                                    End If
                                End If
                            End If


                            ' From here on, later pairs of the day get no start cut.
                            fpFlg = False 'Ver2008.2.29Add


                            ' Rounding runs after the cuts and only when doKyukeiEveryRound is
                            ' set; marumePat works as in makeRecTable, start up and end down.
                            If doKyukeiEveryRound = True Then

                                Select Case marumePat
                                    Case 1 '1.:15  2.:30   3.:45
                                        ' Example: a cut start of 09:00 stays, 09:05 becomes 09:15
                                        ' and 09:50 becomes 10:00.
                                        If SvData.Minute > 45 Then
                                            SvData = SvData.AddHours(1).ToString("yyyy/MM/dd HH:00:00")
                                        ElseIf SvData.Minute > 30 Then
                                            SvData = SvData.ToString("yyyy/MM/dd HH:45:00")
                                        ElseIf SvData.Minute > 15 Then
                                            SvData = SvData.ToString("yyyy/MM/dd HH:30:00")
                                        ElseIf SvData.Minute > 0 Then
                                            SvData = SvData.ToString("yyyy/MM/dd HH:15:00")
                                        End If

                                        If marumedTime.Minute < 15 Then
                                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:00:00")
                                        ElseIf marumedTime.Minute < 30 Then
                                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:15:00")
                                        ElseIf marumedTime.Minute < 45 Then
                                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:30:00")
                                        Else
                                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:45:00")
                                        End If

                                    Case 2 '1.:30   2.:00
                                        ' Example: 09:05 becomes 09:30 and 09:35 becomes 10:00; an
                                        ' end of 18:20 becomes 18:00.
                                        If SvData.Minute > 30 Then
                                            SvData = SvData.AddHours(1).ToString("yyyy/MM/dd HH:00:00")
                                        ElseIf SvData.Minute > 0 Then
                                            SvData = SvData.ToString("yyyy/MM/dd HH:30:00")
                                        End If

                                        If marumedTime.Minute < 30 Then
                                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:00:00")
                                        Else
                                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:30:00")
                                        End If
                                End Select

                            End If

                            ' Set when some zone receives hours from this pair; if none does, the
                            ' method reports -2.
                            Dim flgKCD As Boolean = False

                            ' With one zone every hour goes to zoneTime(0), whatever its ZoneStt.
                            If zoneTimeSuu = 1 Then

                                ' Each share is rounded to two decimals before it is added; the
                                ' same share also goes to the holiday or Saturday total on those
                                ' day types and to the day's freeNum.
                                tmpZoneTime(0).ZoneTime = tmpZoneTime(0).ZoneTime + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                If toDayType = 1 Then
                                    tmpZoneTime(0).ZoneSunday = tmpZoneTime(0).ZoneSunday + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                ElseIf toDayType = 2 Then
                                    tmpZoneTime(0).ZoneSaturday = tmpZoneTime(0).ZoneSaturday + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                End If
                                freeNum = freeNum + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                flgKCD = True
                            Else
                                ' Zone starts latest first, so each step cuts the latest remaining
                                ' slice off the end of the span.
                                dt = zoneSttList.Select("", "sttTime DESC")

                                '日を跨る場合に昼ゾーンの計算を行う
                                tmpTime = tmpDate.AddDays(1).ToString("yyyy/MM/dd") & " " & midNightHour.ToString & ":00:00"

                                ' The pair crosses the work-day boundary at midNightHour on the
                                ' next date, so the part before the boundary and the part after it
                                ' are split separately.
                                If SvData < tmpTime And marumedTime > tmpTime Then

                                    ' Part before the boundary, walked back from it: each zone
                                    ' starting before tmpTime gets the slice from its start, or
                                    ' from SvData if later, up to tmpTime, and tmpTime then moves
                                    ' back. Zones reached after SvData add zero.
                                    For k = 0 To dt.Length - 1
                                        TmpSvData = CDate(dt(k).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")

                                        If TmpSvData < tmpTime Then
                                            For cnts5 = 0 To zoneTimeSuu - 1
                                                ' The list row's hour and minute are matched against
                                                ' ZoneStt to find which zoneTime entry the start
                                                ' belongs to.
                                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then

                                                    If SvData < TmpSvData Then
                                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                                        If toDayType = 1 Then
                                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                                        ElseIf toDayType = 2 Then
                                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                                        End If
                                                        freeNum = freeNum + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                                    Else
                                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                                        If toDayType = 1 Then
                                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                                        ElseIf toDayType = 2 Then
                                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                                        End If
                                                        freeNum = freeNum + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                                    End If

                                                    If TmpSvData > SvData Then
                                                        tmpTime = TmpSvData
                                                    Else
                                                        tmpTime = SvData
                                                    End If
                                                    flgKCD = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next

                                    ' Time before the earliest zone start goes to dt(0), the zone
                                    ' with the latest start, which wraps round from the previous
                                    ' evening. Example: zones at 09:00 and 18:00 and a start at
                                    ' 07:00: 07:00 to 09:00 goes to the 18:00 zone.
                                    If SvData < tmpTime Then
                                        TmpSvData = CDate(dt(0).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                                        For cnts6 = 0 To zoneTimeSuu - 1
                                            If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts6).ZoneStt Then
                                                tmpZoneTime(cnts6).ZoneTime = tmpZoneTime(cnts6).ZoneTime + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                                If toDayType = 1 Then
                                                    tmpZoneTime(cnts6).ZoneSunday = tmpZoneTime(cnts6).ZoneSunday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                                ElseIf toDayType = 2 Then
                                                    tmpZoneTime(cnts6).ZoneSaturday = tmpZoneTime(cnts6).ZoneSaturday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                                End If
                                                freeNum = freeNum + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)

                                                SvData = TmpSvData

                                                flgKCD = True
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' Part after the boundary: tmpTime goes back to the boundary,
                                    ' and zone starts are shifted to the next date.
                                    tmpTime = tmpDate.AddDays(1).ToString("yyyy/MM/dd") & " " & midNightHour.ToString & ":00:00"

                                    ' Walked back from marumedTime: each shifted start before the
                                    ' end takes the slice from it, or from the boundary if later,
                                    ' up to the end, and the end then moves back.
                                    For k = 0 To dt.Length - 1
                                        TmpSvData = CDate(dt(k).Item("sttTime")).AddDays(1).ToString("yyyy/MM/dd HH:mm:00")

                                        If TmpSvData < marumedTime Then
                                            For cnts5 = 0 To zoneTimeSuu - 1
                                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then

                                                    If tmpTime < TmpSvData Then
                                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(marumedTime.Subtract(TmpSvData).TotalHours, 2)
                                                        If toDayType = 1 Then
                                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(marumedTime.Subtract(TmpSvData).TotalHours, 2)
                                                        ElseIf toDayType = 2 Then
                                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(marumedTime.Subtract(TmpSvData).TotalHours, 2)
                                                        End If
                                                        freeNum = freeNum + marumedTime.Subtract(TmpSvData).TotalHours
                                                    Else
                                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)
                                                        If toDayType = 1 Then
                                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)
                                                        ElseIf toDayType = 2 Then
                                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)
                                                        End If
                                                        freeNum = freeNum + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)
                                                    End If

                                                    If TmpSvData > tmpTime Then
                                                        marumedTime = TmpSvData
                                                    Else
                                                        marumedTime = tmpTime
                                                    End If
                                                    flgKCD = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next

                                    ' Time between the boundary and the earliest shifted start
                                    ' goes to the zone with the latest start, as before the
                                    ' boundary.
                                    If tmpTime < marumedTime Then
                                        TmpSvData = CDate(dt(0).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                                        For cnts6 = 0 To zoneTimeSuu - 1
                                            If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts6).ZoneStt Then
                                                tmpZoneTime(cnts6).ZoneTime = tmpZoneTime(cnts6).ZoneTime + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)
                                                If toDayType = 1 Then
                                                    tmpZoneTime(cnts6).ZoneSunday = tmpZoneTime(cnts6).ZoneSunday + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)
                                                ElseIf toDayType = 2 Then
                                                    tmpZoneTime(cnts6).ZoneSaturday = tmpZoneTime(cnts6).ZoneSaturday + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)
                                                End If
                                                freeNum = freeNum + Math.Round(marumedTime.Subtract(tmpTime).TotalHours, 2)

                                                tmpTime = TmpSvData

                                                flgKCD = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Else
                                    ' Pair inside one work day. Example: zones at 09:00 and 18:00,
                                    ' pair 08:00 to 20:00: the 18:00 zone gets 2.00, the 09:00
                                    ' zone gets 9.00, and the 08:00 to 09:00 remainder goes below
                                    ' to the 18:00 zone, 12.00 hours in all.
                                    For k = 0 To dt.Length - 1
                                        TmpSvData = CDate(dt(k).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                                        If TmpSvData < marumedTime Then
                                            For cnts5 = 0 To zoneTimeSuu - 1
                                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then

                                                    If SvData < TmpSvData Then
                                                        '自ゾーンの工数
                                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(marumedTime.Subtract(TmpSvData).TotalHours, 2)
                                                        If toDayType = 1 Then
                                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(marumedTime.Subtract(TmpSvData).TotalHours, 2)
                                                        ElseIf toDayType = 2 Then
                                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(marumedTime.Subtract(TmpSvData).TotalHours, 2)
                                                        End If
                                                        freeNum = freeNum + Math.Round(marumedTime.Subtract(TmpSvData).TotalHours, 2)
                                                    Else
                                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                                        If toDayType = 1 Then
                                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                                        ElseIf toDayType = 2 Then
                                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                                        End If
                                                        freeNum = freeNum + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                                    End If
                                                    ' The end moves back to the later of the zone start
                                                    ' and SvData, so the next, earlier zone covers only
                                                    ' what is left.
                                                    If TmpSvData > SvData Then
                                                        marumedTime = TmpSvData
                                                    Else
                                                        marumedTime = SvData
                                                    End If
                                                    flgKCD = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next

                                    ' Time left before the earliest zone start goes to dt(0), the
                                    ' zone with the latest start.
                                    If SvData < marumedTime Then
                                        TmpSvData = CDate(dt(0).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                                        For cnts6 = 0 To zoneTimeSuu - 1
                                            If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts6).ZoneStt Then
                                                tmpZoneTime(cnts6).ZoneTime = tmpZoneTime(cnts6).ZoneTime + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                                If toDayType = 1 Then
                                                    tmpZoneTime(cnts6).ZoneSunday = tmpZoneTime(cnts6).ZoneSunday + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                                ElseIf toDayType = 2 Then
                                                    tmpZoneTime(cnts6).ZoneSaturday = tmpZoneTime(cnts6).ZoneSaturday + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)
                                                End If
                                                freeNum = freeNum + Math.Round(marumedTime.Subtract(SvData).TotalHours, 2)

                                                SvData = TmpSvData

                                                flgKCD = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            End If

                            If flgKCD = False Then
                                returnValue = -2
                            End If
                            ' Both ends are cleared so neither pairs with a later record, and
                            ' SvData does not carry into the next day.
                            SvData = Nothing 'Add Ver2008.2.29
                            marumedTime = Nothing 'Add Ver2008.2.29
                        Else
                            ' An out time with no in time, or whose in time was cleared as
                            ' unmatched, makes the result -1.
                            If doRoudKyuk = False Then returnValue = -1
                        End If
                    End If
                End If
                ' The type after any look-ahead change is what the next record is compared with.
                idx1 = fpType
            Next

            ' Rules come largest judgeMinute first; the first one whose threshold the day's hours
            ' exceed is applied, and the loop then stops.
            For t = 0 To tmpDtsAb.Tables(0).Rows.Count - 1
                ' Minutes to hours: Int(m / 60) plus the remainder over 60, which equals m / 60;
                ' 465 gives 7 + 45 / 60 = 7.75.
                idx2 = Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("judgeMinute")) / 60) _
                    + (CInt(tmpDtsAb.Tables(0).Rows(t).Item("judgeMinute")) - Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("judgeMinute")) / 60) * 60) / 60
                ' Strictly greater, so a day of exactly the threshold is not reduced.
                If freeNum > idx2 Then

                    idx3 = Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("balanceMinute")) / 60) _
                        + (CInt(tmpDtsAb.Tables(0).Rows(t).Item("balanceMinute")) - Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("balanceMinute")) / 60) * 60) / 60
                    ' Example: rules 480/60 and 360/45: a 9-hour day loses 1.00 hour, a 7-hour day
                    ' loses 0.75, and a 6-hour day loses nothing.
                    freeNum = freeNum - idx3
                    kyukeiHours = kyukeiHours + idx3


                    ' The deduction is taken from the zones latest start first, each down to zero
                    ' before the next; any remainder after every zone is not taken from the zones,
                    ' though freeNum already lost the full amount.
                    dt = zoneSttList.Select("", "sttTime DESC")
                    For k = 0 To dt.Length - 1
                        If idx3 > 0 Then
                            TmpSvData = CDate(dt(k).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                            For cnts5 = 0 To zoneTimeSuu - 1
                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then
                                    ' Example: 1.00 hour against zones with 0.50 and 8.00: the
                                    ' first drops to 0 and the remaining 0.50 comes off the
                                    ' second.
                                    If tmpZoneTime(cnts5).ZoneTime >= idx3 Then
                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime - idx3
                                        If toDayType = 1 Then
                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday - idx3
                                        ElseIf toDayType = 2 Then
                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday - idx3
                                        End If
                                        idx3 = 0
                                    Else
                                        idx3 = idx3 - tmpZoneTime(cnts5).ZoneTime
                                        tmpZoneTime(cnts5).ZoneTime = 0
                                        If toDayType = 1 Then
                                            tmpZoneTime(cnts5).ZoneSunday = 0
                                        ElseIf toDayType = 2 Then
                                            tmpZoneTime(cnts5).ZoneSaturday = 0
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    Exit For 'Ver2008.2.29add
                End If
            Next

            Dim dayPaid As Boolean = False
            For index = 0 To zoneTimeSuu - 1

                ' The day's zone hours, after deduction, are added to the range totals before
                ' pricing.
                zoneTime(index).ZoneTime = zoneTime(index).ZoneTime + tmpZoneTime(index).ZoneTime
                zoneTime(index).ZoneSunday = zoneTime(index).ZoneSunday + tmpZoneTime(index).ZoneSunday
                zoneTime(index).ZoneSaturday = zoneTime(index).ZoneSaturday + tmpZoneTime(index).ZoneSaturday


                ' Only zones with hours on the day are priced, so a day without pairs adds no pay.
                If tmpZoneTime(index).ZoneTime > 0 Then
                    ' SaralyType 0 multiplies cuurentSalaly by the zone's hours. SaralyType 1 adds
                    ' cuurentSalaly once a day, to the first zone that has hours on the day.
                    Select Case SaralyType
                        Case 0
                            zoneTime(index).baseSaraly = zoneTime(index).baseSaraly + cuurentSalaly * tmpZoneTime(index).ZoneTime
                        Case 1
                            If Not dayPaid Then zoneTime(index).baseSaraly = zoneTime(index).baseSaraly + cuurentSalaly
                            dayPaid = True

                        Case 2
                            ' With SaralyType 2 the total is set, not summed, so it ends as the
                            ' rate of the last day with hours and the final loop leaves it as it
                            ' is.
                            totalBaseSaraly = cuurentSalaly
                    End Select

                    ' With useDetailUpPat or UseStaffTimeZone, holiday and Saturday premiums come
                    ' from each zone's own settings; otherwise from the section-level parameters
                    ' ending in Sec.
                    If useDetailUpPat = True Or UseStaffTimeZone = True Then
                        ' With upNomalDayWithHoliday, holiday and Saturday hours also get the
                        ' normal zone premium, on top of the day-type premium that follows.
                        If upNomalDayWithHoliday = True AndAlso toDayType > 0 Then
                            If SaralyType = 0 Then
                                ' upPat 1 adds upValue per hour; otherwise upValue is a percentage
                                ' of the rate, which is cuurentSalaly for SaralyType 0 and
                                ' baseJikyuu for other types. Example: rate 1000, upValue 25, 3
                                ' hours gives 750.
                                If zoneTime(index).upPat = 1 Then
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                Else
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + cuurentSalaly * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                End If
                            Else
                                If zoneTime(index).upPat = 1 Then
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                Else
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + baseJikyuu * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                End If
                            End If
                        End If

                        ' One premium per day type: the zone premium on type 0, the holiday
                        ' premium on type 1 and the Saturday premium on type 2, the last two both
                        ' into holydayUpSaraly.
                        Select Case toDayType
                            Case 0

                                If SaralyType = 0 Then
                                    If zoneTime(index).upPat = 1 Then
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + cuurentSalaly * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If zoneTime(index).upPat = 1 Then
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + baseJikyuu * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                            Case 1

                                If SaralyType = 0 Then
                                    If zoneTime(index).holydayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).holydayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (zoneTime(index).holydayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If zoneTime(index).holydayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).holydayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (zoneTime(index).holydayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                            Case 2

                                If SaralyType = 0 Then
                                    If zoneTime(index).SaturdayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).SaturdayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (zoneTime(index).SaturdayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If zoneTime(index).SaturdayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).SaturdayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (zoneTime(index).SaturdayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                        End Select
                    Else

                        ' Without detail settings the zone premium is added on every day type, and
                        ' holidays and Saturdays add the section-wide premium on top.
                        If SaralyType = 0 Then
                            If zoneTime(index).upPat = 1 Then
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                            Else
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + cuurentSalaly * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                            End If
                        Else
                            If zoneTime(index).upPat = 1 Then
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                            Else
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + baseJikyuu * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                            End If
                        End If

                        Select Case toDayType
                            ' Type 0 days get only the zone premium already added.
                            Case 0

                            Case 1

                                If SaralyType = 0 Then
                                    ' holydayUpPatSec 1 pays holydayUpValueSec per hour; otherwise
                                    ' it is a percentage of the rate, chosen by SaralyType as for
                                    ' the zone premium.
                                    If holydayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + holydayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (holydayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If holydayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + holydayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (holydayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                            Case 2

                                If SaralyType = 0 Then
                                    ' saturdayUpPatSec works the same way with saturdayUpValueSec,
                                    ' and the amount also goes into holydayUpSaraly.
                                    If saturdayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + saturdayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (saturdayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If saturdayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + saturdayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (saturdayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next

            ' zangyouJudgeTime is in minutes and converts to hours like the auto-balance rules;
            ' only hours strictly above it count, after the auto-balance deduction.
            If freeNum > Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60 Then

                ' Example: threshold 480 minutes and a day of 9.5 hours add 1.5 hours.
                zangyouHours = zangyouHours + (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))

                If SaralyType = 0 Then
                    If zangyouUpPat = 1 Then
                        ' zangyouUpPat 1 pays zangyouUpValue per excess hour; otherwise a
                        ' percentage of the rate. Example: rate 1000, value 25 and 1.5 hours give
                        ' 375.
                        zangyouTeate = zangyouTeate + zangyouUpValue * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    Else
                        zangyouTeate = zangyouTeate + cuurentSalaly * (zangyouUpValue / 100) * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    End If
                Else
                    If zangyouUpPat = 1 Then
                        zangyouTeate = zangyouTeate + zangyouUpValue * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    Else
                        zangyouTeate = zangyouTeate + baseJikyuu * (zangyouUpValue / 100) * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    End If
                End If

            End If
            ' A day counts only if its hours after deduction are above zero.
            If freeNum > 0 Then totalDays += 1
            pblTotalHours = pblTotalHours + freeNum

            tmpDate = tmpDate.AddDays(1)
        End While


        ' Totals are summed per zone after Int truncation, so a zone holding 750.6 adds 750.
        For index = 0 To zoneTimeSuu - 1
            ' With SaralyType 2 the base total is the rate set in the day loop, not a sum of
            ' zones.
            If SaralyType < 2 Then totalBaseSaraly = totalBaseSaraly + Int(zoneTime(index).baseSaraly)
            totalZoneUp = totalZoneUp + Int(zoneTime(index).zoneUpSaraly)
            totalHolydayUp = totalHolydayUp + Int(zoneTime(index).holydayUpSaraly)
        Next

        Return returnValue

    End Function

    ''' <summary>
    ''' Same clearing, zone split, auto-balance and pricing as mkTimeContentsFromRec, but each pair
    ''' is one data_Schedule entry's startTime and endTime, so no pairing, cutting or rounding takes
    ''' place. Entries are picked by entryDate, one calendar day at a time. Returns 1, or -2 when
    ''' some entry's hours reached no zone.
    ''' </summary>
    Public Function mkTimeContentsFromSched(ByVal indicateData As DateTime, ByVal lastDay As DateTime, ByVal selectedSectionID As Integer, _
                                          ByVal selectedStaffID As Integer, ByVal midNightHour As Integer, _
                                          ByVal zangyouJudgeTime As Integer, _
                                          ByVal doKyukeiEveryRound As Boolean, _
                                          ByVal SaralyType As Integer, ByVal baseJikyuu As Integer, ByVal useDetailUpPat As Boolean, _
                                          ByVal upNomalDayWithHoliday As Boolean, _
                                          ByVal UseStaffTimeZone As Boolean, _
                                          ByVal holydayUpPatSec As Integer, ByVal saturdayUpPatSec As Integer, ByVal holydayUpValueSec As Double, ByVal saturdayUpValueSec As Double, _
                                          ByVal zangyouUpPat As Integer, ByVal zangyouUpValue As Double) As Integer

        'タイムカードの勤務日の境目を跨ぐ日は、スケジュールも次の日のデータとして扱う必要がある。

        Dim cnts
        Dim tmpDaterow() As DataRow, dt() As DataRow
        ' SvData is the entry's start and TmpPblData its end; the split narrows them as slices are
        ' handed out.
        Dim SvData, TmpPblData As DateTime
        Dim tmpTime, TmpSvData As DateTime
        ' Set when some zone receives hours from the current entry.
        Dim fpFlg As Boolean

        Dim freeNum As Double

        Dim returnValue As Integer = 1


        Dim tmpDate As DateTime

        Dim j, k, t, cuurentSalaly As Integer
        Dim cnts5 As Integer
        Dim idx2, idx3 As Double

        Dim cnts6 As Integer

        Dim index As Integer

        ' Only the totals are cleared; ZoneStt and premium settings from the caller are kept.
        For t = 0 To zoneTimeSuu - 1
            zoneTime(t).ZoneTime = 0
            zoneTime(t).ZoneSunday = 0
            zoneTime(t).ZoneSaturday = 0
            zoneTime(t).baseSaraly = 0
            zoneTime(t).zoneUpSaraly = 0
            zoneTime(t).holydayUpSaraly = 0
        Next
        tmpZoneTime = Nothing
        ' Upper bound zoneTimeSuu, so one more slot than the zones in use.
        ReDim tmpZoneTime(zoneTimeSuu) 'Ver2008.2.29Add

        zangyouHours = 0
        zangyouTeate = 0
        kyukeiHours = 0
        pblTotalHours = 0
        totalBaseSaraly = 0
        totalZoneUp = 0
        totalHolydayUp = 0
        totalDays = 0

        Dim strQuery As String


        ' Schedule entries of the staff member by calendar date; they are the only source of hours
        ' in this method.
        strQuery = "SELECT startTime, endTime, entryDate FROM data_Schedule" _
                & " WHERE StaffID = " & selectedStaffID.ToString

        If DBType = DBTypes.SQLServer Then
            strQuery = strQuery _
                & " AND entryDate >= '" & indicateData.ToShortDateString & "'" _
                & " AND entryDate < '" & (lastDay.AddDays(1)).ToShortDateString & "'"
        Else
            strQuery = strQuery _
                & " AND entryDate >= " & indicateData.ToOADate.ToString _
                & " AND entryDate < " & (lastDay.AddDays(1)).ToOADate.ToString
        End If

        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select

        Dim tmpDtsSched As DataSet

        tmpDtsSched = New DataSet
        cnts.fill(tmpDtsSched)

        ' Auto-balance rules, largest judgeMinute first, as in mkTimeContentsFromRec.
        strQuery = "SELECT judgeMinute, balanceMinute FROM data_AutoBalance" _
                & " WHERE SectionID = " & selectedSectionID.ToString
        strQuery = strQuery & " ORDER BY judgeMinute DESC"

        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        Dim tmpDtsAb As DataSet
        tmpDtsAb = New DataSet
        cnts.fill(tmpDtsAb)


        'Get Holyday
        strQuery = "SELECT * FROM data_Holyday" _
                & " WHERE holyday >= '" & indicateData.ToShortDateString & "'" _
                & " AND holyday < '" & (lastDay.AddDays(1)).ToShortDateString & "'" _
                & " AND SectionID = " & selectedSectionID.ToString & ";"

        ' Holiday dates of the section, bounded by quoted date strings for every database type.
        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        Dim tmpDts4 As DataSet
        tmpDts4 = New DataSet
        cnts.fill(tmpDts4)

        'salaryを取得
        strQuery = "SELECT salary, appDate"
        ' Every rate of the staff member, newest first, for the per-day choice below.
        strQuery = strQuery & " FROM data_Salary" _
                & " WHERE StaffID = " & selectedStaffID.ToString
        strQuery = strQuery & " ORDER BY appDate DESC;"

        Select Case DBType
            Case DBTypes.SQLite
                cnts = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnts = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnts = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select
        Dim tmpDtsSalary As DataSet
        tmpDtsSalary = New DataSet
        cnts.fill(tmpDtsSalary)


        tmpDate = indicateData
        cuurentSalaly = 0

        While tmpDate <= lastDay
            Dim toDayType As Integer = 0
            Dim tmpDrSalary() As DataRow
            ' Newest rate on or before the day, else the earliest later one, else the previous
            ' day's value.
            If DBType = DBTypes.SQLServer Then
                tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate <= '" & tmpDate.ToString & "'", "appDate DESC")
            Else
                tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate <= " & tmpDate.ToOADate.ToString, "appDate DESC")
            End If

            If tmpDrSalary.Length > 0 Then
                cuurentSalaly = tmpDrSalary(0).Item("salary")
            Else
                If DBType = DBTypes.SQLServer Then
                    tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate > '" & tmpDate.ToString & "'", "appDate")
                Else
                    tmpDrSalary = tmpDtsSalary.Tables(0).Select("appDate > " & tmpDate.ToOADate.ToString, "appDate")
                End If
                If tmpDrSalary.Length > 0 Then cuurentSalaly = tmpDrSalary(0).Item("salary")
            End If


            ' Day type: 1 if listed in data_Holyday, 2 for an unlisted Saturday, 0 otherwise.
            tmpDrSalary = tmpDts4.Tables(0).Select("holyday = '" & tmpDate.ToString("yyyy/MM/dd") & "'")
            If tmpDrSalary.Length > 0 Then
                toDayType = 1
            Else
                If tmpDate.DayOfWeek = DayOfWeek.Saturday Then toDayType = 2
            End If


            'スケジュール基準反映用ノンタイムゾーンリスト。各ゾーン始業時間を要素に持つ。
            Dim zoneSttList As New DataTable

            ' Zone starts as fixed-width strings so that the DESC sort below follows time order.
            zoneSttList.Columns.Add("sttTime", System.Type.GetType("System.String"))

            For j = 0 To zoneTimeSuu - 1
                Dim newrow As DataRow

                ' Zones starting after midNightHour go on tmpDate, the others on the next date, as
                ' in mkTimeContentsFromRec.
                If Int(zoneTime(j).ZoneStt / 60) > midNightHour Then

                    TmpSvData = tmpDate.ToString("yyyy/MM/dd") & " " _
                            & Int(zoneTime(j).ZoneStt / 60).ToString & ":" _
                            & (zoneTime(j).ZoneStt - Int(zoneTime(j).ZoneStt / 60) * 60).ToString & ":00"

                Else

                    TmpSvData = CDate(tmpDate.ToString("yyyy/MM/dd") & " " _
                           & Int(zoneTime(j).ZoneStt / 60).ToString & ":" _
                           & (zoneTime(j).ZoneStt - Int(zoneTime(j).ZoneStt / 60) * 60).ToString & ":00").AddDays(1)

                End If


                newrow = zoneSttList.NewRow

                newrow.Item("sttTime") = TmpSvData.ToString("yyyy/MM/dd HH:mm:00")

                zoneSttList.Rows.Add(newrow)

            Next


            freeNum = 0.0

            For t = 0 To zoneTimeSuu - 1
                tmpZoneTime(t).ZoneTime = 0
                tmpZoneTime(t).ZoneSunday = 0
                tmpZoneTime(t).ZoneSaturday = 0
            Next


            ' Entries whose entryDate falls on the day, earliest start first; no midNightHour
            ' window is used here.
            If DBType = DBTypes.SQLServer Then
                strQuery = "entryDate >= '" & tmpDate.ToShortDateString & "'" _
                        & " AND entryDate < '" & (tmpDate.AddDays(1)).ToShortDateString & "'"
            Else
                strQuery = "entryDate >= " & tmpDate.ToOADate.ToString _
                        & " AND entryDate < " & (tmpDate.AddDays(1)).ToOADate.ToString
            End If
            tmpDaterow = tmpDtsSched.Tables(0).Select(strQuery, "startTime")

            '***************************************************
            '********** KINMUSIGENTTAI KUGIRI
            '***************************************************

            For j = 0 To tmpDaterow.Length - 1

                If DBType = DBTypes.SQLServer Then
                    SvData = tmpDaterow(j).Item("startTime")
                    TmpPblData = tmpDaterow(j).Item("endTime")
                Else
                    SvData = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("startTime")))
                    TmpPblData = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("endTime")))
                End If


                ' Seconds are dropped through the string form before the split.
                SvData = SvData.ToString("yyyy/MM/dd HH:mm:00")
                TmpPblData = TmpPblData.ToString("yyyy/MM/dd HH:mm:00")

                fpFlg = False

                ' With one zone the whole entry goes to zoneTime(0).
                If zoneTimeSuu = 1 Then

                    tmpZoneTime(0).ZoneTime = tmpZoneTime(0).ZoneTime + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                    If toDayType = 1 Then
                        tmpZoneTime(0).ZoneSunday = tmpZoneTime(0).ZoneSunday + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                    ElseIf toDayType = 2 Then
                        tmpZoneTime(0).ZoneSaturday = tmpZoneTime(0).ZoneSaturday + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                    End If
                    freeNum = freeNum + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                    fpFlg = True
                Else
                    ' Zone starts latest first, so each step cuts the latest remaining slice off
                    ' the end.
                    dt = zoneSttList.Select("", "sttTime DESC")

                    '日を跨る場合に昼ゾーンの計算を行う
                    tmpTime = tmpDate.AddDays(1).ToString("yyyy/MM/dd") & " " & midNightHour.ToString & ":00:00"

                    ' The entry crosses midNightHour on the next date: the parts before and after
                    ' that boundary are split separately.
                    If SvData < tmpTime And TmpPblData > tmpTime Then

                        ' Before the boundary, walked back from it: each zone start before tmpTime
                        ' takes the slice up to tmpTime, and tmpTime moves back to the later of
                        ' that start and SvData.
                        For k = 0 To dt.Length - 1
                            TmpSvData = CDate(dt(k).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")

                            If TmpSvData < tmpTime Then
                                For cnts5 = 0 To zoneTimeSuu - 1
                                    If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then

                                        If SvData < TmpSvData Then
                                            tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                            If toDayType = 1 Then
                                                tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                            ElseIf toDayType = 2 Then
                                                tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                            End If
                                            freeNum = freeNum + Math.Round(tmpTime.Subtract(TmpSvData).TotalHours, 2)
                                        Else
                                            tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                            If toDayType = 1 Then
                                                tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                            ElseIf toDayType = 2 Then
                                                tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                            End If
                                            freeNum = freeNum + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                        End If

                                        If TmpSvData > SvData Then
                                            tmpTime = TmpSvData
                                        Else
                                            tmpTime = SvData
                                        End If
                                        fpFlg = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        ' Time before the earliest zone start goes to dt(0), the zone with the
                        ' latest start.
                        If SvData < tmpTime Then
                            TmpSvData = CDate(dt(0).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                            For cnts6 = 0 To zoneTimeSuu - 1
                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts6).ZoneStt Then
                                    tmpZoneTime(cnts6).ZoneTime = tmpZoneTime(cnts6).ZoneTime + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                    If toDayType = 1 Then
                                        tmpZoneTime(cnts6).ZoneSunday = tmpZoneTime(cnts6).ZoneSunday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                    ElseIf toDayType = 2 Then
                                        tmpZoneTime(cnts6).ZoneSaturday = tmpZoneTime(cnts6).ZoneSaturday + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)
                                    End If
                                    freeNum = freeNum + Math.Round(tmpTime.Subtract(SvData).TotalHours, 2)

                                    SvData = TmpSvData

                                    fpFlg = True
                                    Exit For
                                End If
                            Next
                        End If

                        ' After the boundary, zone starts are shifted to the next date and tmpTime
                        ' returns to the boundary.
                        tmpTime = tmpDate.AddDays(1).ToString("yyyy/MM/dd") & " " & midNightHour.ToString & ":00:00"

                        ' Walked back from the end: each shifted start before TmpPblData takes the
                        ' slice from it, or from the boundary if later, and the end moves back.
                        For k = 0 To dt.Length - 1
                            TmpSvData = CDate(dt(k).Item("sttTime")).AddDays(1).ToString("yyyy/MM/dd HH:mm:00")

                            If TmpSvData < TmpPblData Then
                                For cnts5 = 0 To zoneTimeSuu - 1
                                    If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then

                                        If tmpTime < TmpSvData Then
                                            tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(TmpPblData.Subtract(TmpSvData).TotalHours, 2)
                                            If toDayType = 1 Then
                                                tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(TmpPblData.Subtract(TmpSvData).TotalHours, 2)
                                            ElseIf toDayType = 2 Then
                                                tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(TmpPblData.Subtract(TmpSvData).TotalHours, 2)
                                            End If
                                            freeNum = freeNum + TmpPblData.Subtract(TmpSvData).TotalHours
                                        Else
                                            tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)
                                            If toDayType = 1 Then
                                                tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)
                                            ElseIf toDayType = 2 Then
                                                tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)
                                            End If
                                            freeNum = freeNum + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)
                                        End If

                                        If TmpSvData > tmpTime Then
                                            TmpPblData = TmpSvData
                                        Else
                                            TmpPblData = tmpTime
                                        End If
                                        fpFlg = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        ' Time between the boundary and the earliest shifted start goes to the
                        ' zone with the latest start.
                        If tmpTime < TmpPblData Then
                            TmpSvData = CDate(dt(0).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                            For cnts6 = 0 To zoneTimeSuu - 1
                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts6).ZoneStt Then
                                    tmpZoneTime(cnts6).ZoneTime = tmpZoneTime(cnts6).ZoneTime + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)
                                    If toDayType = 1 Then
                                        tmpZoneTime(cnts6).ZoneSunday = tmpZoneTime(cnts6).ZoneSunday + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)
                                    ElseIf toDayType = 2 Then
                                        tmpZoneTime(cnts6).ZoneSaturday = tmpZoneTime(cnts6).ZoneSaturday + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)
                                    End If
                                    freeNum = freeNum + Math.Round(TmpPblData.Subtract(tmpTime).TotalHours, 2)

                                    tmpTime = TmpSvData

                                    fpFlg = True
                                    Exit For
                                End If
                            Next
                        End If
                    Else
                        ' Entry inside one work day. Example: zones at 09:00 and 18:00 and an
                        ' entry 08:00 to 20:00 give 2.00 to the 18:00 zone, 9.00 to the 09:00 zone
                        ' and the 08:00 to 09:00 remainder to the 18:00 zone.
                        For k = 0 To dt.Length - 1
                            TmpSvData = CDate(dt(k).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                            If TmpSvData < TmpPblData Then
                                For cnts5 = 0 To zoneTimeSuu - 1
                                    If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then

                                        If SvData < TmpSvData Then
                                            '自ゾーンの工数
                                            tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(TmpPblData.Subtract(TmpSvData).TotalHours, 2)
                                            If toDayType = 1 Then
                                                tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(TmpPblData.Subtract(TmpSvData).TotalHours, 2)
                                            ElseIf toDayType = 2 Then
                                                tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(TmpPblData.Subtract(TmpSvData).TotalHours, 2)
                                            End If
                                            freeNum = freeNum + Math.Round(TmpPblData.Subtract(TmpSvData).TotalHours, 2)
                                        Else
                                            tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                                            If toDayType = 1 Then
                                                tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                                            ElseIf toDayType = 2 Then
                                                tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                                            End If
                                            freeNum = freeNum + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                                        End If
                                        ' The end moves back to the later of the zone start and
                                        ' SvData, leaving only the earlier part for the next zone.
                                        If TmpSvData > SvData Then
                                            TmpPblData = TmpSvData
                                        Else
                                            TmpPblData = SvData
                                        End If
                                        fpFlg = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        ' Time left before the earliest zone start goes to dt(0).
                        If SvData < TmpPblData Then
                            TmpSvData = CDate(dt(0).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                            For cnts6 = 0 To zoneTimeSuu - 1
                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts6).ZoneStt Then

                                    tmpZoneTime(cnts6).ZoneTime = tmpZoneTime(cnts6).ZoneTime + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                                    If toDayType = 1 Then
                                        tmpZoneTime(cnts6).ZoneSunday = tmpZoneTime(cnts6).ZoneSunday + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                                    ElseIf toDayType = 2 Then
                                        tmpZoneTime(cnts6).ZoneSaturday = tmpZoneTime(cnts6).ZoneSaturday + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)
                                    End If
                                    freeNum = freeNum + Math.Round(TmpPblData.Subtract(SvData).TotalHours, 2)

                                    SvData = TmpSvData

                                    fpFlg = True

                                    Exit For
                                End If
                            Next
                        End If

                    End If
                End If

                ' An entry whose hours reached no zone makes the result -2.
                If fpFlg = False Then
                    returnValue = -2
                End If
                ' Both ends are cleared before the next entry is read.
                SvData = Nothing 'Ver2008.2.29Add
                TmpPblData = Nothing 'Add Ver2008.2.29

            Next

            ' Only the first rule whose threshold the day's hours strictly exceed is applied, then
            ' the loop stops.
            For t = 0 To tmpDtsAb.Tables(0).Rows.Count - 1
                idx2 = Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("judgeMinute")) / 60) _
                    + (CInt(tmpDtsAb.Tables(0).Rows(t).Item("judgeMinute")) - Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("judgeMinute")) / 60) * 60) / 60
                If freeNum > idx2 Then

                    idx3 = Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("balanceMinute")) / 60) _
                        + (CInt(tmpDtsAb.Tables(0).Rows(t).Item("balanceMinute")) - Int(CInt(tmpDtsAb.Tables(0).Rows(t).Item("balanceMinute")) / 60) * 60) / 60
                    freeNum = freeNum - idx3
                    kyukeiHours = kyukeiHours + idx3


                    ' The deduction comes off the zones latest start first, each down to zero
                    ' before the next.
                    dt = zoneSttList.Select("", "sttTime DESC")
                    For k = 0 To dt.Length - 1
                        If idx3 > 0 Then
                            TmpSvData = CDate(dt(k).Item("sttTime")).ToString("yyyy/MM/dd HH:mm:00")
                            For cnts5 = 0 To zoneTimeSuu - 1
                                If TmpSvData.Hour * 60 + TmpSvData.Minute = zoneTime(cnts5).ZoneStt Then
                                    If tmpZoneTime(cnts5).ZoneTime >= idx3 Then
                                        tmpZoneTime(cnts5).ZoneTime = tmpZoneTime(cnts5).ZoneTime - idx3
                                        If toDayType = 1 Then
                                            tmpZoneTime(cnts5).ZoneSunday = tmpZoneTime(cnts5).ZoneSunday - idx3
                                        ElseIf toDayType = 2 Then
                                            tmpZoneTime(cnts5).ZoneSaturday = tmpZoneTime(cnts5).ZoneSaturday - idx3
                                        End If
                                        idx3 = 0
                                    Else
                                        idx3 = idx3 - tmpZoneTime(cnts5).ZoneTime
                                        tmpZoneTime(cnts5).ZoneTime = 0
                                        If toDayType = 1 Then
                                            tmpZoneTime(cnts5).ZoneSunday = 0
                                        ElseIf toDayType = 2 Then
                                            tmpZoneTime(cnts5).ZoneSaturday = 0
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    Exit For 'Ver2008.2.29add
                End If
            Next

            ' dayPaid limits SaralyType 1 to one base amount per day, booked to the first zone
            ' with hours.
            Dim dayPaid As Boolean = False
            For index = 0 To zoneTimeSuu - 1

                ' Day hours are added to the range totals before pricing.
                zoneTime(index).ZoneTime = zoneTime(index).ZoneTime + tmpZoneTime(index).ZoneTime
                zoneTime(index).ZoneSunday = zoneTime(index).ZoneSunday + tmpZoneTime(index).ZoneSunday
                zoneTime(index).ZoneSaturday = zoneTime(index).ZoneSaturday + tmpZoneTime(index).ZoneSaturday

                If tmpZoneTime(index).ZoneTime > 0 Then
                    Select Case SaralyType
                        Case 0
                            zoneTime(index).baseSaraly = zoneTime(index).baseSaraly + cuurentSalaly * tmpZoneTime(index).ZoneTime
                        Case 1
                            If Not dayPaid Then zoneTime(index).baseSaraly = zoneTime(index).baseSaraly + cuurentSalaly
                            dayPaid = True

                        Case 2
                            ' With SaralyType 2 the total is set to the day's rate, not added to.
                            totalBaseSaraly = cuurentSalaly
                    End Select

                    ' Zone-level holiday and Saturday premiums with useDetailUpPat or
                    ' UseStaffTimeZone; otherwise the section-level Sec parameters.
                    If useDetailUpPat = True Or UseStaffTimeZone = True Then
                        ' With upNomalDayWithHoliday, holiday and Saturday hours also get the
                        ' normal zone premium.
                        If upNomalDayWithHoliday = True AndAlso toDayType > 0 Then
                            If SaralyType = 0 Then
                                ' upPat 1 is an amount per hour; otherwise a percentage of
                                ' cuurentSalaly for SaralyType 0, or of baseJikyuu.
                                If zoneTime(index).upPat = 1 Then
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                Else
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + cuurentSalaly * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                End If
                            Else
                                If zoneTime(index).upPat = 1 Then
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                Else
                                    zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + baseJikyuu * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                End If
                            End If
                        End If

                        ' One day-type premium: zone premium on type 0, holiday on type 1,
                        ' Saturday on type 2, the last two into holydayUpSaraly.
                        Select Case toDayType
                            Case 0

                                If SaralyType = 0 Then
                                    If zoneTime(index).upPat = 1 Then
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + cuurentSalaly * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If zoneTime(index).upPat = 1 Then
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + baseJikyuu * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                            Case 1

                                If SaralyType = 0 Then
                                    If zoneTime(index).holydayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).holydayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (zoneTime(index).holydayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If zoneTime(index).holydayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).holydayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (zoneTime(index).holydayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                            Case 2

                                If SaralyType = 0 Then
                                    If zoneTime(index).SaturdayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).SaturdayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (zoneTime(index).SaturdayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If zoneTime(index).SaturdayUpPat = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + zoneTime(index).SaturdayUpValue * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (zoneTime(index).SaturdayUpValue / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                        End Select
                    Else

                        ' Without detail settings the zone premium applies on every day type, and
                        ' holidays and Saturdays add the section-wide premium.
                        If SaralyType = 0 Then
                            If zoneTime(index).upPat = 1 Then
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                            Else
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + cuurentSalaly * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                            End If
                        Else
                            If zoneTime(index).upPat = 1 Then
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + zoneTime(index).upValue * tmpZoneTime(index).ZoneTime
                            Else
                                zoneTime(index).zoneUpSaraly = zoneTime(index).zoneUpSaraly + baseJikyuu * (zoneTime(index).upValue / 100) * tmpZoneTime(index).ZoneTime
                            End If
                        End If
                        Select Case toDayType
                            Case 0

                            Case 1

                                If SaralyType = 0 Then
                                    If holydayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + holydayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (holydayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If holydayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + holydayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (holydayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                            Case 2

                                If SaralyType = 0 Then
                                    If saturdayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + saturdayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + cuurentSalaly * (saturdayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                Else
                                    If saturdayUpPatSec = 1 Then
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + saturdayUpValueSec * tmpZoneTime(index).ZoneTime
                                    Else
                                        zoneTime(index).holydayUpSaraly = zoneTime(index).holydayUpSaraly + baseJikyuu * (saturdayUpValueSec / 100) * tmpZoneTime(index).ZoneTime
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next


            ' Hours strictly above zangyouJudgeTime, converted from minutes, count as excess after
            ' the auto-balance deduction.
            If freeNum > Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60 Then


                zangyouHours = zangyouHours + (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))

                ' zangyouUpPat 1 pays an amount per excess hour; otherwise a percentage of the
                ' rate chosen by SaralyType.
                If SaralyType = 0 Then
                    If zangyouUpPat = 1 Then
                        zangyouTeate = zangyouTeate + zangyouUpValue * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    Else
                        zangyouTeate = zangyouTeate + cuurentSalaly * (zangyouUpValue / 100) * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    End If
                Else
                    If zangyouUpPat = 1 Then
                        zangyouTeate = zangyouTeate + zangyouUpValue * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    Else
                        zangyouTeate = zangyouTeate + baseJikyuu * (zangyouUpValue / 100) * (freeNum - (Int(zangyouJudgeTime / 60) + (zangyouJudgeTime - Int(zangyouJudgeTime / 60) * 60) / 60))
                    End If
                End If

            End If
            ' A day counts when its hours after deduction are above zero.
            If freeNum > 0 Then totalDays += 1
            pblTotalHours = pblTotalHours + freeNum

            tmpDate = tmpDate.AddDays(1)
        End While


        ' Per-zone amounts are truncated with Int before summing; the base total is summed only
        ' for SaralyType 0 and 1.
        For index = 0 To zoneTimeSuu - 1
            If SaralyType < 2 Then totalBaseSaraly = totalBaseSaraly + Int(zoneTime(index).baseSaraly)
            totalZoneUp = totalZoneUp + Int(zoneTime(index).zoneUpSaraly)
            totalHolydayUp = totalHolydayUp + Int(zoneTime(index).holydayUpSaraly)
        Next

        ' Assigning to the function name sets the value returned when the function ends.
        mkTimeContentsFromSched = returnValue

    End Function

    ''' <summary>
    ''' Builds DtsToday for one section and one day: one row per staff member with notIndicate = 0,
    ''' with in, out and hours columns numbered per set. The section's punches are loaded once, then
    ''' each staff member's records are paired as in makeRecTable, with the previous-day and
    ''' next-day checks. Columns are added to the whole table when one staff member needs more sets
    ''' than any before. Hours use marumePat rounding; revision flags and record IDs are not kept.
    ''' </summary>
    Public Sub makeTodayTable(ByVal indicateData As DateTime, ByVal selectedSectionID As Integer, ByVal midNightHour As Integer, ByVal marumePat As Integer)
        ' Declared without a type so each can hold the adapter, connection or command of the
        ' provider DBType selects.
        Dim cnns, cnns2, cnns3
        Dim tmpDaterow() As DataRow, tmpPeakDaterow() As DataRow
        Dim tmpTimeSet, marumedTime As DateTime
        Dim tmpDts As DataSet
        Dim fpFlg As Boolean
        Dim fpType As Integer

        Dim strQuery As String

        ' Punches of every shown staff member of the section, from one work day before to one
        ' after indicateData, for the previous- and next-day checks.
        strQuery = "SELECT data_RecordTime.StaffID, data_RecordTime.recordTime, data_RecordTime.recordDate, data_RecordTime.recordType, data_RecordTime.flgRevision" _
                 & " FROM data_RecordTime" _
                 & " INNER JOIN mst_Staff ON data_RecordTime.StaffID = mst_Staff.StaffID" _
                 & " WHERE mst_Staff.SectionID = " & selectedSectionID.ToString _
                 & " AND mst_Staff.notIndicate = 0" _
                 & " AND data_RecordTime.flgDelete = 0"
        '削除レコード非表示対応

        If DBType = DBTypes.SQLServer Then
            strQuery = strQuery _
                    & " AND data_RecordTime.recordDate >= '" & (indicateData.AddDays(-1).AddHours(midNightHour)).ToShortDateString & "'" _
                    & " AND data_RecordTime.recordDate < '" & (indicateData.AddDays(2).AddHours(midNightHour)).ToShortDateString & "'"
        Else
            strQuery = strQuery _
                    & " AND data_RecordTime.recordDate >= " & (indicateData.AddDays(-1).AddHours(midNightHour)).ToOADate.ToString _
                    & " AND data_RecordTime.recordDate < " & (indicateData.AddDays(2).AddHours(midNightHour)).ToOADate.ToString
        End If
        Select Case DBType
            Case DBTypes.SQLite
                cnns = New System.Data.SQLite.SQLiteDataAdapter(strQuery, pbl_strConnectionString)
            Case DBTypes.Access
                cnns = New System.Data.OleDb.OleDbDataAdapter(strQuery, pbl_strConnectionString)
            Case Else
                cnns = New SqlClient.SqlDataAdapter(strQuery, pbl_strConnectionString)
        End Select

        tmpDts = New DataSet
        cnns.fill(tmpDts)

        ' A fresh table on every call. The first two columns take StaffName and StaffID, followed
        ' by the in, out and hours columns of set 1.
        DtsToday = New DataTable
        DtsToday.Columns.Add("従業員名", System.Type.GetType("System.String"))
        DtsToday.Columns.Add("StaffID", System.Type.GetType("System.String"))
        DtsToday.Columns.Add("出勤1", System.Type.GetType("System.String"))
        DtsToday.Columns.Add("退勤1", System.Type.GetType("System.String"))
        DtsToday.Columns.Add("実労1", System.Type.GetType("System.String"))

        ' Number of column triples in the table; it starts at 1 for the triple created above.
        Dim cnts4 As Integer = 1

        ' Staff list of the section, read row by row with a data reader; each staff member becomes
        ' one table row.
        strQuery = "SELECT StaffID, StaffName FROM mst_Staff" _
                & " WHERE SectionID = " & selectedSectionID.ToString _
                & " AND notIndicate = 0"

        Select Case DBType
            Case DBTypes.SQLite
                cnns2 = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                cnns2 = New System.Data.OleDb.OleDbConnection
            Case Else
                cnns2 = New SqlClient.SqlConnection
        End Select

        cnns2.ConnectionString = pbl_strConnectionString
        ' The connection stays open while the reader runs and is closed after the last row.
        cnns2.Open()
        Select Case DBType
            Case DBTypes.SQLite
                cnns3 = New System.Data.SQLite.SQLiteCommand(strQuery, cnns2)
            Case DBTypes.Access
                cnns3 = New System.Data.OleDb.OleDbCommand(strQuery, cnns2)
            Case Else
                cnns3 = New SqlClient.SqlCommand(strQuery, cnns2)
        End Select

        Dim ddd As Object

        ddd = cnns3.ExecuteReader

        While ddd.read

            Dim newrow As DataRow

            newrow = DtsToday.NewRow
            ' StaffID is stored as text because the column was created as a String column.
            newrow.Item("StaffID") = CInt(ddd.item("StaffID")).ToString
            newrow.Item("従業員名") = ddd.item("StaffName")

            '2.1出勤時間取得
            If DBType = DBTypes.SQLServer Then
                ' The day's window, from midNightHour on indicateData to midNightHour on the next
                ' date.
                strQuery = "recordDate >= '" & (indicateData.AddHours(midNightHour)).ToShortDateString & "'" _
                        & " AND recordDate < '" & (indicateData.AddDays(1).AddHours(midNightHour)).ToShortDateString & "'"
            Else
                strQuery = "recordDate >= " & (indicateData.AddHours(midNightHour)).ToOADate.ToString _
                        & " AND recordDate < " & (indicateData.AddDays(1).AddHours(midNightHour)).ToOADate.ToString
            End If
            ' tmpDts holds the whole section, so the in-memory filter narrows it to this staff
            ' member.
            strQuery = strQuery _
                    & " AND StaffID = " & ddd.item("StaffID")

            tmpDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime")

            ' Counters restart for each staff member; prevType 1 sends a type 1 that opens the day
            ' through the previous-day check.
            Dim prevType As Integer = 1
            Dim setCount As Integer = 0
            Dim cntsB As Integer = 0
            Dim tmpRecTime As String = ""

            Dim j As Integer

            For j = 0 To tmpDaterow.Length - 1
                fpFlg = False
                fpType = tmpDaterow(j).Item("recordType")

                ' When a staff member has more sets than the table, a new numbered triple is added
                ' for everyone; rows already added hold DBNull in it.
                If fpType = 0 Then
                    setCount = setCount + 1
                    If setCount > cnts4 Then
                        cnts4 = setCount
                        DtsToday.Columns.Add("出勤" & cnts4.ToString, System.Type.GetType("System.String"))
                        DtsToday.Columns.Add("退勤" & cnts4.ToString, System.Type.GetType("System.String"))
                        DtsToday.Columns.Add("実労" & cnts4.ToString, System.Type.GetType("System.String"))
                    End If
                End If


                ' Same handling of an absent half as in makeRecTable: cntsB skips the empty cell
                ' so later values land in the right columns.
                If fpType = prevType Then
                    If fpType = 1 Then
                        If j = 0 Then
                            If DBType = DBTypes.SQLServer Then
                                strQuery = "recordDate >= '" & (indicateData.AddDays(-1).AddHours(midNightHour)).ToShortDateString & "'" _
                                        & " AND recordDate < '" & (indicateData.AddHours(midNightHour)).ToShortDateString & "'"
                            Else
                                strQuery = "recordDate >= " & (indicateData.AddDays(-1).AddHours(midNightHour)).ToOADate.ToString _
                                        & " AND recordDate < " & (indicateData.AddHours(midNightHour)).ToOADate.ToString
                            End If
                            strQuery = strQuery _
                                    & " AND StaffID = " & ddd.item("StaffID")
                            tmpPeakDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime DESC")
                            ' A previous-day type 0 less than 24 hours earlier makes this type 1
                            ' that day's out time, so it is skipped.
                            If tmpPeakDaterow.Length > 0 AndAlso CInt(tmpPeakDaterow(0).Item("recordType")) = 0 Then
                                Dim mae1 As DateTime
                                Dim mae2 As DateTime
                                If DBType = DBTypes.SQLServer Then
                                    mae1 = tmpDaterow(j).Item("recordTime")
                                Else
                                    mae1 = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                                End If
                                If DBType = DBTypes.SQLServer Then
                                    mae2 = tmpPeakDaterow(0).Item("recordTime")
                                Else
                                    mae2 = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("recordTime")))
                                End If

                                Dim timeSpan As TimeSpan
                                timeSpan = mae1.Subtract(mae2)
                                If timeSpan.TotalHours < 24 Then
                                    fpFlg = True
                                Else
                                    ' Otherwise the type 1 starts a new set with an empty in
                                    ' column, and any older in time is cleared so it cannot pair
                                    ' with it.
                                    tmpTimeSet = Nothing    'Ver2008.2.29Add
                                    cntsB = cntsB + 1
                                    setCount = setCount + 1

                                    If setCount > cnts4 Then
                                        cnts4 = setCount
                                        DtsToday.Columns.Add("出勤" & cnts4.ToString, System.Type.GetType("System.String"))
                                        DtsToday.Columns.Add("退勤" & cnts4.ToString, System.Type.GetType("System.String"))
                                        DtsToday.Columns.Add("実労" & cnts4.ToString, System.Type.GetType("System.String"))
                                    End If
                                End If
                            Else
                                ' No type 0 ends the previous day, so the type 1 opens a new set
                                ' with its in column empty.
                                tmpTimeSet = Nothing    'Ver2008.2.29Add
                                cntsB = cntsB + 1
                                setCount = setCount + 1

                                If setCount > cnts4 Then
                                    cnts4 = setCount
                                    DtsToday.Columns.Add("出勤" & cnts4.ToString, System.Type.GetType("System.String"))
                                    DtsToday.Columns.Add("退勤" & cnts4.ToString, System.Type.GetType("System.String"))
                                    DtsToday.Columns.Add("実労" & cnts4.ToString, System.Type.GetType("System.String"))
                                End If
                            End If
                        Else
                            ' A repeated type 1 inside the day goes into the out column of a new
                            ' set.
                            tmpTimeSet = Nothing    'Ver2008.2.29Add
                            cntsB = cntsB + 1
                            setCount = setCount + 1

                            If setCount > cnts4 Then
                                cnts4 = setCount
                                DtsToday.Columns.Add("出勤" & cnts4.ToString, System.Type.GetType("System.String"))
                                DtsToday.Columns.Add("退勤" & cnts4.ToString, System.Type.GetType("System.String"))
                                DtsToday.Columns.Add("実労" & cnts4.ToString, System.Type.GetType("System.String"))
                            End If
                        End If
                    Else
                        ' Second type 0 in a row: adding 2 skips the open set's out and hours
                        ' columns.
                        marumedTime = Nothing
                        cntsB = cntsB + 2
                    End If
                End If

                ' An open type 0 at the end of the day is closed by the next day's first record if
                ' that is a type 1 at most 24 hours later.
                If fpType = 0 And j = tmpDaterow.Length - 1 Then
                    If DBType = DBTypes.SQLServer Then
                        strQuery = "recordDate >= '" & (indicateData.AddDays(1).AddHours(midNightHour)).ToShortDateString & "'" _
                                & " AND recordDate < '" & (indicateData.AddDays(2).AddHours(midNightHour)).ToShortDateString & "'"
                    Else
                        strQuery = "recordDate >= " & (indicateData.AddDays(1).AddHours(midNightHour)).ToOADate.ToString _
                                & " AND recordDate < " & (indicateData.AddDays(2).AddHours(midNightHour)).ToOADate.ToString
                    End If
                    strQuery = strQuery _
                            & " AND StaffID = " & ddd.item("StaffID")

                    tmpPeakDaterow = tmpDts.Tables(0).Select(strQuery, "recordTime")
                    If tmpPeakDaterow.Length > 0 AndAlso CInt(tmpPeakDaterow(0).Item("recordType")) = 1 Then
                        Dim mae1 As DateTime
                        Dim mae2 As DateTime

                        If DBType = DBTypes.SQLServer Then
                            mae1 = tmpDaterow(j).Item("recordTime")
                        Else
                            mae1 = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                        End If
                        If DBType = DBTypes.SQLServer Then
                            mae2 = tmpPeakDaterow(0).Item("recordTime")
                        Else
                            mae2 = DateTime.FromOADate(CDbl(tmpPeakDaterow(0).Item("recordTime")))
                        End If

                        Dim timeSpan As TimeSpan
                        timeSpan = mae2.Subtract(mae1)
                        If timeSpan.TotalHours <= 24 Then

                            marumedTime = mae2
                            tmpRecTime = mae2.ToString("HH:mm")

                        End If
                    End If
                End If

                If fpFlg = False Then
                    Dim newTime As DateTime
                    If DBType = DBTypes.SQLServer Then
                        newTime = tmpDaterow(j).Item("recordTime")
                    Else
                        newTime = DateTime.FromOADate(CDbl(tmpDaterow(j).Item("recordTime")))
                    End If


                    ' cntsB mod 3 picks the column kind and Int(cntsB / 3) + 1 the set number.
                    ' Example: cntsB 4 is the out column of set 2 and cntsB 0 the in column of set
                    ' 1; the value 2, the hours column, is not written here.
                    Select Case (cntsB - Int(cntsB / 3) * 3)
                        Case 0
                            newrow("出勤" & (Int(cntsB / 3) + 1).ToString) = newTime.ToString("HH:mm")

                        Case 1
                            newrow("退勤" & (Int(cntsB / 3) + 1).ToString) = newTime.ToString("HH:mm")
                    End Select
                    If fpType = 0 Then
                        tmpTimeSet = newTime
                    Else
                        marumedTime = newTime
                    End If
                    cntsB = cntsB + 1
                    ' The look-ahead time goes into the same set's out column, since cntsB was
                    ' just moved onto it; fpType becomes 1 so the pair closes now.
                    If tmpRecTime <> "" Then
                        newrow("退勤" & (Int(cntsB / 3) + 1).ToString) = tmpRecTime
                        cntsB = cntsB + 1
                        fpType = 1
                    End If

                    ' After an out time the hours column is filled when both ends are known.
                    If fpType = 1 Then
                        If tmpTimeSet <> Nothing And marumedTime <> Nothing Then

                            ' Seconds are dropped through the string form before rounding.
                            tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:mm:00")
                            marumedTime = marumedTime.ToString("yyyy/MM/dd HH:mm:00")

                            '丸目
                            '******************************************
                            Select Case marumePat
                                ' Same rounding as makeRecTable: quarter hours for 1, half hours
                                ' for 2, start up and end down. Example: 08:07 to 17:52 counts as
                                ' 08:15 to 17:45, 9.50 hours.
                                Case 1 '1.:15  2.:30   3.:45
                                    If tmpTimeSet.Minute > 45 Then
                                        tmpTimeSet = tmpTimeSet.AddHours(1).ToString("yyyy/MM/dd HH:00:00")
                                    ElseIf tmpTimeSet.Minute > 30 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:45:00")
                                    ElseIf tmpTimeSet.Minute > 15 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:30:00")
                                    ElseIf tmpTimeSet.Minute > 0 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:15:00")
                                    End If

                                    If marumedTime.Minute < 15 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:00:00")
                                    ElseIf marumedTime.Minute < 30 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:15:00")
                                    ElseIf marumedTime.Minute < 45 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:30:00")
                                    Else
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:45:00")
                                    End If

                                Case 2 '1.:30   2.:00
                                    If tmpTimeSet.Minute > 30 Then
                                        tmpTimeSet = tmpTimeSet.AddHours(1).ToString("yyyy/MM/dd HH:00:00")
                                    ElseIf tmpTimeSet.Minute > 0 Then
                                        tmpTimeSet = tmpTimeSet.ToString("yyyy/MM/dd HH:30:00")
                                    End If

                                    If marumedTime.Minute < 30 Then
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:00:00")
                                    Else
                                        marumedTime = marumedTime.ToString("yyyy/MM/dd HH:30:00")
                                    End If
                            End Select

                            '******************************************
                            '丸目
                            newrow("実労" & (Int(cntsB / 3) + 1).ToString) = Math.Round(marumedTime.Subtract(tmpTimeSet).TotalHours, 2).ToString("##.#0")

                            ' Both ends are cleared after the hours are written so neither pairs
                            ' with a later record.
                            tmpTimeSet = Nothing
                            marumedTime = Nothing

                        End If
                        ' cntsB moves past the hours column even when no hours were written,
                        ' keeping the next set aligned.
                        cntsB = cntsB + 1
                    End If
                End If


                ' The type after any look-ahead change is what the next record is compared with.
                prevType = fpType

            Next

            ' Every shown staff member gets a row; one with no punches has only name and StaffID
            ' filled.
            DtsToday.Rows.Add(newrow)

        End While

        ' The reader is closed before its connection.
        ddd.close()
        cnns2.close()

    End Sub
End Class
