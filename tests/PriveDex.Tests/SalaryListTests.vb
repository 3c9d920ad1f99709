''' <summary>
''' The salary lists: 給料一覧 (frmSaralyList), 期間給料一覧 (frmSpanSalaryList), 本日給料一覧
''' (frmTodaySaraly) and the extra closing days (frmSaralyDateFromSecond).
''' 本店 and 支店 close at month end; 本店 uses per-band premiums (band 00:00: +10 %, Saturday +20 %)
''' and does not add the band premium on Saturdays. 佐藤 (本店) has her own bands and does add it;
''' 鈴木 (本店) uses the section's. 山田 (code 001) is on both sections' staff. All earn 1,000 an hour.
''' This month: 鈴木 works the first Saturday 09-17, 佐藤 and 鈴木 the Monday after 09-13.
''' Last month is closed for everyone (data_ReciptSaraly with 交通費 and deductions).
''' </summary>
<Collection("program")>
Public Class SalaryListTests

    Private ReadOnly month1 As Date = New Date(Now.Year, Now.Month, 1)
    Private ReadOnly prevEnd As Date = month1.AddDays(-1)
    ''' <summary>
    ''' This is the first Saturday of the month. For example, if the 1st is a Wednesday, (7 + 6 − 3)
    ''' Mod 7 = 3 days later gives the 4th. If the 1st is a Saturday, the result is 0, so the 1st
    ''' itself.
    ''' </summary>
    Private ReadOnly sat As Date = month1.AddDays((7 + DayOfWeek.Saturday - month1.DayOfWeek) Mod 7)

    Private Sub Seed(ByVal t As TestFolder)
        For Each s In {"1,'本店',1", "2,'支店',2"}
            ' Both sections close on the 31st and pay on the 25th, with useDetailUpPat 1 and
            ' addUsualUpWithHoliday 0.
            t.Execute("INSERT INTO mst_Section (SectionID,SectionName,sortOrder,closingDate,salaryDate,useDetailUpPat,addUsualUpWithHoliday,cutInTime,cutOutTime) VALUES (" & s & ",31,25,1,0,'2000/01/01 00:00:00','2000/01/01 00:00:00')")
        Next
        t.Execute("INSERT INTO mst_Classify (ClassifyID,SectionID,ClassifyName,sortOrder) VALUES (1,1,'パート',1),(2,1,'アルバイト',2)")
        t.Execute("INSERT INTO mst_Staff (StaffID,SectionID,ClassifyID,StaffCode,StaffName,sortOrder,UseStaffTimeZone,addUsualUpWithHoliday) VALUES " &
                  "(1,1,1,'002','佐藤',1,1,1),(2,1,2,'003','鈴木',2,0,0),(4,1,1,'001','山田',3,0,0),(3,2,0,'001','山田',1,0,0)")
        ' Each rate applies from appDate 0, the OLE Automation zero date, so 1,000 an hour holds
        ' for every date used here.
        t.Execute("INSERT INTO data_Salary (StaffID,appDate,salary) VALUES (1,0,1000),(2,0,1000),(3,0,1000),(4,0,1000)")
        ' The first row is 本店's band from minute 0 (+10, Saturday +20). The second is the same
        ' band kept as 佐藤's own.
        t.Execute("INSERT INTO data_TimeBand (SectionID,StaffID,startTime,upValue,SaturdayUpValue) VALUES (1,0,0,10,20),(0,1,0,10,20)")
        Punch(t, 2, sat, "09:00", "17:00")
        Punch(t, 1, sat.AddDays(2), "09:00", "13:00")
        Punch(t, 2, sat.AddDays(2), "09:00", "13:00")
        ' last month, closed: StaffID, base, zone, holiday, days, hours, 交通費 a day, deduction item, amount, tax
        For Each r In {"1,10000,1000,0,2,10,500,5,100,50", "2,8000,0,1600,1,8,500,2,3000,0", "4,3000,0,0,1,3,500,0,0,0", "3,5000,0,0,1,5,500,0,0,0"}
            Dim v = r.Split(","c)
            t.Execute("INSERT INTO data_ReciptSaraly (StaffID,SaralyCloseDate,BaseSaraly,ZoneUpSaraly,HolydayUpSaraly,totalDays,totalHours,totalTeateAll,totalKoujoAll,totalKoujoForTax,SyotokuTax) VALUES (" &
                      String.Join(",", v(0), prevEnd.ToOADate, v(1), v(2), v(3), v(4), v(5), CInt(v(6)) * CInt(v(4)), v(8), v(8), v(9)) & ")")
            ' the staff's items (forBaseFlg 1) and their amounts at the close (forBaseFlg 0)
            For Each b In {"1,0", "0," & prevEnd.ToOADate}
                t.Execute("INSERT INTO data_SalaryForItem (StaffID,SalaryItemID,salary,forBaseFlg,appDate) VALUES (" & v(0) & ",1," & v(6) & "," & b & ")")
                If v(7) <> "0" Then t.Execute("INSERT INTO data_SalaryForItem (StaffID,SalaryItemID,salary,forBaseFlg,appDate) VALUES (" & v(0) & "," & v(7) & "," & v(8) & "," & b & ")")
            Next
        Next
    End Sub

    Private Sub Punch(ByVal t As TestFolder, ByVal staff As Integer, ByVal d As Date, ByVal inTime As String, ByVal outTime As String)
        ' recordType 0 is the clock-in and 1 the clock-out. recordTime is the OLE Automation value
        ' of the day and time, and recordDate is that of the day alone.
        For Each p In {Tuple.Create(0, inTime), Tuple.Create(1, outTime)}
            t.Execute("INSERT INTO data_RecordTime (StaffID,recordType,recordTime,recordDate) VALUES (" & staff & "," & p.Item1 & "," &
                      CDate(d.ToString("yyyy/MM/dd") & " " & p.Item2).ToOADate.ToString & "," & d.ToOADate.ToString & ")")
        Next
    End Sub

    Private Function Cell(ByVal g As DataGridView, ByVal row As Integer, ByVal col As String) As String
        ' Convert.ToString turns a null or DBNull cell into "", so empty cells compare as "".
        Return Convert.ToString(g.Rows(row).Cells(col).Value)
    End Function

    <Fact>
    Public Sub SalaryListShowsLastMonthsClosedPayWithItemsAndTotals()
        Using t As New TestFolder
            Seed(t)
            Using f = Open(Of frmSaralyList)()
                f.btnPre.PerformClick()
                ' prevEnd.AddDays(1 − prevEnd.Day) is the first day of last month. The label
                ' therefore spans that whole closed month.
                Assert.Equal(prevEnd.AddDays(1 - prevEnd.Day).ToString("yyyy/MM/dd") & "～" & prevEnd.ToString("yyyy/MM/dd"), f.lblIndicateDate.Text)
                Assert.Equal({"佐藤", "鈴木", "山田"}, f.grdMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("StaffName").Value)))
                ' 佐藤: 交通費 500 x 2 days, 雇用保険 100; 10000 + 1000 + 1000 - 100 - 50 tax
                Assert.Equal("1000", Cell(f.grdMain, 0, "SI1"))
                Assert.Equal("100", Cell(f.grdMain, 0, "SI5"))
                ' 10000 base + 1000 zone + 1000 交通費 − 100 deduction − 50 tax = 11850.
                Assert.Equal("11850", Cell(f.grdMain, 0, "総支給額"))
                ' The total row adds the three 本店 staff: 10000 + 8000 + 3000 = 21000.
                Assert.Equal("21000", Cell(f.grdTotal, 0, "BaseSaraly"))
                ' all sections: 山田 of both sections is one row, by staff code
                f.cmbSection.SelectedIndex = f.cmbSection.Items.Count - 1
                f.btnPre.PerformClick()
                ' With all sections chosen, 山田's rows from both sections become one row, listed in
                ' staff code order 001, 002, 003. Their base pay adds up to 3000 + 5000 = 8000,
                ' and their 交通費 to 500 + 500.
                Assert.Equal({"山田", "佐藤", "鈴木"}, f.grdMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("StaffName").Value)))
                Assert.Equal("8000", Cell(f.grdMain, 0, "BaseSaraly"))
                Assert.Equal("1000", Cell(f.grdMain, 0, "SI1"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SalaryListWorksOutThisMonthFromPunchesWithEachOnesSaturdayRule()
        Using t As New TestFolder
            Seed(t)
            Using f = Open(Of frmSaralyList)()
                Dim g = f.grdMikakutei
                Assert.Equal({"佐藤", "鈴木", "山田"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("StaffName").Value)))
                ' 佐藤 worked 4 hours on Monday: 4000 base, 10 % band premium 400, and nothing for a
                ' holiday.
                Assert.Equal("4000|400|0", Cell(g, 0, "基本給") & "|" & Cell(g, 0, "割増") & "|" & Cell(g, 0, "休日割増"))
                ' 鈴木 follows the section: no band premium on the Saturday, +20 % for it
                Assert.Equal("12|12000|400|1600|14000", Cell(g, 1, "労働時間") & "|" & Cell(g, 1, "基本給") & "|" & Cell(g, 1, "割増") & "|" & Cell(g, 1, "休日割増") & "|" & Cell(g, 1, "salaly"))
                ' 4400 for 佐藤 plus 14000 for 鈴木 gives 18,400. 山田 has no punches this month.
                Assert.Equal("\18,400", f.lblTotalSalaly.Text)
                ' closed staff are left out
                f.btnPre.PerformClick()
                Assert.Equal(0, g.Rows.Count)
                ' 山田 closed in 支店 and not in 本店: only 本店's punches count
                Punch(t, 4, sat.AddDays(3), "09:00", "11:00")
                Punch(t, 3, sat.AddDays(3), "09:00", "13:00")
                ' This closing row at this month's end closes only 支店's 山田 (StaffID 3). His 4
                ' hours drop out, and the 本店 山田 (StaffID 4) shows 2 hours.
                t.Execute("INSERT INTO data_ReciptSaraly (StaffID,SaralyCloseDate) VALUES (3," & month1.AddMonths(1).AddDays(-1).ToOADate & ")")
                f.btnNext.PerformClick()
                f.cmbSection.SelectedIndex = 2
                Assert.Equal("2", CStr(g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("StaffName").Value) = "山田").Cells("労働時間").Value))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SalaryListCsvHoldsTheClosedPayInTheSystemCodePage()
        Using t As New TestFolder
            Seed(t)
            Dim csv As String = IO.Path.Combine(t.Path, "list.csv")
            Using f = Open(Of frmSaralyList)()
                f.btnPre.PerformClick()
                WithDialogs(Sub() f.btnCSV.PerformClick(), Sub(d) SaveAs(d, csv))
            End Using
            Dim lines = File.ReadAllLines(csv, Text.Encoding.GetEncoding(932))
            Assert.StartsWith("""従業員名"",""労働日数"",""労働時間"",""基本給"",", lines(0))
            Dim sato = lines.Single(Function(l) l.StartsWith("""佐藤"""))
            ' 佐藤's row starts with 2 days, 10 hours, base 10000 and zone 1000, all from last
            ' month's closing row.
            Assert.StartsWith("""佐藤"",""2"",""10"",""10000"",""1000"",""0"",""0"",""1000"",", sato)
            Assert.EndsWith(",""11850"",", sato)
        End Using
    End Sub

    <Fact>
    Public Sub SlipsPrintTwoToAPageOrOneEachAsSavedForTheSection()
        Using t As New TestFolder
            Seed(t)
            Dim pdfDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
            ' Only PDF files that appear after this snapshot are counted, so output left over from
            ' earlier runs cannot satisfy the checks.
            Dim before = If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf"), New String() {})
            Using f = Open(Of frmSaralyList)()
                f.btnPre.PerformClick()
                WithDialogs(Sub() f.btnPrintRecipt.PerformClick(), Sub(d) SaveAs(d, ""))
                f.chkEachPrint.Checked = True
                ' The first print puts two slips on a page, so the three slips fill 2 pages. With
                ' chkEachPrint set, they fill 3 pages.
                WithDialogs(Sub() f.btnPrintRecipt.PerformClick(), Sub(d) SaveAs(d, ""))
            End Using
            Assert.Equal(1L, t.Scalar("SELECT printeachPaper FROM mst_Section WHERE SectionID = 1"))
            Using f = Open(Of frmSaralyList)()
                Assert.True(f.chkEachPrint.Checked)
            End Using
            ' cups-pdf writes the files a moment after the jobs are queued: 3 slips on 2 pages, then on 3
            Dim counts As New List(Of String)
            For i As Integer = 1 To 60
                ' Code page 28591 maps each byte to one character, so the PDF's "/Count n" page
                ' count can be read as text. Polling 60 times at 500 ms allows about 30 seconds.
                counts = Directory.GetFiles(pdfDir, "*.pdf").Except(before).Select(Function(p) Text.RegularExpressions.Regex.Match(File.ReadAllText(p, Text.Encoding.GetEncoding(28591)), "/Count (\d+)").Groups(1).Value).ToList()
                If counts.Contains("2") AndAlso counts.Contains("3") Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.Contains("2", counts)
            Assert.Contains("3", counts)
        End Using
    End Sub

    <Fact>
    Public Sub SpanListShowsEachCloseOrEachPersonsTotalsAndSavesTheRange()
        Using t As New TestFolder
            Seed(t)
            Dim prev1 As Date = month1.AddMonths(-1)
            ' The shared span globals are set before the form opens: from last month to this
            ' month.
            pbl_YearSpanFrom = prev1.Year : pbl_MonthSpanFrom = prev1.Month : pbl_YearSpanTo = Now.Year : pbl_MonthSpanTo = Now.Month
            Using f = Open(Of frmSpanSalaryList)()
                ' 佐藤: one row per closing date, last month's filled
                Assert.Equal({prevEnd.ToString("yyyy/MM/dd"), month1.AddMonths(1).AddDays(-1).ToString("yyyy/MM/dd")}, f.grdMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("タイトル").Value)))
                Assert.Equal("10000|1000|11850", Cell(f.grdMain, 0, "基本給") & "|" & Cell(f.grdMain, 0, "SI1") & "|" & Cell(f.grdMain, 0, "総支給額"))
                ' 山田, on both sections' staff: both closes' items, as their totals
                f.cmbSection.SelectedIndex = 2
                ' The staff entry with code 001 is chosen after switching the section list to
                ' index 2. It gives 山田's two closes added together: 3000 + 5000 base and 500 + 500
                ' for SI1.
                f.lstStaff.SelectedItem = f.lstStaff.Items.Cast(Of MyList).First(Function(it) it.code = "001")
                Assert.Equal("8000|1000", Cell(f.grdMain, 0, "基本給") & "|" & Cell(f.grdMain, 0, "SI1"))
                f.cmbSection.SelectedIndex = 0
                f.chkSumByStaff.Checked = True
                Assert.Equal({"佐藤", "鈴木", "山田"}, f.grdMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("タイトル").Value)))
                ' Row 1 is 鈴木. SI2 carries the 3000 deduction written as item 2 for him.
                Assert.Equal("8000|3000", Cell(f.grdMain, 1, "基本給") & "|" & Cell(f.grdMain, 1, "SI2"))
                ' the next period has nothing closed yet, and is saved
                f.btnNext.PerformClick()
                ' btnNext shifts the span one month forward, to a period with nothing closed, so
                ' the cells are blank.
                Assert.Equal("", Cell(f.grdMain, 0, "基本給"))
            End Using
            Dim nxt As Date = month1.AddMonths(1)
            Dim setup = File.ReadAllLines(pbl_strIniFilePath, Text.Encoding.GetEncoding(932))
            Assert.Contains("pbl_YearSpanFrom=" & nxt.Year, setup)
            Assert.Contains("pbl_MonthSpanFrom=" & nxt.Month, setup)
            ' Only the month of the end is checked. It must be the month after nxt, the new start.
            Assert.Contains("pbl_MonthSpanTo=" & nxt.AddMonths(1).Month, setup)
        End Using
    End Sub

    <Fact>
    Public Sub TodayListShowsADaysPayWithSubtotalsPerEmploymentType()
        Using t As New TestFolder
            Seed(t)
            Using f = Open(Of frmTodaySaraly)()
                f.dtpSalesDate.Value = sat.AddDays(2)
                Dim rows = f.grdMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))).ToList()
                ' Each staff row is followed by a 合計 row for that employment type. パート (佐藤) comes
                ' before アルバイト (鈴木), each with 4 hours, 4,000 base and 400 band premium.
                Assert.Equal({"002|佐藤|パート|4.00|.00|.00|\4,000|\400|\", "|合計|パート|4.00|.00|.00|\4,000|\400|\",
                              "003|鈴木|アルバイト|4.00|.00|.00|\4,000|\400|\", "|合計|アルバイト|4.00|.00|.00|\4,000|\400|\"}, rows)
                f.dtpSalesDate.Value = sat
                ' On the Saturday only 鈴木 worked. The 8 hours give a 1,600 weekend premium, and
                ' the band premium column stays empty.
                Assert.Equal("\1,600", Cell(f.grdMain, 0, "土日割増"))
                Assert.Equal("\", Cell(f.grdMain, 0, "割増給"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EditingAnExtraClosingDayKeepsTheEdit()
        Using t As New TestFolder
            Seed(t)
            t.Execute("INSERT INTO data_SectionDate (SectionID,CloseDay,SaralyDay) VALUES (1,15,28)")
            ' selectedSectionID is set before Show, so the grid loads section 1's extra closing
            ' day.
            Using f As New frmSaralyDateFromSecond With {.selectedSectionID = 1}
                f.Show()
                ' DoEvents lets pending window messages run before the grid is edited.
                Application.DoEvents()
                For Each e In {Tuple.Create("CloseDay", "10"), Tuple.Create("SaralyDay", "20")}
                    f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells(e.Item1)
                    f.DataGridView1.BeginEdit(True)
                    ' The new value is typed into the editing control, and EndEdit commits it, as
                    ' a user's edit would be.
                    f.DataGridView1.EditingControl.Text = e.Item2
                    f.DataGridView1.EndEdit()
                Next
            End Using
            ' The single stored row now holds the two edited values, 10 and 20, instead of 15 and
            ' 28.
            Assert.Equal("1|10|20", t.Scalar("SELECT group_concat(SectionID || '|' || CloseDay || '|' || SaralyDay) FROM data_SectionDate"))
        End Using
    End Sub

End Class
