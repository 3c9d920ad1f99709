''' <summary>
''' The shift schedule (勤務表): the month grid with its counts, hourly headcount and labour cost, editing,
''' the hourly screen, the labour cost detail, printing and the CSV export.
''' </summary>
<Collection("program")>
Public Class ScheduleTests

    ' 本店 (closes on the 31st, the day starts at 5時, a 25% band from 22時): 早番 9-17 with a 12-13 break,
    ' 遅番 13-22, 夜勤 22-6; 山田 and 佐藤 are パート, 鈴木 社員. 支店 (closes on the 20th): 日勤, two staff.
    Private Shared Sub Seed(ByVal t As TestFolder)
        ' 本店's closingDate 31 makes the period run from the 1st to the month's last day. 支店's 20
        ' gives it a different period. 本店's MidNightHour of 5 is why the hourly rows and columns
        ' for 本店 start at 5時.
        t.Execute("INSERT INTO mst_Section (SectionID, SectionName, closingDate, MidNightHour, sortOrder) VALUES (1,'本店',31,5,1),(2,'支店',20,0,2)")
        t.Execute("INSERT INTO mst_Classify (ClassifyID, SectionID, ClassifyName, abbreviation, sortOrder) VALUES (1,1,'パート','パ',1),(2,1,'社員','社',2),(3,2,'アルバイト','ア',3)")
        ' Each pattern has a break from OutTime to InTime. Only 早番 has a real break (12-13). The
        ' others have OutTime equal to InTime, so they have none. 夜勤's EndTime of 06:00 is earlier
        ' than its start, so it runs past midnight.
        t.Execute("INSERT INTO mst_WorkPat (WorkPatID, SectionID, WorkPatName, abbreviation, StartTime, OutTime, InTime, EndTime, sortOrder) VALUES " &
                  "(1,1,'早番','早','2000/01/01 09:00:00','2000/01/01 12:00:00','2000/01/01 13:00:00','2000/01/01 17:00:00',1)," &
                  "(2,1,'遅番','遅','2000/01/01 13:00:00','2000/01/01 13:00:00','2000/01/01 13:00:00','2000/01/01 22:00:00',2)," &
                  "(3,1,'夜勤','夜','2000/01/01 22:00:00','2000/01/01 22:00:00','2000/01/01 22:00:00','2000/01/01 06:00:00',3)," &
                  "(4,2,'日勤','日','2000/01/01 10:00:00','2000/01/01 10:00:00','2000/01/01 10:00:00','2000/01/01 18:00:00',1)")
        ' The columns hold one pattern per weekday, Monday to Sunday. The tests rely on these
        ' values: 山田 has 早番 Monday to Friday and -1 on Saturday, which the base import leaves
        ' alone. 鈴木 has 0 throughout, so the base import gives him nothing.
        t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, ClassifyID, StaffName, MondayPat, TuesdayPat, WednesdayPat, ThirthdayPat, FridayPat, SaturdayPat, SundayPat, sortOrder) VALUES " &
                  "(1,1,1,'山田花子',1,1,1,1,1,-1,0,1),(2,1,1,'佐藤次郎',2,0,2,0,2,2,-1,2),(3,1,2,'鈴木一郎',0,0,0,0,0,0,0,3),(4,2,3,'田中三郎',4,4,4,4,4,0,0,1),(5,2,3,'高橋四郎',0,4,0,4,0,0,0,2)")
        ' The hourly rates behind every cost asserted below: 山田 1000, 佐藤 1100, 鈴木 1200, 田中 900 and
        ' 高橋 950.
        t.Execute("INSERT INTO data_Salary (StaffID, appDate, salary) VALUES (1,40000,1000),(2,40000,1100),(3,40000,1200),(4,40000,900),(5,40000,950)")
        ' These are the section-wide bands (StaffID 0). The startTime values agree with minutes of
        ' the day: 300 is 5時 and 1320 is 22時. So on 本店 the 25% band covers 22時 to 5時, which is 7
        ' hours of a 22-6 shift.
        t.Execute("INSERT INTO data_TimeBand (SectionID, StaffID, startTime, TimeZoneName, upPat, upValue) VALUES (1,0,300,'通常',0,0),(1,0,1320,'深夜',2,25),(2,0,0,'通常',0,0)")
    End Sub

    ' A row as the program writes it: OLE Automation numbers in their default text.
    Private Shared Sub AddShift(ByVal t As TestFolder, ByVal staffID As Integer, ByVal day As Date, ByVal patID As Integer, ByVal fromHour As Integer, ByVal toHour As Integer)
        ' The dates are written as bare numbers. Later tests match rows by comparing against
        ' ToOADate of the same dates, so both sides must be built the same way.
        t.Execute("INSERT INTO data_Schedule (StaffID, entryDate, WorkPatID, startTime, endTime) VALUES (" & staffID & "," & day.ToOADate.ToString & "," & patID & "," &
                  day.AddHours(fromHour).ToOADate.ToString & "," & day.AddHours(toHour).ToOADate.ToString & ")")
    End Sub

    ' 山田's 早番 and 鈴木's 夜勤 on the first day of this month, the period the schedule opens on.
    Private Shared Function SeedFirstDay(ByVal t As TestFolder) As Date
        Seed(t)
        Dim d1 As New Date(Now.Year, Now.Month, 1)
        ' The 早番 is stored as two rows split at the break. The morning keeps pattern 1 and the
        ' afternoon gets pattern 0. This is the same shape the edit test expects the program
        ' itself to write.
        AddShift(t, 1, d1, 1, 9, 12)
        AddShift(t, 1, d1, 0, 13, 17)
        ' Hours 22 to 30 end at 6時 on the next day, while the row still belongs to the 1st.
        AddShift(t, 3, d1, 3, 22, 30)
        Return d1
    End Function

    ' Opens 勤務表 as Main's button does; the schedule is the default instance shown inside it.
    Private Shared Function OpenSchedule() As frmShiftContainer
        Return Open(Of frmShiftContainer)()
    End Function

    Private Shared Function Schedule() As frmSchedule
        ' This returns the default instance that the container shows, so the tests read the same
        ' grids the user would see.
        Return PriveDex.My.MyProject.Forms.frmSchedule
    End Function

    ' Waits for a PDF the printer stand-in writes after the given time and returns its page count.
    Private Shared Function NextPdfPages(ByVal since As Date) As Integer
        ' The search checks one fixed folder under the user profile, filtered by write time. It
        ' waits up to about 60 rounds of half a second each. If nothing appears, it returns 0,
        ' which fails the page-count asserts.
        Dim dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        For i = 1 To 60
            Dim made = If(Directory.Exists(dir), New DirectoryInfo(dir).GetFiles("*.pdf").Where(Function(fi) fi.LastWriteTime >= since).ToArray(), New FileInfo() {})
            If made.Length > 0 Then
                ' The extra second lets the file finish writing before it is read. Only the first
                ' "/Count n" found in the text is used.
                Threading.Thread.Sleep(1000)
                Dim m = Text.RegularExpressions.Regex.Match(File.ReadAllText(made(0).FullName, Text.Encoding.ASCII), "/Count (\d+)")
                If m.Success Then Return CInt(m.Groups(1).Value)
            End If
            Threading.Thread.Sleep(500)
        Next
        Return 0
    End Function

    <Fact>
    Public Sub MonthGridShowsCountsHoursAndCostAndFollowsClosingClassAndSection()
        Using t As New TestFolder()
            Dim d1 = SeedFirstDay(t)
            Dim c = OpenSchedule()
            Try
                Dim f = Schedule()
                Assert.Equal(d1.ToString("yyyy/MM/dd") & "～" & d1.AddMonths(1).AddDays(-1).ToString("yyyy/MM/dd"), f.lblIndicateDate.Text)
                ' The grid has one row per 本店 staff member (山田, 佐藤 and 鈴木), including 佐藤, who has
                ' no shift.
                Assert.Equal(3, f.grdShift.Rows.Count)
                Assert.Equal(1, CInt(f.grdSumType.Rows(0).Cells("P1").Value))
                Assert.Equal(1, CInt(f.grdSumType.Rows(2).Cells("P3").Value))
                ' The hourly rows start at the day start, so row 9 - 5 = 4 is 9時 and holds 山田's
                ' one person. Row 7 is 12時, the 早番 break, and stays empty.
                Assert.Equal("1", f.grdEachTime.Rows(9 - 5).Cells(1).Value.ToString)
                Assert.Equal("", f.grdEachTime.Rows(12 - 5).Cells(1).Value.ToString)
                ' 7h × 1000 + 8h × 1200 + 25% on 7 night hours
                Assert.Equal("\18,700", f.lblTotalSalaly.Text)

                ' Index 1 picks パート. That leaves 山田 and 佐藤, so only 山田's 7000 counts.
                f.cmbClass.SelectedIndex = 1
                Assert.Equal(2, f.grdShift.Rows.Count)
                Assert.Equal("\7,000", f.lblTotalSalaly.Text)

                f.btnNext.PerformClick()
                Assert.StartsWith(d1.AddMonths(1).ToString("yyyy/MM/dd") & "～", f.lblIndicateDate.Text)
                ' The next month has no shifts. A zero under the "\###,###" format prints only the
                ' yen sign.
                Assert.Equal("\", f.lblTotalSalaly.Text)
                f.btnPre.PerformClick()
                Assert.StartsWith(d1.ToString("yyyy/MM/dd") & "～", f.lblIndicateDate.Text)
                ' Going back keeps the パート filter, so the total returns to 7,000 rather than
                ' 18,700.
                Assert.Equal("\7,000", f.lblTotalSalaly.Text)

                f.cmbSection.SelectedIndex = 1
                Assert.Equal(2, f.grdShift.Rows.Count)
                ' On 支店, only its own pattern column 日 stays visible next to the catch-all 他.
                Assert.Equal(New String() {"日", "他"}, f.grdSumType.Columns.Cast(Of DataGridViewColumn).Where(Function(col) col.Visible).Select(Function(col) col.HeaderText).ToArray())
            Finally
                c.btnClose.PerformClick()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EditPutsAPatternOnADayAndDeletesIt()
        Using t As New TestFolder()
            Seed(t)
            Dim d1 As New Date(Now.Year, Now.Month, 1)
            ' This picks a Monday to Friday date in the first week, where 山田's weekday pattern is
            ' 早番 rather than -1 or 0.
            Dim day = Enumerable.Range(0, 7).Select(Function(i) d1.AddDays(i)).First(Function(d) d.DayOfWeek >= DayOfWeek.Monday AndAlso d.DayOfWeek <= DayOfWeek.Friday)
            Dim c = OpenSchedule()
            Try
                Dim f = Schedule()
                f.chkEditable.Checked = True
                f.cmbPat.SelectedIndex = 0
                ' Day columns start at index 2, so the first of the month is column 2. Row 0 is
                ' 山田.
                Dim cell As New DataGridViewCellEventArgs(2 + (day - d1).Days, 0)
                Raise(f, "grdShift_CellClick", cell)
                ' One click on a day cell writes two rows split at the break: 9-12 as pattern 1
                ' and 13-17 as pattern 0. The ORDER BY in the subquery fixes their order in the
                ' concatenation.
                Assert.Equal(day.AddHours(9).ToOADate & "-" & day.AddHours(12).ToOADate & ":1," & day.AddHours(13).ToOADate & "-" & day.AddHours(17).ToOADate & ":0",
                             t.Scalar("SELECT group_concat(startTime || '-' || endTime || ':' || WorkPatID) FROM (SELECT * FROM data_Schedule WHERE StaffID = 1 AND entryDate = " & day.ToOADate & " ORDER BY startTime)"))
                Assert.Equal("\7,000", f.lblTotalSalaly.Text)

                ' Delete mode is switched on first, so the same click on the cell removes both
                ' rows of that day.
                f.btnDeletePat.PerformClick()
                Raise(f, "grdShift_CellClick", cell)
                Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM data_Schedule"))
                Assert.Equal("\", f.lblTotalSalaly.Text)
            Finally
                c.btnClose.PerformClick()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BaseImportFillsTheMonthFromTheWeekdayPatterns()
        Using t As New TestFolder()
            Seed(t)
            Dim d1 As New Date(Now.Year, Now.Month, 1)
            Dim weekdays = Enumerable.Range(0, Date.DaysInMonth(d1.Year, d1.Month)).Count(Function(i) d1.AddDays(i).DayOfWeek <> DayOfWeek.Saturday AndAlso d1.AddDays(i).DayOfWeek <> DayOfWeek.Sunday)
            ' A 遅番 (13-22, 9 hours) is placed on 山田's first Saturday. Her Saturday pattern is -1,
            ' so the import must leave this row as it is.
            AddShift(t, 1, d1.AddDays(Enumerable.Range(0, 7).First(Function(i) d1.AddDays(i).DayOfWeek = DayOfWeek.Saturday)), 2, 13, 22)
            Dim c = OpenSchedule()
            Try
                Dim f = Schedule()
                Using Answer(Ok)
                    ' Clicking the insBase button in row 0 fills 山田's month. Answer(Ok) accepts
                    ' the prompt that comes with it.
                    Raise(f, "grdShift_CellContentClick", New DataGridViewCellEventArgs(f.grdShift.Columns("insBase").Index, 0))
                End Using
                ' 早番 on every weekday, two rows a day; the Saturday (出勤不可) keeps what it had
                Assert.Equal(CLng(weekdays), t.Scalar("SELECT COUNT(*) FROM data_Schedule WHERE StaffID = 1 AND WorkPatID = 1"))
                Assert.Equal(CLng(weekdays), t.Scalar("SELECT COUNT(*) FROM data_Schedule WHERE StaffID = 1 AND WorkPatID = 0"))
                Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_Schedule WHERE StaffID = 1 AND WorkPatID = 2"))
                Assert.Equal(weekdays, CInt(f.grdSumType.Rows(0).Cells("P1").Value))
                ' The cost is weekdays × 7000 for the 早番 days, plus 9 × 1000 for the kept
                ' Saturday. For example, 22 weekdays give 163,000.
                Assert.Equal((weekdays * 7000 + 9 * 1000).ToString("\\###,###"), f.lblTotalSalaly.Text)
            Finally
                c.btnClose.PerformClick()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HourlyScreenSavesADayWithoutMovingTheNextDaysShifts()
        Using t As New TestFolder()
            Seed(t)
            ' Fixed dates are used so the 15th and 16th always fall in the same month.
            Dim d15 = #12/15/2026#, d16 = d15.AddDays(1)
            AddShift(t, 1, d15, 1, 9, 12)
            AddShift(t, 1, d15, 0, 13, 17)
            AddShift(t, 1, d16, 1, 9, 12)
            AddShift(t, 1, d16, 0, 13, 17)   ' after the grid's last hour (16th 13時)
            AddShift(t, 2, d16, 2, 11, 20)   ' runs past the grid's last hour
            ' This is a snapshot of every 16th row, including pattern and times. It must come out
            ' identical after saving the 15th.
            Dim nextDay = "SELECT group_concat(StaffID || ':' || WorkPatID || ':' || startTime || '-' || endTime) FROM data_Schedule WHERE entryDate = " & d16.ToOADate
            Dim before = t.Scalar(nextDay)
            flgHJ = True
            Dim h As New frmScheduleByHour With {.selectedSectionID = 1, .selectedSchedDate = d15}
            h.Show()
            Try
                ' 山田, 20時 on the 15th: the grid's hours start at 5時
                Dim cell As New DataGridViewCellMouseEventArgs(20 - 5 + 1, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' Pressing and releasing on the same cell marks that single hour.
                Raise(h, "grdShift_CellMouseDown", cell)
                Raise(h, "grdShift_CellMouseUp", cell)
                Assert.Equal("0", h.grdShift.Rows(0).Cells("H20").Value.ToString)
                h.btnUpdate.PerformClick()
                Assert.Equal(before, t.Scalar(nextDay))
                ' The marked hour is saved as one 20-21 row on the 15th. Together with her two
                ' existing rows, that makes 3 rows for the day.
                Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_Schedule WHERE StaffID = 1 AND entryDate = " & d15.ToOADate & " AND startTime = " & d15.AddHours(20).ToOADate & " AND endTime = " & d15.AddHours(21).ToOADate))
                Assert.Equal(3L, t.Scalar("SELECT COUNT(*) FROM data_Schedule WHERE entryDate = " & d15.ToOADate))
            Finally
                h.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HourlyScreenShowsAnotherSectionFromItsOwnDayStart()
        Using t As New TestFolder()
            Seed(t)
            AddShift(t, 4, #12/16/2026#, 4, 10, 18)
            AddShift(t, 1, #12/16/2026#, 1, 9, 12)
            flgHJ = True
            Dim h As New frmScheduleByHour With {.selectedSectionID = 1, .selectedSchedDate = #12/16/2026#}
            h.Show()
            Try
                ' Column 1's header is the section's day start, which is 5 for 本店.
                Assert.Equal("5", h.grdShift.Columns(1).HeaderText)
                ' 山田 given 20時, saved on leaving 本店: her 9-12 stays one row
                Dim cell As New DataGridViewCellMouseEventArgs(20 - 5 + 1, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Raise(h, "grdShift_CellMouseDown", cell)
                Raise(h, "grdShift_CellMouseUp", cell)
                ' Changing the section while an edit is pending asks whether to save. Answering
                ' Yes stores it before 支店 loads.
                Using Answer(Box(DialogResult.Yes))
                    h.cmbSection.SelectedIndex = 1
                End Using
                ' 山田 ends with two rows: the original 9-12 and the new 20-21. The untouched 9-12
                ' is not split or duplicated by the save.
                Assert.Equal(2L, t.Scalar("SELECT COUNT(*) FROM data_Schedule WHERE StaffID = 1"))
                ' 支店's day starts at 0時: 田中's 10-18 fills the columns of 10時 to 17時
                Assert.Equal("0", h.grdShift.Columns(1).HeaderText)
                ' Cells hold "-1" where no one works. 支店 starts at 0時, so column 1 + hr is hour
                ' hr. A 10-18 shift fills 10時 through 17時 and leaves 9時 and 18時 empty.
                Assert.Equal(New Boolean() {False, True, True, False}, New Integer() {9, 10, 17, 18}.Select(Function(hr) h.grdShift.Rows(0).Cells(1 + hr).Value.ToString <> "-1").ToArray())
            Finally
                h.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LabourCostDetailShowsEachStaffMembersProjectedPay()
        Using t As New TestFolder()
            SeedFirstDay(t)
            Dim c = OpenSchedule()
            Try
                Dim f = Schedule()
                f.btnSlalySched.PerformClick()
                Dim grd = PriveDex.My.MyProject.Forms.frmSalalyForSchedule.DataGridView1
                Assert.Equal(3, grd.Rows.Count)
                ' 基本給 is hours × rate, with no band uplift: 7 × 1000 for 山田, 0 for 佐藤 and 8 × 1200
                ' = 9600 for 鈴木.
                Assert.Equal(New Decimal() {7000, 0, 9600}, grd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDec(r.Cells("基本給").Value)).ToArray())
                ' 割増 is 鈴木's 7 night hours × 1200 × 25%.
                Assert.Equal(2100D, CDec(grd.Rows(2).Cells("割増").Value))
                Assert.Equal(New Decimal() {7000, 0, 11700}, grd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDec(r.Cells("salaly").Value)).ToArray())
                ' The button stays disabled while the detail window is open.
                Assert.False(f.btnSlalySched.Enabled)
                ' a class chosen on the schedule: the detail follows
                f.cmbClass.SelectedIndex = 1
                Assert.Equal(New Decimal() {7000, 0}, grd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDec(r.Cells("salaly").Value)).ToArray())
            Finally
                c.btnClose.PerformClick()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StaffWithoutOwnBandsKeepTheSectionsHolidayRuleAfterOneWithThem()
        Using t As New TestFolder()
            Seed(t)
            Dim d1 As New Date(Now.Year, Now.Month, 1)
            ' a holiday and a 10% day band; 山田 has her own band and adds it on holidays, the section does not
            t.Execute("UPDATE mst_Section SET useDetailUpPat = 1 WHERE SectionID = 1")
            t.Execute("UPDATE data_TimeBand SET upPat = 2, upValue = 10 WHERE SectionID = 1 AND startTime = 300")
            t.Execute("UPDATE mst_Staff SET UseStaffTimeZone = 1, addUsualUpWithHoliday = 1 WHERE StaffID = 1")
            t.Execute("INSERT INTO data_TimeBand (SectionID, StaffID, startTime, TimeZoneName, upPat, upValue) VALUES (0,1,0,'own',2,10)")
            t.Execute("INSERT INTO data_Holyday (SectionID, holyday, holydayName) VALUES (1,'" & d1.ToString("yyyy/MM/dd") & "','祝')")
            AddShift(t, 1, d1, 0, 9, 17)
            AddShift(t, 2, d1, 0, 9, 17)
            Dim c = OpenSchedule()
            Try
                ' 山田 8h × 1000 + 10%, 佐藤 8h × 1100 and nothing added
                Assert.Equal("\17,600", Schedule().lblTotalSalaly.Text)
            Finally
                c.btnClose.PerformClick()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PrintsByDateAndByStaffToThePrinter()
        Using t As New TestFolder()
            SeedFirstDay(t)
            Dim c = OpenSchedule()
            Try
                Dim f = Schedule()
                ' one day: one page
                Dim since = Now.AddSeconds(-1)
                Using Answer(Use(Of frmPrintSelectForSchedule)(Sub(p) p.btnPrintByDate.PerformClick()))
                    f.btnPrint.PerformClick()
                End Using
                Assert.Equal(1, NextPdfPages(since))
                ' two staff with shifts: a page each
                since = Now.AddSeconds(-1)
                ' Leaving the staff choice as it stands prints 山田 and 鈴木, the two with shifts. 佐藤
                ' has none.
                Using Answer(Use(Of frmPrintSelectForSchedule)(Sub(p) p.btnPrintByStaff.PerformClick()),
                             Use(Of frmSelectStaff)(Sub(s) s.btnOK.PerformClick()))
                    f.btnPrint.PerformClick()
                End Using
                Assert.Equal(2, NextPdfPages(since))
            Finally
                c.btnClose.PerformClick()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CsvExportWritesTheGridAndThePatternCounts()
        Using t As New TestFolder()
            SeedFirstDay(t)
            Dim csv = Path.Combine(t.Path, "sched.csv")
            Dim c = OpenSchedule()
            Try
                Dim f = Schedule()
                Using Answer(Use(Of frmPrintSelectForSchedule)(Sub(p) p.btnCSV.PerformClick()), FileName(csv), Ok)
                    f.btnPrint.PerformClick()
                End Using
            Finally
                c.btnClose.PerformClick()
            End Try
            ' Code page 932 is Shift_JIS, the encoding the program writes the CSV in.
            Dim lines = File.ReadAllLines(csv, Text.Encoding.GetEncoding(932))
            Dim days = Date.DaysInMonth(Now.Year, Now.Month)
            ' There is a header line plus one line per 本店 staff member.
            Assert.Equal(4, lines.Length)
            Assert.Equal("""従業員名"",""01"",""02""", String.Join(",", lines(0).Split(","c).Take(3)))
            ' name, the days, then 早, 遅, 夜, 他
            Dim yamada = lines(1).Split(","c)
            Assert.Equal(New String() {"""山田花子""", """早""", """"""}, yamada.Take(3).ToArray())
            ' The counts start after the name and one column per day. 山田 has 早 1 and 他 1, which
            ' matches her two day-1 rows of pattern 1 and pattern 0.
            Assert.Equal(New String() {"""1""", """""", """""", """1"""}, yamada.Skip(1 + days).Take(4).ToArray())
            ' lines(3) is 鈴木. His only shift is a 夜勤, so 夜 is 1 and 早 and 遅 are empty.
            Assert.Equal(New String() {"""""", """""", """1"""}, lines(3).Split(","c).Skip(1 + days).Take(3).ToArray())
        End Using
    End Sub

End Class
