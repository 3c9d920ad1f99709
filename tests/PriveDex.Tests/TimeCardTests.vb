''' <summary>
''' The time card (frmTimeCard with clsTimeCard and clsCalcTax): punches, pay, closing a period,
''' printing; then the calculation rules the card rests on.
''' Section 本店 closes at month end, pays on the 25th, bands 08:00 (0%) and 22:00 (+25%), a 60-minute
''' break above 8 hours, overtime +25% above 8 hours, holiday +35%. Staff 1 is paid 1,000 an hour
''' (甲), staff 2 8,000 a day with a 1,000 base for premiums (乙). Punches are on days 1-3 of this
''' month; day 3 is a holiday.
''' </summary>
<Collection("program")>
Public Class TimeCardTests

    ''' <summary>
    ''' Evaluated when the test class is built, so every test's punches and expected period labels
    ''' use the current month; the first day anchors all the dayOffset arithmetic below.
    ''' </summary>
    Private ReadOnly month1 As Date = New Date(Now.Year, Now.Month, 1)
    ''' <summary>
    ''' Last day of the current month, found by stepping one month forward from the 1st and back one
    ''' day; it is the section's month-end close and the end of the period label.
    ''' </summary>
    Private ReadOnly lastDay As Date = month1.AddMonths(1).AddDays(-1)

    ''' <summary>
    ''' Builds the fixture the assertions rely on. Staff 1 works 09:00-19:00 on day 1, 17:00-23:30
    ''' on day 2 and 09:00-13:00 on day 3. That gives 9 h after the 60-minute break, then 6.5 h,
    ''' then 4 h, for 19.5 h. Staff 2 has no day-1 punches, so only two working days.
    ''' </summary>
    Private Sub Seed(ByVal t As TestFolder)
        ' Section 1 closes on day 31 and pays on day 25. zangyouJudgeTime 480 puts overtime above
        ' 8 h at zangyouUpValue 25 %, and holydayUpValue is 35 %. The worked figures in the first
        ' test follow from these two columns.
        t.Execute("INSERT INTO mst_Section (SectionID,SectionName,closingDate,salaryDate,baseHowtoCalcSalary,cutInTime,cutOutTime,zangyouUpPat,zangyouJudgeTime,zangyouUpValue,holydayUpPat,holydayUpValue,SaturdayUpPat,SaturdayUpValue,doCalcTax,MidNightHour,everyRound,sortOrder) VALUES (1,'本店',31,25,1,'2000/01/01 00:00:00','2000/01/01 00:00:00',0,480,25,0,35,0,0,1,0,1,1)")
        ' The daytime band starts at minute 480 (08:00) with no premium; every minute before the
        ' next band start falls in it.
        t.Execute("INSERT INTO data_TimeBand (SectionID,startTime,TimeZoneName,upPat,upValue) VALUES (1,480,'日中',0,0)")
        ' The night band starts at minute 1320 (22:00) with upPat 0 and upValue 25, a percentage
        ' of the hourly base. Day 2's 22:00-23:30 gives 1.5 h × 1,000 × 25 % = 375.
        t.Execute("INSERT INTO data_TimeBand (SectionID,startTime,TimeZoneName,upPat,upValue) VALUES (1,1320,'深夜',0,25)")
        ' A 60-minute break is deducted from any day worked above 480 minutes, so day 1's 10 h
        ' counts as 9 h.
        t.Execute("INSERT INTO data_AutoBalance (SectionID,judgeMinute,balanceMinute) VALUES (1,480,60)")
        ' SaralyType 0 pays by the hour and SinkokuType 1 selects 甲. baseJikyuu is 0 because the
        ' hourly wage itself is the premium base.
        t.Execute("INSERT INTO mst_Staff (SectionID,StaffID,StaffName,sortOrder,SaralyType,SinkokuType,baseJikyuu) VALUES (1,1,'時給',1,0,1,0)")
        ' SaralyType 1 pays by the day and SinkokuType 0 selects 乙. baseJikyuu 1000 is the hourly
        ' base its band, holiday and overtime premiums are computed from.
        t.Execute("INSERT INTO mst_Staff (SectionID,StaffID,StaffName,sortOrder,SaralyType,SinkokuType,baseJikyuu) VALUES (1,2,'日給',2,1,0,1000)")
        ' appDate 0 makes the rate apply from the earliest date, so it covers any period the card
        ' shows.
        t.Execute("INSERT INTO data_Salary (StaffID,appDate,salary) VALUES (1,0,1000)")
        t.Execute("INSERT INTO data_Salary (StaffID,appDate,salary) VALUES (2,0,8000)")
        ' Item 6 is a taxable allowance (forTax 1), so its 150,000 (staff 1) and 100,000 (staff 2)
        ' enter the taxable amount.
        t.Execute("INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder) VALUES (6,'役職手当',0,1,0,0,6)")
        ' Each triple is staff, item and amount. Staff 1's items 2 and 3 (5,000 + 9,000) make the
        ' 14,000 taxable deduction. Item 1 at 500 per working day gives 3 × 500 = 1,500 of
        ' transport, and that plus item 6's 150,000 makes the 151,500 allowance total.
        For Each it As Integer() In {New Integer() {1, 1, 500}, New Integer() {1, 2, 5000}, New Integer() {1, 3, 9000}, New Integer() {1, 6, 150000},
                                     New Integer() {2, 1, 500}, New Integer() {2, 6, 100000}}
            ' forBaseFlg 1 marks these as master rows. Edits on the card are stored as separate
            ' forBaseFlg 0 rows (see the allowance test).
            t.Execute("INSERT INTO data_SalaryForItem (StaffID,SalaryItemID,salary,forBaseFlg,appDate) VALUES (" & it(0) & "," & it(1) & "," & it(2) & ",1,0)")
        Next
        ' Day 3 (the 1st plus 2 days) becomes a holiday of section 1, so its 4 hours earn the 35 %
        ' holiday premium instead of counting as overtime.
        t.Execute("INSERT INTO data_Holyday (SectionID,holyday,holydayName) VALUES (1,'" & month1.AddDays(2).ToString("yyyy/MM/dd") & "','休日')")
        Punch(t, 1, 0, "09:00", "19:00")
        Punch(t, 1, 1, "17:00", "23:30")
        Punch(t, 1, 2, "09:00", "13:00")
        Punch(t, 2, 1, "17:00", "23:30")
        Punch(t, 2, 2, "09:00", "13:00")
        ' Staff 2 is 乙, so the card needs the 乙 tables in place before it opens.
        CopyTaxTables()
    End Sub

    ''' <summary>A clock-in and a clock-out on day (1 + dayOffset) of this month, stored as the punch screen stores them.</summary>
    Private Sub Punch(ByVal t As TestFolder, ByVal staff As Integer, ByVal dayOffset As Integer, ByVal inTime As String, ByVal outTime As String)
        ' The in and out punches both carry this date as recordDate, even when the out time is
        ' late in the evening.
        Dim d As Date = month1.AddDays(dayOffset)
        For Each p In {Tuple.Create(0, inTime), Tuple.Create(1, outTime)}
            ' Times are stored as OLE Automation doubles. The CDate round trip builds the punch as
            ' that day plus the given clock time, and recordType 0 is the clock-in and 1 the
            ' clock-out.
            t.Execute("INSERT INTO data_RecordTime (StaffID,recordType,recordTime,recordDate) VALUES (" & staff & "," & p.Item1 & "," &
                      CDate(d.ToString("yyyy/MM/dd") & " " & p.Item2).ToOADate.ToString & "," & d.ToOADate.ToString & ")")
        Next
    End Sub

    ''' <summary>The shipped 乙 tables, laid out in the working folder as the installer does.</summary>
    Private Sub CopyTaxTables()
        For Each f In {"tax2012.csv", "tax2013.csv"}
            ' Four levels up from the test binary's base directory reaches the repository root,
            ' and the files are taken from the program's src folder. Overwrite is true, so a
            ' second call within one test does not fail.
            File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "PriveDex", "src", f), custumFolder & "\" & f, True)
        Next
    End Sub

    ''' <summary>As the main window's button opens it.</summary>
    Private Function OpenCard() As frmTimeCard
        Return Open(Of frmTimeCard)()
    End Function

    ''' <summary>
    ''' Reads a money box as a whole number: the yen mark and thousands separators are removed
    ''' first, because Val stops at the first character it cannot parse.
    ''' </summary>
    Private Function Yen(ByVal box As TextBox) As Integer
        Return CInt(Val(box.Text.Replace("\", "").Replace(",", "")))
    End Function

    <Fact>
    Public Sub PickingStaffShowsHoursPremiumsTaxAndNetPay()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' The period runs from the 1st to the month's last day because the section closes
                ' on day 31.
                Assert.Equal(month1.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd"), f.lblIndicateDate.Text)
                ' hourly: 9 (10 less the break) + 5 + 1.5 night + 4 holiday hours
                Assert.Equal("3", f.txtRoudouDays.Text)
                ' 9 + 6.5 + 4 = 19.5 hours, and at 1,000 an hour that is the 19,500 base pay.
                Assert.Equal("19.50", f.txtRoudouHours.Text)
                Assert.Equal(19500, Yen(f.txtBaseSaraly))
                ' Only day 2's 22:00-23:30 lies in the night band: 1.5 × 1,000 × 25 % = 375.
                Assert.Equal(375, Yen(f.txtZoneUp))
                ' Holiday day 3: 4 h × 1,000 × 35 % = 1,400.
                Assert.Equal(1400, Yen(f.txtHoldayUp))
                ' Only day 1 exceeds 8 h after its break (9 h): 1 h × 1,000 × 25 % = 250.
                Assert.Equal(250, Yen(f.txtZangyou))
                Assert.Equal(151500, Yen(f.txtTotalTeate))
                Assert.Equal(14000, Yen(f.txtKoujoKazei))
                ' Taxable amount is base plus premiums plus taxable allowances less taxable
                ' deductions: 19,500 + 375 + 1,400 + 250 + 150,000 − 14,000 = 157,525.
                Assert.Equal(157525, Yen(f.txtKazeitaisyou))
                Assert.Equal(3250, Yen(f.txtSyotokuZei))
                ' Net pay is 19,500 + 375 + 1,400 + 250 + 151,500 − 14,000 − 3,250 tax = 155,775;
                ' transport is paid but not taxed.
                Assert.Equal(155775, Yen(f.txtSousikyuu))
                ' daily: one day rate a day, also for the shift across 22:00; 乙 from the table
                f.lstStaff.SelectedIndex = 1
                ' Two working days at 8,000 each. Day 2's shift into the night band does not add a
                ' second day rate.
                Assert.Equal(16000, Yen(f.txtBaseSaraly))
                ' 16,000 + 375 night premium + 1,400 holiday premium, both from the 1,000 base, +
                ' 100,000 taxable allowance = 117,775.
                Assert.Equal(117775, Yen(f.txtKazeitaisyou))
                Assert.Equal(4300, Yen(f.txtSyotokuZei))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PreviousAndNextCloseMoveThePeriod()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' One step back moves the whole closing period to the previous month. No punches
                ' lie there, so the day count drops to 0.
                f.btnPre.PerformClick()
                Assert.Equal(month1.AddMonths(-1).ToString("yyyy/MM/dd") & "～" & month1.AddDays(-1).ToString("yyyy/MM/dd"), f.lblIndicateDate.Text)
                Assert.Equal("0", f.txtRoudouDays.Text)
                f.btnNext.PerformClick()
                Assert.Equal(month1.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd"), f.lblIndicateDate.Text)
                Assert.Equal("3", f.txtRoudouDays.Text)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The grid's column 1 is the clock-in and column 2 the clock-out; row index n is day n + 1.
    ''' </summary>
    <Fact>
    Public Sub EditingAPunchInTheGridUpdatesItAndRecalcShowsIt()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' day 2, clock-out 23:30 -> 23:00
                f.grdTimeCard.CurrentCell = f.grdTimeCard.Rows(1).Cells(2)
                ' Setting the current cell's value writes through to the database at once, before
                ' any recalculation.
                f.grdTimeCard.Rows(1).Cells(2).Value = "23:00"
                ' Still six punches for staff 1, so the edit replaced the stored clock-out instead
                ' of adding a row.
                Assert.Equal(6L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = 1"))
                ' The changed punch is marked as revised and now holds 23:00 on day 2.
                Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = 1 AND flgRevision = 1 AND recordTime = " &
                                          CDate(month1.AddDays(1).ToString("yyyy/MM/dd") & " 23:00").ToOADate.ToString))
                f.btnReCalc.PerformClick()
                ' Day 2 now counts 6 h, so 19.5 − 0.5 = 19.0. Night time shrinks to 1 h, giving 1
                ' × 1,000 × 25 % = 250.
                Assert.Equal("19.00", f.txtRoudouHours.Text)
                Assert.Equal(250, Yen(f.txtZoneUp))
                ' day 4, a new clock-in edited again after moving away and back stays one row
                f.grdTimeCard.CurrentCell = f.grdTimeCard.Rows(3).Cells(1)
                f.grdTimeCard.Rows(3).Cells(1).Value = "10:00"
                f.grdTimeCard.CurrentCell = f.grdTimeCard.Rows(3).Cells(2)
                f.grdTimeCard.CurrentCell = f.grdTimeCard.Rows(3).Cells(1)
                f.grdTimeCard.Rows(3).Cells(1).Value = "10:30"
                ' Moving to another cell and back, then editing again, updated the same new
                ' record: seven rows, not eight.
                Assert.Equal(7L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = 1"))
                ' cleared and confirmed, then typed again: a new row beside the deleted one
                Using Answer(Ok)
                    ' Clearing a stored punch asks for confirmation; Ok lets it be flagged as
                    ' deleted.
                    f.grdTimeCard.Rows(3).Cells(1).Value = ""
                End Using
                f.grdTimeCard.Rows(3).Cells(1).Value = "11:00"
                ' Day 4 now has the deleted record (flgDelete 1) and the newly typed one (0),
                ' listed in that order.
                Assert.Equal("1 0", t.Scalar("SELECT group_concat(flgDelete, ' ') FROM data_RecordTime WHERE StaffID = 1 AND recordDate = " & month1.AddDays(3).ToOADate.ToString))
            End Using
        End Using
    End Sub

    ''' <summary>A punch typed in the wrong form gives the message once the edit has ended, and the card shows the stored time again.</summary>
    <Fact>
    Public Sub APunchInTheWrongFormIsRefusedAndTheCardShowsTheStoredTime()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' One value lacks the colon and the other has an hour out of range; both must be
                ' refused the same way.
                For Each wrong In {"2300", "25:00"}
                    Dim seen As New List(Of String)
                    Using Answer(seen, Ok)
                        f.grdTimeCard.CurrentCell = f.grdTimeCard.Rows(1).Cells(2)
                        f.grdTimeCard.BeginEdit(True)
                        f.grdTimeCard.EditingControl.Text = wrong
                        f.grdTimeCard.EndEdit()
                        ' The message appears only after the edit has ended, so the loop pumps
                        ' window messages until it is seen. It gives up after ten seconds so a
                        ' missing message fails the assertion instead of hanging the test.
                        Dim until = Now.AddSeconds(10)
                        Do While seen.Count = 0 And Now < until
                            Application.DoEvents()
                        Loop
                    End Using
                    Assert.Equal({"00:00の形でご記入ください"}, seen)
                    ' The cell falls back to the stored 23:30 and the grid leaves edit mode.
                    Assert.Equal("23:30", f.grdTimeCard.Rows(1).Cells(2).Value)
                    Assert.Null(f.grdTimeCard.EditingControl)
                Next
                f.btnReCalc.PerformClick()
                ' Total hours are unchanged, so neither refused input reached the database.
                Assert.Equal("19.50", f.txtRoudouHours.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AddingAPunchStoresItAsRevised()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                WithDialogs(Sub() f.btnAddRecTime.PerformClick(),
                            Sub(d)
                                ' The add-punch dialog opens modally, and this handler fills it in
                                ' while it is shown.
                                Dim a = DirectCast(d, frmAddRecordTime)
                                a.dtpDate.Value = month1.AddDays(4)
                                a.nudSttHour.Value = 9
                                a.nudSttMinute.Value = 15
                                a.btnRecordStart.PerformClick()
                            End Sub)
                ' A punch added by hand is a clock-in (recordType 0) marked as revised, dated the
                ' chosen day, at the chosen hour and minute.
                Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = 1 AND recordType = 0 AND flgRevision = 1 AND recordTime = " &
                                          CDate(month1.AddDays(4).ToString("yyyy/MM/dd") & " 09:15").ToOADate.ToString &
                                          " AND recordDate = " & month1.AddDays(4).ToOADate.ToString))
                ' Row index 4 is day 5, and the grid refreshes after the dialog closes.
                Assert.Equal("09:15", f.grdTimeCard.Rows(4).Cells(1).Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DeletingTheSelectedPunchFlagsIt()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' The selected cell picks the punch to delete: day 1's clock-out.
                f.grdTimeCard.CurrentCell = f.grdTimeCard.Rows(0).Cells(2)
                WithDialogs(Sub() f.btnDeleteRecTime.PerformClick(), AddressOf FirstButton)
                ' Deletion only flags the record, so it is still counted here with flgDelete 1.
                Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = 1 AND flgDelete = 1 AND recordType = 1 AND recordDate = " & month1.ToOADate.ToString))
                Assert.Null(f.grdTimeCard.Rows(0).Cells(2).Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TakingTheScheduleInAddsItsPunches()
        Using t As New TestFolder
            Seed(t)
            Dim d As Date = month1.AddDays(4)
            ' A 10:00-15:00 schedule entry on day 5, stored as OLE Automation doubles like the
            ' punches.
            t.Execute("INSERT INTO data_Schedule (StaffID,SectionID,entryDate,startTime,endTime) VALUES (1,1," & d.ToOADate.ToString & "," &
                      d.AddHours(10).ToOADate.ToString & "," & d.AddHours(15).ToOADate.ToString & ")")
            Using f = OpenCard()
                WithDialogs(Sub() f.btnGetYotei.PerformClick(), AddressOf FirstButton)
                ' Taking the schedule in adds one clock-in and one clock-out, so 6 + 2 = 8
                ' punches.
                Assert.Equal(8L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = 1"))
                ' Day 5 shows 5 hours, and the working days rise from 3 to 4.
                Assert.Equal("5.00", f.grdTimeCard.Rows(4).Cells(3).Value)
                Assert.Equal("4", f.txtRoudouDays.Text)
                ' a second take adds nothing
                WithDialogs(Sub() f.btnGetYotei.PerformClick(), AddressOf FirstButton)
                ' A day that already has punches is not filled again, so the count stays 8.
                Assert.Equal(8L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = 1"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EditingAnAllowanceUpdatesTotalsAndResetTakesTheMasterAgain()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' 交通費 500 a day -> 600 a day, for 3 days
                f.gridTeate.CurrentCell = f.gridTeate.Rows(0).Cells("salary")
                ' Column "salary" is the amount. Staff 1's transport item is the first allowance
                ' row.
                f.gridTeate.Rows(0).Cells("salary").Value = "600"
                ' The edit goes into a staff row with forBaseFlg 0, leaving the master row at 500.
                Assert.Equal(600.0, t.Scalar("SELECT salary FROM data_SalaryForItem WHERE StaffID = 1 AND SalaryItemID = 1 AND forBaseFlg = 0"))
                ' Transport becomes 3 days × 600 = 1,800, and the allowance total becomes 150,000
                ' + 1,800 = 151,800.
                Assert.Equal(151800, Yen(f.txtTotalTeate))
                Assert.Equal(1800, Yen(f.txtTraffic))
                f.gridKoujo.CurrentCell = f.gridKoujo.Rows(1).Cells("salary")
                f.gridKoujo.Rows(1).Cells("salary").Value = "10000"
                ' The taxable deductions rise by 1,000, from 14,000 to 15,000, so the taxable
                ' amount falls from 157,525 to 156,525.
                Assert.Equal(15000, Yen(f.txtKoujoKazei))
                Assert.Equal(156525, Yen(f.txtKazeitaisyou))
                ' Resetting takes the master amounts again: transport returns to 500 a day and
                ' both totals return to their first values.
                WithDialogs(Sub() f.btnReGetTeate.PerformClick(), AddressOf FirstButton)
                Assert.Equal(500.0, t.Scalar("SELECT salary FROM data_SalaryForItem WHERE StaffID = 1 AND SalaryItemID = 1 AND forBaseFlg = 0"))
                Assert.Equal(151500, Yen(f.txtTotalTeate))
                Assert.Equal(14000, Yen(f.txtKoujoKazei))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ChangingTaxTypeDependantsAndBaseRateIsSavedAndRecalculated()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' Changing the dependants is saved to the staff master at once; recalculation is a
                ' separate step.
                f.nudFuyou.Value = 2
                Assert.Equal(2L, t.Scalar("SELECT FuyouSuu FROM mst_Staff WHERE StaffID = 1"))
                f.btnReCalc.PerformClick()
                Assert.Equal(10, Yen(f.txtSyotokuZei))          ' 甲, 2 dependants
                ' Choosing 乙 stores SinkokuType 0, and the tax is then read from the 乙 table
                ' instead of the 甲 rule.
                f.rdoTaxType1.Checked = True                    ' 乙
                Assert.Equal(0L, t.Scalar("SELECT SinkokuType FROM mst_Staff WHERE StaffID = 1"))
                f.btnReCalc.PerformClick()
                Assert.Equal(9900, Yen(f.txtSyotokuZei))        ' 乙, 157,000 row
                f.lstStaff.SelectedIndex = 1
                ' Raising staff 2's premium base to 1,200 changes only the premiums: 1.5 h × 1,200
                ' × 25 % = 450 and 4 h × 1,200 × 35 % = 1,680.
                f.nudBaseJikyuu.Value = 1200
                Assert.Equal(1200L, t.Scalar("SELECT baseJikyuu FROM mst_Staff WHERE StaffID = 2"))
                f.btnReCalc.PerformClick()
                Assert.Equal(450, Yen(f.txtZoneUp))
                Assert.Equal(1680, Yen(f.txtHoldayUp))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ClosingThePeriodStoresThePayAndShowsItNextTime()
        Using t As New TestFolder
            Seed(t)
            Using f = OpenCard()
                ' Closing twice still leaves one stored row for the period, so a repeat close does
                ' not duplicate it.
                f.btnKakutei.PerformClick()
                f.btnKakutei.PerformClick()
            End Using
            Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_ReciptSaraly"))
            ' The stored row repeats what the card showed. totalKoujoAll and totalKoujoForTax are
            ' both 14,000, totalKoutuuHi is 3 × 500, totalHours is 19.5 and totalKyukei is the one
            ' break hour.
            Assert.Equal("1|19500|375|1400|250|157525|3250|151500|150000|14000|14000|1500|3|19.5|1",
                         t.Scalar("SELECT printf('%d|%g|%g|%g|%g|%g|%g|%g|%g|%g|%g|%g|%d|%g|%g', StaffID, BaseSaraly, ZoneUpSaraly, HolydayUpSaraly, ZangyouSaraly, Kazeigaku, SyotokuTax, totalTeateAll, totalTeateForTax, totalKoujoAll, totalKoujoForTax, totalKoutuuHi, totalDays, totalHours, totalKyukei) FROM data_ReciptSaraly WHERE SaralyCloseDate = " & lastDay.ToOADate.ToString))
            ' Doubling the wage after the close shows whether the next opening reads the stored
            ' close or recalculates.
            t.Execute("UPDATE data_Salary SET salary = 2000 WHERE StaffID = 1")
            Using f = OpenCard()
                ' A closed period is shown from the stored row, so the base stays 19,500 despite
                ' the new wage.
                Assert.Equal("給料の確定データから表示しています。", f.lblIndicateType.Text)
                Assert.Equal(19500, Yen(f.txtBaseSaraly))
                Assert.Equal(3250, Yen(f.txtSyotokuZei))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DeletingLeftOverClosesKeepsThePeriodsOwn()
        Using t As New TestFolder
            Seed(t)
            ' A close dated day 15 does not match the section's month-end close; the second row
            ' holds this period's own date.
            t.Execute("INSERT INTO data_ReciptSaraly (StaffID,SaralyCloseDate,BaseSaraly) VALUES (1," & month1.AddDays(14).ToOADate.ToString & ",9999)")
            t.Execute("INSERT INTO data_ReciptSaraly (StaffID,SaralyCloseDate,BaseSaraly) VALUES (1," & lastDay.ToOADate.ToString & ",9999)")
            Using f = OpenCard()
                ' Before cleanup the card shows a stored close (9,999) instead of the calculated
                ' pay.
                Assert.Equal(9999, Yen(f.txtBaseSaraly))
                WithDialogs(Sub() f.btnDelteOutClose.PerformClick(), AddressOf FirstButton)
                ' Only the month-end row remains, so the single-value query returns its date.
                Assert.Equal(lastDay.ToOADate, t.Scalar("SELECT SaralyCloseDate FROM data_ReciptSaraly"))
                ' The card now shows freshly calculated pay. The remaining month-end row is the
                ' 9,999 one, yet the base shows 19,500.
                Assert.Equal(19500, Yen(f.txtBaseSaraly))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AddingAClosingDaySplitsTheMonth()
        Using t As New TestFolder
            Seed(t)
            flgHJ = True
            ' The closing-day screen works on section 1, and the dialog below adds a second
            ' closing day to it.
            Using m As New frmSaralyDateFromSecond With {.selectedSectionID = 1}
                m.Show()
                WithDialogs(Sub() m.btnAdd.PerformClick(),
                            Sub(d)
                                Dim a = DirectCast(d, frmAddCloseDate)
                                a.nudCloseDate.Value = 15
                                a.nudSalaryDate.Value = 28
                                a.Button1.PerformClick()
                            End Sub)
            End Using
            ' The new closing day 15 is stored with pay day 28 in data_SectionDate.
            Assert.Equal(28L, t.Scalar("SELECT SaralyDay FROM data_SectionDate WHERE SectionID = 1 AND CloseDay = 15"))
            Using f = OpenCard()
                ' With closes on the 15th and at month end, today's date decides which half-month
                ' the card opens on.
                If Now.Day <= 15 Then
                    Assert.Equal(month1.ToString("yyyy/MM/dd") & "～" & month1.AddDays(14).ToString("yyyy/MM/dd"), f.lblIndicateDate.Text)
                Else
                    Assert.Equal(month1.AddDays(15).ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd"), f.lblIndicateDate.Text)
                End If
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExportingTheCardWritesACsvInTheSystemCodePage()
        Using t As New TestFolder
            Seed(t)
            Dim csv As String = IO.Path.Combine(t.Path, "card.csv")
            Using f = OpenCard()
                WithDialogs(Sub() f.btnPrint.PerformClick(),
                            Sub(d)
                                ' Printing first shows the choice of output, then a save dialog;
                                ' the handler answers each by its type.
                                If TypeOf d Is frmPrintSelectForTimeCard Then
                                    DirectCast(d, frmPrintSelectForTimeCard).btnCSVTimeCard.PerformClick()
                                Else
                                    SaveAs(d, csv)
                                End If
                            End Sub)
            End Using
            ' Code page 932 is Shift_JIS, so the Japanese headers are read back as written.
            Dim lines = File.ReadAllLines(csv, Text.Encoding.GetEncoding(932))
            Assert.Equal("""日"",""出勤"",""退勤"",""実労"",""出勤"",", lines(0))
            ' Day 1 shows 10.00 hours, the whole punch span before the break. The last field
            ' repeats the date in the short date format.
            Assert.Equal("""1"",""09:00"",""19:00"",""10.00"",""" & month1.ToShortDateString & """,", lines(1))
            ' One header line plus one line per day of the month, including days without punches.
            Assert.Equal(1 + lastDay.Day, lines.Length)
        End Using
    End Sub

    <Fact>
    Public Sub PrintingTheSlipAndThePunchListMakesTwoPdfs()
        Using t As New TestFolder
            Seed(t)
            ' The PDFs are looked for in the PDF folder under the user's profile, and files
            ' already there are counted first.
            Dim pdfDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
            Dim before As Integer = If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf").Length, 0)
            Using f = OpenCard()
                f.btnKakutei.PerformClick()
                ' The period is closed first, then the pay slip and the punch list are each
                ' printed once.
                WithDialogs(Sub() f.btnPrint.PerformClick(), Sub(d) DirectCast(d, frmPrintSelectForTimeCard).btnPrintMeisai.PerformClick())
                WithDialogs(Sub() f.btnPrint.PerformClick(), Sub(d) DirectCast(d, frmPrintSelectForTimeCard).Button1.PerformClick())
            End Using
            ' cups-pdf writes the files a moment after the jobs are queued
            Dim n As Integer = before
            ' Polls for up to 60 × 500 ms = 30 s until at least two new PDFs exist.
            For i As Integer = 1 To 60
                n = If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf").Length, 0)
                If n >= before + 2 Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.True(n >= before + 2)
        End Using
    End Sub

    ' ---- the rules the card rests on (December 2026: the 3rd is a holiday, the 5th a Saturday) ----

    Private ReadOnly dec1 As New Date(2026, 12, 1)

    ''' <summary>A pair of punches for staff 1 on a December day; an out time before the in time is on the next day.</summary>
    Private Sub PunchOn(ByVal t As TestFolder, ByVal day As Integer, ByVal inTime As String, ByVal outTime As String)
        Dim tIn As Date = CDate(dec1.AddDays(day - 1).ToString("yyyy/MM/dd") & " " & inTime)
        Dim tOut As Date = CDate(dec1.AddDays(day - 1).ToString("yyyy/MM/dd") & " " & outTime)
        If tOut < tIn Then tOut = tOut.AddDays(1)
        For Each p In {Tuple.Create(0, tIn), Tuple.Create(1, tOut)}
            ' Unlike Punch, recordDate is each punch's own date, so an after-midnight clock-out is
            ' dated the next day.
            t.Execute("INSERT INTO data_RecordTime (StaffID,recordType,recordTime,recordDate) VALUES (1," & p.Item1 & "," & p.Item2.ToOADate.ToString & "," & p.Item2.Date.ToOADate.ToString & ")")
        Next
    End Sub

    ''' <summary>
    ''' A band starting at startMinute past midnight. upPat selects how upValue is applied, and the
    ''' holiday and Saturday values are the band's own rates.
    ''' </summary>
    Private Function Band(ByVal startMinute As Integer, Optional ByVal upPat As Integer = 0, Optional ByVal upValue As Double = 0,
                          Optional ByVal holydayUpValue As Double = 0, Optional ByVal saturdayUpValue As Double = 0) As clsTimeCard.zone_Property
        Return New clsTimeCard.zone_Property With {.ZoneStt = startMinute, .upPat = upPat, .upValue = upValue,
                                                   .holydayUpValue = holydayUpValue, .SaturdayUpValue = saturdayUpValue}
    End Function

    ''' <summary>mkTimeContentsFromRec for staff 1 of section 9 over December 2026, as frmTimeCard calls it (section premiums: holiday 35 %, Saturday 10 %, overtime 25 % above 8 h).</summary>
    Private Function Calc(ByVal bands() As clsTimeCard.zone_Property, Optional ByVal saralyType As Integer = 0, Optional ByVal marumePat As Integer = 0,
                          Optional ByVal round As Boolean = True, Optional ByVal useDetailUpPat As Boolean = False,
                          Optional ByVal upNomalDayWithHoliday As Boolean = False) As clsTimeCard
        ' The bands go in directly; zoneTimeSuu must equal their count.
        Dim c As New clsTimeCard With {.zoneTime = bands, .zoneTimeSuu = bands.Length}
        ' 1 is the success result. 480 is the 8-hour overtime threshold, 1000 the premium base,
        ' and 35, 10 and 25 the holiday, Saturday and overtime rates.
        Assert.Equal(1, c.mkTimeContentsFromRec(dec1, dec1.AddDays(30), 9, 1, 0, marumePat, False, False, False, False, 480, Nothing, Nothing,
                                                round, saralyType, 1000, useDetailUpPat, upNomalDayWithHoliday, False, 0, 0, 35, 10, 0, 25))
        Return c
    End Function

    ''' <summary>
    ''' No data_AutoBalance rows are inserted here, so no break is deducted unless a test adds one.
    ''' </summary>
    Private Sub SeedRules(ByVal t As TestFolder, ByVal salary As Integer)
        t.Execute("INSERT INTO data_Salary (StaffID,appDate,salary) VALUES (1,0," & salary & ")")
        t.Execute("INSERT INTO data_Holyday (SectionID,holyday,holydayName) VALUES (9,'2026/12/03','休日')")
    End Sub

    <Fact>
    Public Sub PunchesAreRoundedToQuarterOrHalfHoursOnlyWhenTheSectionSaysSo()
        Using t As New TestFolder
            SeedRules(t, 1000)
            ' Clock-ins round up and clock-outs round down. With quarters, 08:10 becomes 08:15 and
            ' 17:40 becomes 17:30.
            PunchOn(t, 1, "08:53", "19:07")
            PunchOn(t, 2, "08:10", "17:40")
            Dim one = {Band(480)}
            Assert.Equal(19.25, Calc(one, marumePat:=1).pblTotalHours, 2)   ' 09:00-19:00, 08:15-17:30
            Assert.Equal(19.0, Calc(one, marumePat:=2).pblTotalHours, 2)    ' 09:00-19:00, 08:30-17:30
            ' Without rounding: 10 h 14 min + 9 h 30 min = 19 h 44 min ≈ 19.73.
            Assert.Equal(19.73, Calc(one, marumePat:=0).pblTotalHours, 2)   ' whole minutes
            ' round False turns marumePat off, giving whole minutes again.
            Assert.Equal(19.73, Calc(one, marumePat:=1, round:=False).pblTotalHours, 2)
            ' the card's own hours column always rounds
            Dim c As New clsTimeCard
            ' The hours column of the punch table is rounded regardless: 10.00 and 9.25 follow the
            ' quarter-hour times above.
            c.makeRecTable(30, dec1, dec1.AddDays(30), 1, 0, 1)
            Assert.Equal("10.00", c.cellProperty(0, 2).recTime)
            Assert.Equal("9.25", c.cellProperty(1, 2).recTime)
        End Using
    End Sub

    <Fact>
    Public Sub AShiftAcrossABandStartIsSplitAndEachPartTakesItsBandsPremium()
        Using t As New TestFolder
            SeedRules(t, 1000)
            ' 20:00-02:00: 2 h fall in the day band and 4 h after 22:00 in the night band.
            PunchOn(t, 1, "20:00", "02:00")
            Dim c = Calc({Band(480), Band(1320, 1, 300)})                  ' 22:00 band: 300 yen an hour
            Assert.Equal(2.0, c.zoneTime(0).ZoneTime, 2)
            Assert.Equal(4.0, c.zoneTime(1).ZoneTime, 2)
            ' 6 h × 1,000 = 6,000 base. With upPat 1 the night band pays its upValue as yen per
            ' hour: 4 × 300 = 1,200.
            Assert.Equal(6000, c.totalBaseSaraly)
            Assert.Equal(1200, c.totalZoneUp)
            ' With upPat 0 the same 4 h earn 25 % of the wage: 4 × 1,000 × 25 % = 1,000.
            Assert.Equal(1000, Calc({Band(480), Band(1320, 0, 25)}).totalZoneUp)   ' 25 % of 1,000
        End Using
    End Sub

    <Fact>
    Public Sub ADayRateIsPaidOnceADayAlsoWhenTheShiftCrossesABandStart()
        Using t As New TestFolder
            SeedRules(t, 8000)
            PunchOn(t, 1, "17:00", "23:30")
            PunchOn(t, 2, "09:00", "13:00")
            Dim bands = {Band(480), Band(1320, 0, 25)}
            Dim c = Calc(bands, saralyType:=1)
            ' Two days × 8,000. Day 1 crosses 22:00 but still pays one day rate.
            Assert.Equal(16000, c.totalBaseSaraly)
            Assert.Equal(375, c.totalZoneUp)                                ' 1.5 h at 25 % of the 1,000 base
            t.Execute("INSERT INTO data_Schedule (StaffID,SectionID,entryDate,startTime,endTime) VALUES (1,9," & dec1.ToOADate.ToString & "," &
                      dec1.AddHours(17).ToOADate.ToString & "," & dec1.AddHours(23.5).ToOADate.ToString & ")")
            Dim s As New clsTimeCard With {.zoneTime = bands, .zoneTimeSuu = 2}
            ' The same day rate applies when the pay is computed from the schedule: one scheduled
            ' day gives 8,000.
            Assert.Equal(1, s.mkTimeContentsFromSched(dec1, dec1.AddDays(30), 9, 1, 0, 480, True, 1, 1000, False, False, False, 0, 0, 35, 10, 0, 25))
            Assert.Equal(8000, s.totalBaseSaraly)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyTheLargestBreakRuleAppliesAndOvertimeCountsAboveTheJudgeTime()
        Using t As New TestFolder
            SeedRules(t, 1000)
            ' Two break rules: above 8 h a 60-minute break, above 6 h a 45-minute one.
            t.Execute("INSERT INTO data_AutoBalance (SectionID,judgeMinute,balanceMinute) VALUES (9,480,60)")
            t.Execute("INSERT INTO data_AutoBalance (SectionID,judgeMinute,balanceMinute) VALUES (9,360,45)")
            ' A 10-hour day exceeds both rules, but only the larger 60 minutes is deducted, not
            ' 105.
            PunchOn(t, 1, "09:00", "19:00")      ' 10 h -> 9 h, 1 h over 8
            PunchOn(t, 2, "09:00", "16:00")      ' 7 h -> 6.25 h
            ' A break applies only above the judge time, so exactly 360 minutes keeps all 6 h.
            PunchOn(t, 4, "09:00", "15:00")      ' exactly 6 h: no break
            Dim c = Calc({Band(480)})
            ' 1 + 0.75 = 1.75 h of break, and 9 + 6.25 + 6 = 21.25 h worked.
            Assert.Equal(1.75, c.kyukeiHours, 2)
            Assert.Equal(21.25, c.pblTotalHours, 2)
            ' Only day 1's 9 h exceeds 8 h: 1 h of overtime at 1,000 × 25 % = 250.
            Assert.Equal(1.0, c.zangyouHours, 2)
            Assert.Equal(250.0, c.zangyouTeate, 2)
            Assert.Equal(3, c.totalDays)
        End Using
    End Sub

    <Fact>
    Public Sub HolidaysAndSaturdaysTakeTheSectionOrTheBandPremium()
        Using t As New TestFolder
            SeedRules(t, 1000)
            PunchOn(t, 3, "09:00", "13:00")      ' holiday
            PunchOn(t, 5, "10:00", "14:00")      ' Saturday
            ' One band with a 10 % premium and no own holiday or Saturday rate, so the section's
            ' rates apply.
            Dim c = Calc({Band(480, 0, 10)})
            Assert.Equal(4.0, c.zoneTime(0).ZoneSunday, 2)
            Assert.Equal(4.0, c.zoneTime(0).ZoneSaturday, 2)
            ' Holiday 4 × 1,000 × 35 % = 1,400 plus Saturday 4 × 1,000 × 10 % = 400.
            Assert.Equal(1400 + 400, c.totalHolydayUp)                      ' section: 35 % and 10 %
            ' The band's 10 % is paid on all 8 hours as well: 8 × 1,000 × 10 % = 800.
            Assert.Equal(800, c.totalZoneUp)                                ' the band's 10 % on every hour
            Dim b = {Band(480, 0, 10, 50, 20)}
            ' useDetailUpPat takes the band's own rates: 4 × 1,000 × 50 % = 2,000 holiday and 4 ×
            ' 1,000 × 20 % = 800 Saturday.
            c = Calc(b, useDetailUpPat:=True)
            Assert.Equal(2000 + 800, c.totalHolydayUp)                      ' the band's own 50 % and 20 %
            ' In this mode the band premium is not added on those days unless
            ' upNomalDayWithHoliday is set, which brings back the 800.
            Assert.Equal(0, c.totalZoneUp)
            Assert.Equal(800, Calc(b, useDetailUpPat:=True, upNomalDayWithHoliday:=True).totalZoneUp)
        End Using
    End Sub

    <Fact>
    Public Sub IncomeTaxFollowsKouOrOtuAndTheYearsRules()
        ' No tables are created, because only clsCalcTax and the copied files are used.
        Using t As New TestFolder(False)
            CopyTaxTables()
            Dim tax As New clsCalcTax
            ' One pay date falls after 2013 and one before, so each year's rules are chosen.
            Dim y2013 As New Date(2027, 1, 25), y2012 As New Date(2012, 12, 25)
            ' 甲: none under 88,000; dependants lower it; rates before and after 2013
            Assert.Equal(0, tax.calcTax(87999, 0, y2013, 1))
            Assert.Equal(3400, tax.calcTax(161925, 0, y2013, 1))
            Assert.Equal(440, tax.calcTax(169425, 2, y2013, 1))
            Assert.Equal(3330, tax.calcTax(161925, 0, y2012, 1))
            Assert.Equal(730, tax.calcTax(100334, 0, y2012, 1))     ' 725 rounds half up
            Assert.Equal(2490, tax.calcTax(135613, 0, y2012, 1))    ' the deduction's fraction rounds up
            ' 乙: 3.063 % (3 % before 2013) under 88,000, the tables from 88,000, a formula from 1,010,000
            Assert.Equal(1531, tax.calcTax(50000, 0, y2013, 0))
            Assert.Equal(1500, tax.calcTax(50000, 0, y2012, 0))
            Assert.Equal(3200, tax.calcTax(88000, 0, y2013, 0))
            Assert.Equal(4300, tax.calcTax(117775, 0, y2013, 0))
            Assert.Equal(3100, tax.calcTax(88999, 0, y2012, 0))
            Assert.Equal(366300, tax.calcTax(1009999, 0, y2012, 0))
            Assert.Equal(400784, tax.calcTax(1020000, 0, y2013, 0))
            Assert.Equal(371200, tax.calcTax(1020000, 0, y2012, 0))
            ' the tables run in order and never fall
            For Each f In {"tax2012.csv", "tax2013.csv"}
                ' Each line of a table is parsed as integers, and the first column is the lower
                ' bound of its row.
                Dim rows = File.ReadAllLines(custumFolder & "\" & f).Select(Function(l) l.Split(","c).Select(Function(x) CInt(x)).ToArray()).ToArray()
                Assert.Equal(If(f = "tax2012.csv", 89000, 88000), rows(0)(0))
                Assert.Equal(If(f = "tax2012.csv", 1010000, 1007000), rows(rows.Length - 1)(0))
                For i As Integer = 1 To rows.Length - 1
                    ' The bounds rise strictly and the tax never falls, so a lookup by amount
                    ' meets rows in order.
                    Assert.True(rows(i)(0) > rows(i - 1)(0) AndAlso rows(i)(1) >= rows(i - 1)(1))
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ASecondCloseInTheMonthTaxesTheMonthLessTheEarlierTaxableDeductions()
        Using t As New TestFolder
            Seed(t)
            ' An earlier close on day 15 of this month paid 1,000 with a 500 taxable deduction.
            t.Execute("INSERT INTO data_ReciptSaraly (StaffID,SaralyCloseDate,BaseSaraly,totalTeateForTax,totalKoujoForTax) VALUES (1," &
                      month1.AddDays(14).ToOADate.ToString & ",1000,0,500)")
            Using f = OpenCard()
                ' The second close taxes the month as a whole: 157,525 + 1,000 − 500.
                Assert.Equal(157525 + 1000 - 500, Yen(f.txtKazeitaisyou))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OwnBandsHolidaySettingIsNotCarriedToTheNextStaff()
        Using t As New TestFolder
            Seed(t)
            ' Section 2 uses the bands' own rates (useDetailUpPat 1) and adds no band premium on
            ' holidays (addUsualUpWithHoliday 0).
            t.Execute("INSERT INTO mst_Section (SectionID,SectionName,closingDate,salaryDate,cutInTime,cutOutTime,sortOrder,useDetailUpPat,addUsualUpWithHoliday) VALUES (2,'支店',31,25,'2000/01/01 00:00:00','2000/01/01 00:00:00',2,1,0)")
            t.Execute("INSERT INTO data_TimeBand (SectionID,StaffID,startTime,TimeZoneName,upPat,upValue,holydayUpValue) VALUES (2,0,480,'日中',0,10,35)")
            ' A personal band for staff 3 (SectionID 0), with 10 % on all hours.
            t.Execute("INSERT INTO data_TimeBand (SectionID,StaffID,startTime,TimeZoneName,upPat,upValue,holydayUpValue) VALUES (0,3,480,'個人',0,10,35)")
            ' Staff 3 uses the personal band and its own holiday setting, 1, which adds the band
            ' premium on holidays.
            t.Execute("INSERT INTO mst_Staff (SectionID,StaffID,StaffName,sortOrder,UseStaffTimeZone,addUsualUpWithHoliday) VALUES (2,3,'個人帯',1,1,1)")
            t.Execute("INSERT INTO mst_Staff (SectionID,StaffID,StaffName,sortOrder) VALUES (2,4,'部署帯',2)")
            t.Execute("INSERT INTO data_Salary (StaffID,appDate,salary) VALUES (3,0,1000)")
            t.Execute("INSERT INTO data_Salary (StaffID,appDate,salary) VALUES (4,0,1000)")
            t.Execute("INSERT INTO data_Holyday (SectionID,holyday,holydayName) VALUES (2,'" & month1.AddDays(2).ToString("yyyy/MM/dd") & "','休日')")
            Punch(t, 3, 2, "09:00", "13:00")
            Punch(t, 4, 2, "09:00", "13:00")
            Using f = OpenCard()
                ' Selecting section 2 loads its first staff, number 3.
                f.cmbSection.SelectedIndex = 1
                ' Holiday day 3: 4 × 1,000 × 10 % = 400 band premium.
                Assert.Equal(400, Yen(f.txtZoneUp))      ' own setting: the band premium on the holiday too
                f.lstStaff.SelectedIndex = 1
                ' Staff 4 follows the section's setting, so no band premium on the holiday. The
                ' holiday premium is 4 × 1,000 × 35 % = 1,400.
                Assert.Equal(0, Yen(f.txtZoneUp))
                Assert.Equal(1400, Yen(f.txtHoldayUp))
            End Using
        End Using
    End Sub

End Class
