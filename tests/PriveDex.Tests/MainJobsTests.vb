''' <summary>
''' The Main window's own jobs: 出勤・退勤 for the staff member picked in the list, 打刻確認,
''' 本日出勤一覧 with its CSV, 終了 with the exit backup, and the two links.
''' </summary>
<Collection("program")>
Public Class MainJobsTests

    ' 本店 closes on the 20th and rounds to quarter hours; 山田 has the password pw1.
    Private Shared Sub Seed(ByVal t As TestFolder)
        t.Execute("INSERT INTO mst_Section (SectionID, SectionName, closingDate, baseHowtoCalcSalary, sortOrder, cutInTime, cutOutTime) VALUES (1,'本店',20,1,1,'2000/01/01 00:00:00','2000/01/01 00:00:00')")
        ' 山田 comes first by both StaffID and sortOrder, so 山田 is the member picked and the
        ' buttons' punches go to StaffID 1; 鈴木 has an empty password.
        t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffName, PassWord, sortOrder) VALUES (1,1,'山田太郎','pw1',1),(2,1,'鈴木花子','',2)")
    End Sub

    ' A punch as the buttons write it: the time, and the working day it counts for.
    Private Shared Sub Punch(ByVal t As TestFolder, ByVal staff As Integer, ByVal type As Integer, ByVal time As Date)
        ' recordDate is the midnight of the time's own day, which is how the buttons book a punch
        ' when the change hour is 0.
        t.Execute("INSERT INTO data_RecordTime (StaffID, recordType, recordTime, recordDate) VALUES (" & staff & "," & type & "," & time.ToOADate.ToString & "," & time.Date.ToOADate.ToString & ")")
    End Sub

    ' The Main window with 本店 chosen, which lists its staff and picks the first; the change hour is
    ' what Main_Load reads from 基本設定 日付変更時間.
    Private Shared Function MainWithSection(ByVal changeHour As Integer) As Main
        Dim m As New Main
        m.cmbSection.Items.Add(New MyList("本店", 1, ""))
        m.cmbSection.SelectedIndex = 0
        ' Main is never shown here, so Main_Load does not run; the private intChangeDate is set by
        ' reflection in its place.
        GetType(Main).GetField("intChangeDate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(m, changeHour)
        Return m
    End Function

    <Fact>
    Public Sub ClockInBeforeTheChangeHourIsBookedOnThePreviousDay()
        Using t As New TestFolder()
            Seed(t)
            Dim seen As New List(Of String)
            ' A change hour one above the current hour puts now before it, so the clock-in counts
            ' for yesterday.
            Using m = MainWithSection(Now.Hour + 1)
                ' The confirm window is accepted and the closing message answered, and seen
                ' records both in that order.
                Using Answer(seen, Use(Of frmConfirmTime)(Sub(f) f.btnOK.PerformClick()), Ok)
                    Raise(m, "btnRecordStart_Click")
                End Using
            End Using
            Assert.Equal({"frmConfirmTime", "打刻登録しました"}, seen)
            Assert.Equal("1|0", t.Scalar("SELECT StaffID || '|' || recordType FROM data_RecordTime"))
            Assert.Equal(Now.Date.AddDays(-1).ToOADate, CDbl(t.Scalar("SELECT recordDate FROM data_RecordTime")))
            ' One minute is 1/1440 of a day in OLE Automation date units, so the stored time must
            ' lie within a minute of now.
            Assert.True(Math.Abs(Now.ToOADate - CDbl(t.Scalar("SELECT recordTime FROM data_RecordTime"))) < 1 / 1440.0)
        End Using
    End Sub

    <Fact>
    Public Sub ClockOutWithNoClockInIsWarnedAndBookedTodayOnOk()
        Using t As New TestFolder()
            Seed(t)
            Dim seen As New List(Of String)
            Dim notice As String = Nothing
            Using m = MainWithSection(0)
                Using Answer(seen, Use(Of frmConfirmTime)(Sub(f)
                                                              notice = f.lblNotice.Text
                                                              f.btnOK.PerformClick()
                                                          End Sub), Ok, Ok)
                    Raise(m, "btnRecordEnd_Click")
                End Using
            End Using
            Assert.Equal("出勤の打刻忘れがあります。", notice)
            Assert.Equal({"frmConfirmTime", "出勤の打刻忘れがあります。後でタイムカード画面で出勤を修正してください。", "打刻登録しました"}, seen)
            Assert.Equal("1|1", t.Scalar("SELECT StaffID || '|' || recordType FROM data_RecordTime"))
            Assert.Equal(Now.Date.ToOADate, CDbl(t.Scalar("SELECT recordDate FROM data_RecordTime")))
        End Using
    End Sub

    <Fact>
    Public Sub ARepeatedClockInIsDroppedOnCancelAndTheClockOutAfterItIsNotWarned()
        Using t As New TestFolder()
            Seed(t)
            ' This is three hours before today's midnight, so Punch books it on yesterday.
            Dim clockIn = Now.Date.AddHours(-3)
            Punch(t, 1, 0, clockIn)
            Dim notices As New List(Of String)
            Dim seen As New List(Of String)
            Using m = MainWithSection(0)
                Using Answer(seen, Use(Of frmConfirmTime)(Sub(f)
                                                              notices.Add(f.lblNotice.Text)
                                                              f.btnOK.PerformClick()
                                                          End Sub), Box(DialogResult.Cancel))
                    Raise(m, "btnRecordStart_Click")
                End Using
                Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime"))
                Using Answer(seen, Use(Of frmConfirmTime)(Sub(f)
                                                              notices.Add(f.lblNotice.Text)
                                                              f.btnOK.PerformClick()
                                                          End Sub), Ok)
                    Raise(m, "btnRecordEnd_Click")
                End Using
            End Using
            ' The first notice quotes the earlier clock-in's time; the second is empty because
            ' that clock-in is still open when the clock-out is made.
            Assert.Equal({"前回の出勤が" & clockIn.ToString("MM月dd日HH時mm分") & "に打刻されています。", ""}, notices)
            Assert.StartsWith("前回の出勤が", seen(1))
            Assert.Equal("0,1", t.Scalar("SELECT group_concat(recordType) FROM (SELECT recordType FROM data_RecordTime ORDER BY recordTime)"))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoStaffMemberPickedThePunchAndCheckButtonsAreRefused()
        Using t As New TestFolder()
            Seed(t)
            Dim seen As New List(Of String)
            Using m As New Main
                ' No section is chosen here, so the staff list is empty, and each handler shows
                ' one refusal and nothing more.
                For Each handler In {"btnRecordStart_Click", "btnRecordEnd_Click", "Button9_Click"}
                    Using Answer(seen, Ok)
                        Raise(m, handler)
                    End Using
                Next
            End Using
            Assert.Equal(Enumerable.Repeat("従業員が選択されていません。", 3), seen)
            Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime"))
        End Using
    End Sub

    <Fact>
    Public Sub CheckPunchesTakesOnlyTheOwnPasswordAndShowsTheCurrentPeriodRounded()
        Using t As New TestFolder()
            Seed(t)
            Punch(t, 1, 0, Now.Date.AddHours(9).AddMinutes(7))
            Punch(t, 1, 1, Now.Date.AddHours(17).AddMinutes(52))
            ' closing day 20: the period holding today runs from the 21st to the 20th
            Dim from = If(Now.Day <= 20, Now.Date.AddMonths(-1), Now.Date)
            from = New Date(from.Year, from.Month, 21)
            Dim seen As New List(Of String)
            Dim shown As New List(Of String)
            Using m = MainWithSection(0)
                Using Answer(seen,
                             Use(Of frmLogIn)(Sub(f)
                                                  ' The wrong password opens a message box while this
                                                  ' action is still running; the queue's next step,
                                                  ' Ok, closes it, and the action then goes on to the
                                                  ' right password.
                                                  f.txtPass.Text = "xx"
                                                  f.btnOK.PerformClick()
                                                  f.txtPass.Text = "pw1"
                                                  f.btnOK.PerformClick()
                                              End Sub), Ok,
                             Use(Of frmChkTimeCard)(Sub(f)
                                                        ' The grid has one row per day from the period's
                                                        ' first day, so today's index is the number of days
                                                        ' since from; from the 21st to the 5th after a
                                                        ' 31-day month gives 15.
                                                        Dim row = f.grdTimeCard.Rows((Now.Date - from).Days)
                                                        shown.Add(f.lblIndicateDate.Text)
                                                        ' The first four cells are the day number, the
                                                        ' clock-in and clock-out as punched, and the hours
                                                        ' worked.
                                                        shown.Add(String.Join(" ", Enumerable.Range(0, 4).Select(Function(i) row.Cells(i).Value)))
                                                        ' btnPre steps to the previous period, and the two
                                                        ' btnNext clicks then land on the period after the
                                                        ' current one.
                                                        f.btnPre.PerformClick()
                                                        shown.Add(f.lblIndicateDate.Text)
                                                        f.btnNext.PerformClick()
                                                        f.btnNext.PerformClick()
                                                        shown.Add(f.lblIndicateDate.Text)
                                                        f.btnClose.PerformClick()
                                                    End Sub))
                    Raise(m, "Button9_Click")
                End Using
            End Using
            ' Only the login window, the one wrong-password message and the time card appear; the
            ' right password brings no message.
            Assert.Equal({"frmLogIn", "パスワードが違います。", "frmChkTimeCard"}, seen)
            ' period(n) is the range n periods from the current one: its first day through the day
            ' before the next period's first day.
            Dim period = Function(months As Integer) from.AddMonths(months).ToString("yyyy/MM/dd") & "～" & from.AddMonths(months + 1).AddDays(-1).ToString("yyyy/MM/dd")
            ' 09:07 rounds up to 09:15 and 17:52 down to 17:45
            Assert.Equal({period(0), Now.Day & " 09:07 17:52 8.50", period(-1), period(1)}, shown)
        End Using
    End Sub

    <Fact>
    Public Sub TodaysAttendanceShowsTheSectionsPunchesOfTheDayAndWritesThemToCsv()
        Using t As New TestFolder()
            Seed(t)
            ' The punches are yesterday's, and btnPreDaySales moves the form's date back one day
            ' to reach them.
            Dim day = Now.Date.AddDays(-1)
            Punch(t, 1, 0, day.AddHours(9).AddMinutes(7))
            Punch(t, 1, 1, day.AddHours(17).AddMinutes(52))
            Dim csv = Path.Combine(t.Path, "today.csv")
            Dim seen As New List(Of String)
            Using f As New frmTodayTimeCard
                f.Show()
                Raise(f, "btnPreDaySales_Click")
                Assert.Equal(day, f.dtpSalesDate.Value.Date)
                ' Both staff get a row; 鈴木 has no punches, so only the joining spaces remain
                ' between that row's empty visible cells.
                Assert.Equal({"山田太郎 09:07 17:52 8.50", "鈴木花子   "},
                             f.grdMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.Visible).Select(Function(c) c.FormattedValue))))
                Using Answer(seen, FileName(csv), Ok)
                    Raise(f, "btnCSV_Click")
                End Using
            End Using
            Assert.Equal("ファイルを作成しました", seen.Last)
            ' Mono's FileOpen writes UTF-8
            Assert.Equal({"""従業員名"",""出勤1"",""退勤1"",""実労1"",", """山田太郎"",""09:07"",""17:52"",""8.50"",", """鈴木花子"","""","""","""","},
                         File.ReadAllLines(csv, Text.Encoding.GetEncoding(932)))
        End Using
    End Sub

    <Fact>
    Public Sub ExitCopiesTheDatabaseIntoTheBackupFolder()
        Using t As New TestFolder()
            Seed(t)
            Dim folder = Path.Combine(t.Path, "bk")
            Directory.CreateDirectory(folder)
            ' The backup folder is the base_Basic row named バックアップフォルダ, pointed here at a fresh
            ' folder inside the test folder.
            t.Execute("INSERT INTO base_Basic (ItemName, ItemValue) VALUES ('バックアップフォルダ','" & folder & "')")
            ' pbl_strAppPath is shared program state, so it is put back in Finally even if the
            ' exit job throws.
            Dim appPath = pbl_strAppPath
            ' the program runs from its working folder, where bssift.db lies
            pbl_strAppPath = t.Path
            Try
                Using m As New Main
                    Raise(m, "btnEnd_Click")
                End Using
                ' takes the quit message Application.Exit posts, which would end the next test's dialogs
                Application.DoEvents()
            Finally
                pbl_strAppPath = appPath
            End Try
            ' The exit backup is a byte-for-byte copy of bssift.db named bssift.bak.
            Assert.Equal(File.ReadAllBytes(Path.Combine(t.Path, "bssift.db")), File.ReadAllBytes(Path.Combine(folder, "bssift.bak")))
        End Using
    End Sub

    <Fact>
    Public Sub TheLinksHandTheirAddressToTheDesktopsOpener()
        Using t As New TestFolder()
            ' a stand-in xdg-open that notes what it is given
            Dim bin = Path.Combine(t.Path, "bin")
            Directory.CreateDirectory(bin)
            Dim opened = Path.Combine(t.Path, "opened.txt")
            ' The script appends its first argument as a line to opened.txt, one line per link.
            File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & opened & "'" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
            Dim oldPath = Environment.GetEnvironmentVariable("PATH")
            ' Putting bin first in PATH makes this script the xdg-open that is found when the
            ' program opens an address.
            Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
            Try
                Using m As New Main
                    m.GetType().GetMethod("linkHowTo_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, New Object() {Nothing, Nothing})
                    m.GetType().GetMethod("linkChildDownlod_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, New Object() {Nothing, Nothing})
                End Using
                ' The opener runs as another process, so the test polls up to 50 times at 100 ms,
                ' five seconds in all, for both lines.
                For i = 1 To 50
                    If File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 2 Then Exit For
                    Threading.Thread.Sleep(100)
                Next
            Finally
                Environment.SetEnvironmentVariable("PATH", oldPath)
            End Try
            ' Sorting by Contains("kn_net") descending puts that line first (True before False),
            ' whichever process wrote first.
            Assert.Equal({"http://www.vendor.example/kn_net.htm", "http://files.vendor.example/PriveDexChild/PriveDexChildSetUp.zip"}, File.ReadAllLines(opened).OrderByDescending(Function(s) s.Contains("kn_net")))
        End Using
    End Sub

    ' 旧データ取込 (behind the purchase check) reads each department's meibo.dat: a count, a
    ' 140-line record per staff member, then blocks of one entry per staff member.
    <Fact>
    Public Sub AnOldStaffFileWhoseDayPatternsCannotBeReadKeepsTheStaffAndSaysSo()
        Using t As New TestFolder()
            ' Every one of the 140 fields starts as 1, and only the fields the assertions depend
            ' on are changed.
            Dim rec = Enumerable.Repeat("1", 140).ToArray
            rec(1) = "7"
            ' Field 1 becomes the StaffID, 7, and fields 15 to 17 give the year, month and day of
            ' incomeDate.
            rec(15) = "2010" : rec(16) = "4" : rec(17) = "1"
            rec(18) = "50" : rec(51) = "0"
            ' its Windows name, as the import asks for it
            File.WriteAllLines("c:\bssift\本店\meibo.dat", {"1"}.Concat(rec).Concat({"x"}), Text.Encoding.GetEncoding(932))
            Dim seen As New List(Of String)
            Using m As New Main
                ' These parallel arrays name the one department, 本店, and give it SectionID 1, the
                ' value asserted below.
                GetType(Main).GetField("SecIDs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(m, New Integer() {1})
                GetType(Main).GetField("SectionNames", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(m, New String() {"本店"})
                Using Answer(seen, Ok)
                    m.GetType().GetMethod("getStaff", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, Nothing)
                End Using
            End Using
            Assert.Equal("1|2010/04/01|1975/01/01", t.Scalar("SELECT SectionID || '|' || incomeDate || '|' || BirthDay FROM mst_Staff WHERE StaffID = 7"))
            ' There is exactly one message, the warning about 本店's data, and the staff row is kept
            ' regardless.
            Assert.Equal({"本店の従業員データの取り込みに失敗している可能性がありますので、「従業員マスタ」のところで設定を見直して下さい。"}, seen)
        End Using
    End Sub

    <Fact>
    Public Sub TheClockButtonsLieInsideTheMainWindowOnceItIsUp()
        Using t As New TestFolder()
            Seed(t)
            Using m As New Main
                m.Show()
                ' The failure message shows both values when the panel spills below the client
                ' area.
                Assert.True(m.pnlSetTime.Bottom <= m.ClientSize.Height, m.pnlSetTime.Bottom & " > " & m.ClientSize.Height)
                Assert.True(m.lstStaff.Bottom < m.pnlSetTime.Top)
                m.Close()
            End Using
        End Using
    End Sub

End Class
