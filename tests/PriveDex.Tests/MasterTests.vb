''' <summary>
''' The master screens: 基本設定, 部署別マスタ設定, 手当・控除マスタ設定, 給料計算設定, 従業員マスタ and
''' カレンダー設定, each worked through its own buttons and the dialogs they open.
''' </summary>
<Collection("program")>
Public Class MasterTests

    ' The lists mdlMain.Main sets up before the Main window: pattern symbols, 干支, commute kinds.
    Shared Sub New()
        patSymbolSuu = 3 : patSymbol = {"○", "●", "◎"}
        etoStrSuu = 12 : etoStr = {"ねずみ", "うし", "とら", "うさぎ", "たつ", "へび", "うま", "ひつじ", "さる", "とり", "いぬ", "いのしし"}
        howTotuukinSuu = 4 : howToTuukin = {"車", "電車・バス等", "送迎", "その他"}
    End Sub

    ''' <summary>
    ''' Gives every test that calls it two sections, 本店 as SectionID 1 and 支店 as SectionID 2, in
    ''' that sort order. The tests' queries on SectionID 1 and their expected list positions depend
    ''' on this.
    ''' </summary>
    Private Shared Sub Seed(ByVal t As TestFolder)
        t.Execute("INSERT INTO mst_Section (SectionID, SectionName, sortOrder, cutInTime, cutOutTime) VALUES (1,'本店',1,'2000/01/01 00:00:00','2000/01/01 00:00:00'),(2,'支店',2,'2000/01/01 00:00:00','2000/01/01 00:00:00')")
    End Sub

    ' Types a name into frmJPInput and presses OK.
    Private Shared Function Named(ByVal name As String) As Func(Of Form, Boolean)
        ' The returned handler is handed to Answer, so that the next frmJPInput opened by a click
        ' gets the name typed in and is closed with OK.
        Return Use(Of frmJPInput)(Sub(d)
                                      d.txtMain.Text = name
                                      d.btnOK.PerformClick()
                                  End Sub)
    End Function

    <Fact>
    Public Sub BasicSettingsLookUpThePostcodeAndSaveOnlyWithTheSamePasswordTwice()
        Using t As New TestFolder()
            ' A KEN_ALL.CSV has no header: its first line is a postcode like the rest.
            File.WriteAllLines("ken.csv", {"01101,""060  "",""0600000"",""ﾎｯｶｲﾄﾞｳ"",""ｻｯﾎﾟﾛｼ"",""ｲｶﾆ"",""北海道"",""札幌市中央区"",""以下に掲載がない場合"",0,0,0,0,0,0",
                                           "13101,""100  "",""1000001"",""ﾄｳｷｮｳﾄ"",""ﾁﾖﾀﾞｸ"",""ﾁﾖﾀﾞ"",""東京都"",""千代田区"",""千代田"",0,0,0,0,0,0"}, Text.Encoding.GetEncoding(932))
            Assert.True(New clsMkSQL().PostCode("ken.csv"))
            Dim seen As New List(Of String)
            Try
                Using f As New SetUp
                    f.Show()
                    ' A freshly opened 基本設定 form shows "0" in lblDayChange before anything is
                    ' typed.
                    Assert.Equal("0", f.lblDayChange.Text)
                    f.txtPost.Text = "060-0000"
                    f.Button1.PerformClick()
                    f.txtName.Text = "テスト商店"
                    f.chkUsePass.Checked = True
                    f.txtPass1.Text = "abc"
                    f.txtPass2.Text = "abd"
                    Using Answer(seen, Box(DialogResult.OK))
                        f.btnOK.PerformClick()
                    End Using
                    Assert.True(f.Visible)
                    f.txtPass2.Text = "abc"
                    f.btnOK.PerformClick()
                End Using
                Assert.Equal({"パスワードが上下で異なっています"}, seen)
                Assert.Equal(2L, t.Scalar("SELECT COUNT(*) FROM ZipCode"))
                ' The outer group_concat has no ORDER BY of its own, so the inner ORDER BY
                ' ItemName DESC fixes the joined order. The third characters of the item names are
                ' 都, 市 and 名, which sort descending in that order. That gives 都道府県, then 市町村, then
                ' 会社名.
                Assert.Equal("北海道|札幌市中央区|テスト商店", t.Scalar("SELECT group_concat(ItemValue, '|') FROM (SELECT ItemValue FROM base_Basic WHERE ItemName IN ('会社都道府県','会社市町村','会社名') ORDER BY ItemName DESC)"))
                ' The ini file is read in code page 932, the same encoding used to write the
                ' KEN_ALL file.
                Dim ini = File.ReadAllText(pbl_strIniFilePath, Text.Encoding.GetEncoding(932))
                Assert.Contains("PassWord=abc", ini)
                Assert.Contains("passUse=1", ini)
            Finally
                ' PassWord and passUse are shared state. Clearing them here keeps the other tests
                ' in the "program" collection from starting with a password switched on.
                PassWord = "" : passUse = 0
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SectionsClassesAndPatternsAreAddedEditedAndReordered()
        Using t As New TestFolder()
            Dim seen As New List(Of String)
            Using f As New frmMasterBySection
                f.Show()
                For Each n In {"本店", "支店"}
                    Using Answer(seen, Named(n))
                        f.btnAdd.PerformClick()
                    End Using
                Next
                f.lstSection.SelectedIndex = 0
                Using Answer(seen, Named("パート"))
                    f.btnAddClass.PerformClick()
                End Using
                For Each n In {"早番", "遅番"}
                    Using Answer(seen, Named(n))
                        f.btnAddPat.PerformClick()
                    End Using
                Next
                ' After each add, the new pattern becomes the selection. So 遅番 is the current
                ' item, and the update and move below act on it.
                Assert.Equal("遅番", f.lstPat.Text)
                f.nudSttHour.Value = 9
                f.nudSttMinute.Value = 30
                f.btnUpdatePat.PerformClick()
                f.btnTopPat.PerformClick()
                f.lstSection.SelectedIndex = 1
                f.txtSectionName.Text = "駅前店"
                f.nudCloseDate.Value = 20
                f.btnUpdateSection.PerformClick()
                f.btnUpSection.PerformClick()
            End Using
            Assert.Equal("駅前店:20,本店:31", t.Scalar("SELECT group_concat(SectionName || ':' || closingDate) FROM (SELECT * FROM mst_Section ORDER BY sortOrder)"))
            Assert.Equal("1:パート", t.Scalar("SELECT SectionID || ':' || ClassifyName FROM mst_Classify"))
            Assert.Equal("遅番 2000/01/01 09:30:00,早番 2000/01/01 00:00:00", t.Scalar("SELECT group_concat(WorkPatName || ' ' || StartTime) FROM (SELECT * FROM mst_WorkPat WHERE SectionID = 1 ORDER BY sortOrder)"))
        End Using
    End Sub

    <Fact>
    Public Sub DeletingASectionAsksFirstAndTheExtraClosingDaysLabelFollowsTheChosenSection()
        Using t As New TestFolder()
            Seed(t)
            t.Execute("INSERT INTO data_SectionDate (SectionID, CloseDay, SaralyDay) VALUES (1,15,25)")
            t.Execute("INSERT INTO mst_Classify (ClassifyID, SectionID, ClassifyName) VALUES (1,2,'パート')")
            Dim seen As New List(Of String)
            Using f As New frmMasterBySection
                f.Show()
                ' With section 1 selected, the label reports one extra closing day. Choosing
                ' section 2, which has no data_SectionDate row, empties it.
                Assert.Equal("別途1回の締め日", f.lblSecondDay.Text)
                f.lstSection.SelectedIndex = 1
                Assert.Equal("", f.lblSecondDay.Text)
                ' The two answers are used in order. The first confirmation gets No, so nothing is
                ' deleted. The second gets Yes, so section 2 (still selected) is removed.
                Using Answer(seen, Box(DialogResult.No), Box(DialogResult.Yes))
                    f.btnDeleteSection.PerformClick()
                    f.btnDeleteSection.PerformClick()
                End Using
                Assert.Equal("本店", f.lstSection.Text)
            End Using
            Assert.Equal({"本当に削除しますか?", "本当に削除しますか?"}, seen)
            Assert.Equal("1", t.Scalar("SELECT group_concat(SectionID) FROM mst_Section"))
        End Using
    End Sub

    <Fact>
    Public Sub AllowancesAreAddedRenamedDeletedMovedAndGivenToEveryStaffOnClose()
        Using t As New TestFolder()
            Seed(t)
            t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffName, sortOrder) VALUES (1,1,'山田',1),(2,2,'鈴木',2)")
            Dim seen As New List(Of String)
            Using f As New frmMaster
                f.Show()
                f.btnAdd.PerformClick()
                f.btnAdd.PerformClick()
                Dim g = f.DataGridView1
                ' The last of the two new rows is named 住宅手当. The row before it is made current
                ' and deleted.
                g.CurrentCell = g(0, g.Rows.Count - 1)
                g.CurrentCell.Value = "住宅手当"
                g.CurrentCell = g(0, g.Rows.Count - 2)
                Using Answer(seen, Box(DialogResult.OK))
                    f.btnDelete.PerformClick()
                End Using
                g.CurrentCell = g(0, g.Rows.Count - 1)
                f.Button16.PerformClick()
                f.btnClose.PerformClick()
            End Using
            Assert.Equal({"本当に削除しますか?"}, seen)
            Dim live = CLng(t.Scalar("SELECT COUNT(*) FROM mst_SalaryItem WHERE flgDelete = 0"))
            Assert.Equal("住宅手当", t.Scalar("SELECT SalaryItemName FROM mst_SalaryItem WHERE flgDelete = 0 ORDER BY sortOrder"))
            Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM mst_SalaryItem WHERE flgDelete = 1"))
            Assert.Equal(2 * live, t.Scalar("SELECT COUNT(*) FROM data_SalaryForItem"))
            Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM data_SalaryForItem WHERE SalaryItemID IN (SELECT SalaryItemID FROM mst_SalaryItem WHERE flgDelete = 1)"))
        End Using
    End Sub

    ' Clicks a check-box cell as the mouse does, then leaves it.
    Private Shared Sub ClickCheck(ByVal g As DataGridView, ByVal column As String)
        ' Setting a cell value does not raise CellContentClick. So the protected
        ' OnCellContentClick is invoked by reflection for row 0 of the named column, and EndEdit
        ' commits the change.
        g.CurrentCell = g(column, 0)
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.Columns(column).Index, 0)})
        g.EndEdit()
    End Sub

    ''' <summary>The check boxes of 手当・控除マスタ and of the staff list show each stored flag, and a click sets or clears it as 1 or 0.</summary>
    <Fact>
    Public Sub CheckBoxFlagsShowTheStoredValueAndAClickSetsOrClearsIt()
        Using t As New TestFolder()
            Seed(t)
            Dim flags = {"forTax", "forAnyTime", "forTrafic"}
            ' This joins the three flags stored for 交通費 into one string, for example "011" for
            ' forTax 0, forAnyTime 1, forTrafic 1. 交通費 already exists in a new database, because
            ' none of this test's inserts create it.
            Dim stored = Function() String.Concat(flags.Select(Function(c) t.Scalar("SELECT " & c & " FROM mst_SalaryItem WHERE SalaryItemName = '交通費'")))
            Using f As New frmMaster
                f.Show()
                Dim g = f.DataGridView1
                ' Row 0 is the 交通費 item, since clicking it changes what stored() reads. Its boxes
                ' start as 0, 1, 1.
                Assert.Equal({False, True, True}, flags.Select(Function(c) g(c, 0).FormattedValue))
                ClickCheck(g, "forTax")
                Assert.Equal("111", stored())
                ClickCheck(g, "forTax")
                ClickCheck(g, "forTrafic")
                Assert.Equal("010", stored())
                Assert.Equal({False, True, False}, flags.Select(Function(c) g(c, 0).FormattedValue))
            End Using
            ' 山田 starts with notIndicate 1 and 鈴木 with 0. Row 0 of the staff grid is 山田, as the
            ' toggles on StaffID 1 show.
            t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffName, sortOrder, notIndicate) VALUES (1,1,'山田',1,1),(2,1,'鈴木',2,0)")
            Using f As New frmMstStaff
                f.Show()
                f.TabControl1.SelectedIndex = 1
                ' The grid is on the second tab. btnDGEdit is clicked before the check-box cells
                ' are clicked.
                f.btnDGEdit.PerformClick()
                Assert.Equal(True, f.DataGridView1("notIndicate", 0).FormattedValue)
                ClickCheck(f.DataGridView1, "notIndicate")
                Assert.Equal(0L, t.Scalar("SELECT notIndicate FROM mst_Staff WHERE StaffID = 1"))
                ClickCheck(f.DataGridView1, "notIndicate")
                Assert.Equal(1L, t.Scalar("SELECT notIndicate FROM mst_Staff WHERE StaffID = 1"))
                ' an edit in another row than the current cell's goes to that row's staff
                f.DataGridView1("StaffName", 1).Value = "佐藤"
                Assert.Equal("山田,佐藤", t.Scalar("SELECT group_concat(StaffName) FROM (SELECT StaffName FROM mst_Staff ORDER BY StaffID)"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PayRulesKeepTimeBandsBreaksAndPremiumsAndRefuseARepeatedStart()
        Using t As New TestFolder()
            Seed(t)
            Dim seen As New List(Of String)
            Using f As New frmMstCalc
                f.Show()
                ' The handler fills 深夜 from 22:00 with +25 and presses OK. If the dialog is still
                ' visible afterwards, the band was refused, and Cancel closes the dialog so the
                ' test does not hang.
                Dim band = Use(Of frmNewTimeZone)(Sub(d)
                                                      d.txtTimeZoneName.Text = "深夜"
                                                      d.nudSttHour.Value = 22
                                                      d.nudSttMinute.Value = 0
                                                      d.txtUpValue.Text = "25"
                                                      d.btnOK.PerformClick()
                                                      If d.Visible Then d.btnCancel.PerformClick()
                                                  End Sub)
                Using Answer(seen, band)
                    f.btnAddTimeZone.PerformClick()
                End Using
                Using Answer(seen, band, Box(DialogResult.OK))
                    f.btnAddTimeZone.PerformClick()
                End Using
                Using Answer(seen, Use(Of frmNewAutoBalance)(Sub(d)
                                                                 d.nudSttHour.Value = 6
                                                                 d.nudSttMinute.Value = 0
                                                                 d.nudABMinute.Value = 45
                                                                 d.btnOK.PerformClick()
                                                             End Sub))
                    f.btnAddAB.PerformClick()
                End Using
                f.nudSatUpValue.Value = 3
                f.rdoSatUpType2.Checked = True
                f.nudZangyouHour.Value = 8
                f.nudZangyouMinute.Value = 30
                f.nudZangyouValue.Value = 25
            End Using
            Assert.Equal({"frmNewTimeZone", "frmNewTimeZone", "同じ開始時間が既に登録されています。", "frmNewAutoBalance"}, seen)
            ' Band start times are stored in minutes: 22 × 60 = 1320. The single value in the
            ' group_concat shows the refused duplicate never reached the table.
            Assert.Equal("1320 深夜 25.0", t.Scalar("SELECT group_concat(startTime || ' ' || TimeZoneName || ' ' || upValue) FROM data_TimeBand WHERE SectionID = 1"))
            Assert.Equal("360 45", t.Scalar("SELECT judgeMinute || ' ' || balanceMinute FROM data_AutoBalance WHERE SectionID = 1"))
            Assert.Equal("1 3.0 510 25.0", t.Scalar("SELECT SaturdayUpPat || ' ' || SaturdayUpValue || ' ' || zangyouJudgeTime || ' ' || zangyouUpValue FROM mst_Section WHERE SectionID = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub AStaffMemberIsAddedShownAndSavedWithAHalfHourCommute()
        Using t As New TestFolder()
            Seed(t)
            ' Section 1 gets one pattern, 早番, with ID 1. This is what the Monday choice below ends
            ' up referring to.
            t.Execute("INSERT INTO mst_WorkPat (WorkPatID, SectionID, WorkPatName, sortOrder, StartTime, OutTime, InTime, EndTime) VALUES (1,1,'早番',1,'2000/01/01 09:00:00','2000/01/01 09:00:00','2000/01/01 09:00:00','2000/01/01 18:00:00')")
            Dim seen As New List(Of String)
            Using f As New frmMstStaff
                f.Show()
                Using Answer(seen, Named("山田"))
                    f.btnAddStaff.PerformClick()
                End Using
                ' Adding a staff member selects them at once, with the typed name and today's date
                ' as the entry date.
                Assert.Equal("山田", f.txtName.Text)
                Assert.Equal(Now.Date, f.dtpInDate.Value.Date)
                f.txtCode.Text = "S1"
                f.cmbMonday.SelectedIndex = 2
                f.nudSyoyouMinute.Value = 30
                f.btnUpdate.PerformClick()
            End Using
            ' The half-hour commute is kept as ComeTime 30. incomeDate is stored as today's short
            ' date string.
            Assert.Equal("1 S1 1 30 " & Now.ToShortDateString, t.Scalar("SELECT SectionID || ' ' || StaffCode || ' ' || MondayPat || ' ' || ComeTime || ' ' || incomeDate FROM mst_Staff"))
            ' Saving also records the staff member in data_StaffSection2 for section 1.
            Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_StaffSection2 WHERE StaffID = 1 AND SectionID = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub AnImportedStaffRowWithoutDatesWithALongCommuteAndADeletedPatternIsShownAndSaved()
        Using t As New TestFolder()
            Seed(t)
            ' As the child data import leaves it: SQLite's empty dates, 45 minutes, pattern 9 gone.
            t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffName, sortOrder, ComeTime, MondayPat) VALUES (1,1,'山田',1,45,9)")
            Using f As New frmMstStaff
                f.Show()
                f.lstStaff.SelectedIndex = 0
                Assert.Equal(45D, f.nudSyoyouMinute.Value)
                Assert.Equal(Now.Date, f.dtpInDate.Value.Date)
                f.btnUpdate.PerformClick()
            End Using
            ' MondayPat 9 names no existing pattern, so saving writes 0 in its place, while the
            ' commute of 45 is kept.
            Assert.Equal("45 0 " & Now.ToShortDateString, t.Scalar("SELECT ComeTime || ' ' || MondayPat || ' ' || incomeDate FROM mst_Staff"))
        End Using
    End Sub

    <Fact>
    Public Sub SalaryHistoryTakesOneRateADayAndAllowanceAmountsAreKept()
        Using t As New TestFolder()
            Seed(t)
            t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffName, sortOrder, incomeDate, BirthDay) VALUES (1,1,'山田',1,'2020/04/01','1990/01/01')")
            ' This gives 山田 one base row (forBaseFlg 1, appDate 0) for every item in the new
            ' database's mst_SalaryItem. These rows are what the allowance and deduction grids
            ' show.
            t.Execute("INSERT INTO data_SalaryForItem (StaffID, SalaryItemID, forBaseFlg, appDate) SELECT 1, SalaryItemID, 1, 0 FROM mst_SalaryItem")
            Dim seen As New List(Of String)
            Dim rate = Use(Of frmAddSalary)(Sub(d)
                                                d.dtpAddDate.Value = New Date(2026, 4, 1)
                                                d.txtSalary.Text = "1100"
                                                d.btnOK.PerformClick()
                                            End Sub)
            Using f As New frmMstStaff
                f.Show()
                f.lstStaff.SelectedIndex = 0
                Using Answer(seen, rate)
                    f.btnAddSalary.PerformClick()
                End Using
                Using Answer(seen, rate, Box(DialogResult.OK))
                    f.btnAddSalary.PerformClick()
                End Using
                f.gridTeate.CurrentCell = f.gridTeate("salary", 0)
                f.gridTeate.CurrentCell.Value = 5000
                ' a deduction cleared is 0
                f.gridKoujo("salary", 0).Value = 3000
                f.gridKoujo("salary", 0).Value = DBNull.Value
            End Using
            Assert.Equal({"frmAddSalary", "frmAddSalary", "同じ日付の設定が既に存在しますので、追加できません"}, seen)
            ' appDate holds the OLE Automation date, the number of days since 1899-12-30, of the
            ' chosen day.
            Assert.Equal(New Date(2026, 4, 1).ToOADate, CDbl(t.Scalar("SELECT appDate FROM data_Salary")))
            Assert.Equal(1100.0, t.Scalar("SELECT salary FROM data_Salary"))
            Assert.Equal(5000.0, t.Scalar("SELECT salary FROM data_SalaryForItem WHERE SalaryItemID = (SELECT SalaryItemID FROM mst_SalaryItem WHERE forKoujo = 0 ORDER BY sortOrder LIMIT 1)"))
            Assert.Equal(0.0, t.Scalar("SELECT salary FROM data_SalaryForItem WHERE SalaryItemID = (SELECT SalaryItemID FROM mst_SalaryItem WHERE forKoujo = 1 ORDER BY sortOrder LIMIT 1)"))
        End Using
    End Sub

    <Fact>
    Public Sub AStaffMembersOwnTimeBandMovedByItsEditButtonKeepsItsSaturdayPremiumEditable()
        Using t As New TestFolder()
            Seed(t)
            t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffName, sortOrder, incomeDate, BirthDay, UseStaffTimeZone) VALUES (1,1,'山田',1,'2020/04/01','1990/01/01',1)")
            ' 山田's own band starts at minute 540, which is 09:00. SectionID 0 marks it as a staff
            ' band rather than a section band.
            t.Execute("INSERT INTO data_TimeBand (SectionID, StaffID, startTime, TimeZoneName) VALUES (0,1,540,'日中')")
            Using f As New frmMstStaff
                f.Show()
                f.lstStaff.SelectedIndex = 0
                Using Answer(Use(Of frmEditTimeZone)(Sub(d)
                                                        d.nudSttHour.Value = 10
                                                        d.btnOK.PerformClick()
                                                    End Sub))
                    ' The grid's CellContentClick handler is raised directly for the timeEdit
                    ' column of row 0. The dialog moves the start to 10:00, which is stored as 600
                    ' minutes.
                    Raise(f, "gridTimeZone_CellContentClick", New DataGridViewCellEventArgs(f.gridTimeZone.Columns("timeEdit").Index, 0))
                End Using
                f.gridHolyday.CurrentCell = f.gridHolyday("upValue", 0)
                ' Row 0's upValue in gridHolyday is stored as SaturdayUpValue on the same band
                ' row. The band was moved by its edit button, and this still reaches it.
                f.gridHolyday.CurrentCell.Value = 30
            End Using
            Assert.Equal("600 30.0", t.Scalar("SELECT startTime || ' ' || SaturdayUpValue FROM data_TimeBand"))
        End Using
    End Sub

    <Fact>
    Public Sub StaffAreReorderedAndDeletedWithTheirHistory()
        Using t As New TestFolder()
            Seed(t)
            t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffName, sortOrder, incomeDate, BirthDay) VALUES (1,1,'山田',1,'2020/04/01','1990/01/01'),(2,1,'鈴木',2,'2020/04/01','1990/01/01')")
            ' 山田 gets one salary history row, so the deletion can be checked to remove history as
            ' well.
            t.Execute("INSERT INTO data_Salary (StaffID, appDate, salary) VALUES (1, 45000, 1000)")
            Dim seen As New List(Of String)
            Using f As New frmMstStaff
                f.Show()
                f.lstStaff.SelectedIndex = 1
                ' Moving 鈴木 up puts 山田 at index 1. The delete that follows therefore removes 山田
                ' along with the data_Salary row.
                f.btnUp.PerformClick()
                f.lstStaff.SelectedIndex = 1
                Using Answer(seen, Box(DialogResult.Yes))
                    f.btnDeleteStaff.PerformClick()
                End Using
            End Using
            Assert.Equal({"本当に削除しますか?削除するとすべての過去の履歴も消去されます。"}, seen)
            Assert.Equal("鈴木", t.Scalar("SELECT group_concat(StaffName) FROM mst_Staff"))
            Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM data_Salary"))
        End Using
    End Sub

    <Fact>
    Public Sub TheStaffListIsWrittenToCsvFromTheCurrentDatabase()
        Using t As New TestFolder()
            Seed(t)
            t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, StaffCode, StaffName, sortOrder) VALUES (1,1,'S1','Yamada',1)")
            Dim csv = IO.Path.Combine(t.Path, "staff.csv")
            Dim seen As New List(Of String)
            Using f As New frmMstStaff
                f.Show()
                ' FileName(csv) answers the save dialog with a path in the test folder. Box(OK)
                ' answers the message that confirms the file was made.
                Using Answer(seen, FileName(csv), Box(DialogResult.OK))
                    Raise(f, "csvOutPut_Click")
                End Using
            End Using
            Assert.Equal("ファイルを作成しました", seen.Last())
            Assert.StartsWith("""S1"",""Yamada"",", File.ReadAllLines(csv)(1))
        End Using
    End Sub

    <Fact>
    Public Sub TheCalendarTogglesADayAndSetsWeekdaysWeekendsAndNationalHolidays()
        Using t As New TestFolder()
            Seed(t)
            Using f As New frmCalendar
                f.Show()
                f.nudGoYear.Value = 2027
                f.btnGoYear.PerformClick()
                ' January 2027 begins on a Friday: the 4th is a Monday in row 4 (day numbers in 3).
                Raise(f, "gridCalendar_CellClick", New DataGridViewCellEventArgs(1, 4))
                Raise(f, "gridCalendar_CellClick", New DataGridViewCellEventArgs(2, 4))
                Raise(f, "gridCalendar_CellClick", New DataGridViewCellEventArgs(2, 4))
                f.cmbWeekday.SelectedIndex = 3
                f.btnBatchHolyday.PerformClick()
                f.btuSatSun.PerformClick()
                f.btnGetHolyday.PerformClick()
                ' Column 5 is Friday, and row 2 lies under the first week's day numbers, which is
                ' where the name of 1 January appears.
                Assert.Equal("元旦", f.gridCalendar(5, 2).Value)
            End Using
            Assert.Equal("2027/01/04", t.Scalar("SELECT holyday FROM data_Holyday WHERE holydayName = '休日' AND holyday = '2027/01/04'"))
            Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM data_Holyday WHERE holyday = '2027/01/05'"))
            Assert.Equal(4L, t.Scalar("SELECT COUNT(*) FROM data_Holyday WHERE holyday IN ('2027/01/06','2027/01/13','2027/01/20','2027/01/27')"))
            ' strftime needs dates written with '-', so the stored '/' dates are converted before
            ' the weekday is read.
            Assert.Equal(10L, t.Scalar("SELECT COUNT(*) FROM data_Holyday WHERE strftime('%w', replace(holyday, '/', '-')) IN ('0','6')"))
            ' 元旦 falls on Friday the 1st and 成人の日 on Monday the 11th. Neither is a weekend day, so
            ' the weekend marking does not overwrite them.
            Assert.Equal("2027/01/01 元旦,2027/01/11 成人の日", t.Scalar("SELECT group_concat(holyday || ' ' || holydayName) FROM (SELECT * FROM data_Holyday WHERE holydayName NOT IN ('休日') ORDER BY holyday)"))
            ' Every row written here belongs to SectionID 1, the first seeded section.
            Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM data_Holyday WHERE SectionID <> 1"))
        End Using
    End Sub
End Class
