' Refreshes the time-card form for the chosen section, staff member and closing day. cls_timeCard
' first computes the period, then grdTimeZone lists that person's or that section's time bands
' with the hours and pay for each band. The summary boxes are filled from a confirmed row in
' data_ReciptSaraly when fromRecalc is False and such a row exists; otherwise they come from the
' figures cls_timeCard has just computed. SQL text and connection classes are chosen by DBType.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    '****************************************************************************************************
    '　　節データ用の変数が以下の通り

    'End of 節データ用の変数
    '****************************************************************************************************

    '****************************************************************************************************
    '　　節データ用のテーブルアダプタ

    'End of 節データ用の変数
    '****************************************************************************************************


    '**********************************************************************************
    '   関数名  ：private Sub indicateTimeZone()
    '
    '   処理内容：指定された職員のデータをデータグリッドに表示します。
    '**********************************************************************************
    Private Sub indicateTimeZone()
        Dim i As Integer
        Dim j As Integer

        Dim salaly As Integer
        Dim SQL As String

        ' flgHyouji is raised for the whole refresh and lowered at the end. The grid stays hidden
        ' until its cells are filled.
        Me.Cursor = Cursors.WaitCursor

        flgHyouji = True

        grdTimeZone.Visible = False

        ' This call must come first, because the grid and summary below read zoneTime and the
        ' totals it leaves on cls_timeCard. A negative result only shows lblCardError, and the
        ' refresh still continues with whatever the object holds.
        If cls_timeCard.mkTimeContentsFromRec(indicateData, lastDay, cmbSection.SelectedItem.itemdata, lstStaff.SelectedItem.itemdata, MidnightHour, marumePat, doCutStt, doCutEnd, doCutSttBySched, doCutEndBySched, zangyouJudgeTime, cutSttTime, cutEndTime, doKyukeiEveryRound, SaralyType, baseJikyuu, useDetailUpPat, upNomalDayWithHoliday, UseStaffTimeZone, holydayUpPatSec, saturdayUpPatSec, holydayUpValueSec, saturdayUpValueSec, zangyouUpPat, zangyouUpValue) < 0 Then
            lblCardError.Visible = True
        Else
            lblCardError.Visible = False
        End If

        '******************************************************
        ' 表示させる項目名,コード,名称を読み込んでおく。
        Select Case DBType
            ' Each dialect builds the same label: the band name, then startTime (in minutes) as
            ' hours:minutes. For example, 1350 gives 22:30, because FLOOR(1350/60)=22 and
            ' 1350-22*60=30.
            Case DBTypes.SQLite
                SQL = "SELECT TimeZoneName || ' ' " & _
                           "|| FLOOR(startTime/60) || ':' " & _
                           "|| (startTime-FLOOR(startTime/60)*60) || '～' AS TimeZoneName"
            Case DBTypes.Access
                SQL = "SELECT TimeZoneName + LTRIM(STR(INT(startTime/60))) + ':' " & _
                           "+ LTRIM(STR(startTime-INT(startTime/60)*60)) + '～' AS TimeZoneName"
            Case Else
                SQL = "SELECT TimeZoneName + LTRIM(STR(FLOOR(startTime/60))) + ':' " & _
                           "+ LTRIM(STR(startTime-FLOOR(startTime/60)*60)) + '～' AS TimeZoneName"
        End Select
        ' startTime is selected a second time under its own name so that each row can be matched
        ' to a cls_timeCard zone further down.
        SQL = SQL & ", startTime, upPat, upValue FROM data_TimeBand"

        ' Bands are read per staff member when UseStaffTimeZone is set, otherwise per section.
        ' This must agree with the UseStaffTimeZone value passed to mkTimeContentsFromRec, or the
        ' start times will not line up.
        If UseStaffTimeZone Then
            SQL = SQL & " WHERE StaffID = " & CInt(lstStaff.SelectedItem.itemdata).ToString
        Else
            SQL = SQL & " WHERE SectionID = " & CInt(cmbSection.SelectedItem.itemdata).ToString
        End If
        SQL = SQL & " ORDER BY startTime"

        ' Name is the key used to address cells later, and HjName is the header text. The loops
        ' below cover indexes 0 to 9, so they must change together with HyoujiItemSuu.
        HyoujiItemSuu = 10
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        HyoujiItem(0).Name = "TimeZoneName"
        HyoujiItem(1).Name = "労働時間"
        HyoujiItem(2).Name = "基本給"
        HyoujiItem(3).Name = "割増給"
        HyoujiItem(4).Name = "休日該当"
        HyoujiItem(5).Name = "土曜該当"
        HyoujiItem(6).Name = "土日割増"
        HyoujiItem(7).Name = "upPat"
        HyoujiItem(8).Name = "upValue"
        HyoujiItem(9).Name = "startTime"

        HyoujiItem(0).HjName = "時間帯名"
        HyoujiItem(1).HjName = "労働時間"
        HyoujiItem(2).HjName = "基本給"
        HyoujiItem(3).HjName = "割増給"
        HyoujiItem(4).HjName = "休日該当"
        HyoujiItem(5).HjName = "土曜該当"
        HyoujiItem(6).HjName = "土日割増"
        HyoujiItem(7).HjName = "upPat"
        HyoujiItem(8).HjName = "upValue"
        HyoujiItem(9).HjName = "startTime"

        ' Columns 0 to 6 are shown read-only, right-aligned, 70 wide and with IME off. Column 0 is
        ' then widened to 90 and left-aligned for the band label.
        For i = 0 To 6
            HyoujiItem(i).Type = 0
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(i).ReadOn = True
            HyoujiItem(i).Haba = 70
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).IME = ImeMode.Disable
        Next i
        HyoujiItem(0).Haba = 90
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft

        ' upPat, upValue and startTime stay hidden but keep their values, and startTime is read by
        ' the matching loop.
        For i = 7 To 9
            HyoujiItem(i).Hyouji = False
        Next i
        If SQL <> "" Then
            GetData(SQL, bindingSourceTimeZone)

            grdTimeZone.Columns.Clear()
            SetupGrid(grdTimeZone, bindingSourceTimeZone)
        End If

        ' Each grid row is compared with every computed zone by start minute. A row with no
        ' matching ZoneStt keeps the values it was loaded with.
        For i = 0 To grdTimeZone.Rows.Count - 1
            For j = 0 To cls_timeCard.zoneTimeSuu - 1
                If cls_timeCard.zoneTime(j).ZoneStt = CInt(grdTimeZone.Rows(i).Cells("startTime").Value) Then
                    ' "###.#0" always gives two decimals but may drop the leading zero: 7.5
                    ' becomes "7.50" and 0.5 becomes ".50".
                    grdTimeZone.Rows(i).Cells("労働時間").Value = cls_timeCard.zoneTime(j).ZoneTime.ToString("###.#0")
                    grdTimeZone.Rows(i).Cells("土曜該当").Value = cls_timeCard.zoneTime(j).ZoneSaturday.ToString("###.#0")
                    grdTimeZone.Rows(i).Cells("休日該当").Value = cls_timeCard.zoneTime(j).ZoneSunday.ToString("###.#0")

                    ' The pattern prints a literal backslash before the grouped amount, and Int
                    ' floors the value first. So 1234.7 becomes "\1,234", while 0 becomes just
                    ' "\".
                    grdTimeZone.Rows(i).Cells("基本給").Value = Int(cls_timeCard.zoneTime(j).baseSaraly).ToString("\\###,###")
                    grdTimeZone.Rows(i).Cells("割増給").Value = Int(cls_timeCard.zoneTime(j).zoneUpSaraly).ToString("\\###,###")
                    grdTimeZone.Rows(i).Cells("土日割増").Value = Int(cls_timeCard.zoneTime(j).holydayUpSaraly).ToString("\\###,###")
                End If
            Next j
        Next i

        '******************************************************************
        ' 確定処理が行われている場合、その内容を表示する。なければ框の値を表示
        '
        flgSaralyMeisaiAru = False

        ' When fromRecalc is True, the stored figures are skipped and only the freshly calculated
        ' ones are shown.
        If fromRecalc = False Then
            SQL = "SELECT * FROM data_ReciptSaraly"
            SQL = SQL & " WHERE StaffID = " & CInt(lstStaff.SelectedItem.itemdata).ToString

            Select Case DBType
                Case DBTypes.SQLServer
                    ' SQL Server receives the closing day as a quoted short date string. The other
                    ' engines compare against its OLE Automation day number.
                    SQL = SQL & " AND SaralyCloseDate = '" & lastDay.ToShortDateString & "'"
                Case Else
                    SQL = SQL & " AND SaralyCloseDate = " & lastDay.ToOADate.ToString
            End Select

            ' cn, com and rs are declared without a type and are late-bound, so the same code
            ' drives SQLite, OleDb or SqlClient objects.
            Dim cn
            Select Case DBType
                Case DBTypes.SQLite
                    cn = New SQLite.SQLiteConnection

                Case DBTypes.Access
                    cn = New OleDbConnection

                Case Else
                    cn = New SqlConnection

            End Select
            cn.ConnectionString = pbl_strConnectionString
            cn.Open()

            Dim com
            Select Case DBType
                Case DBTypes.SQLite
                    com = New SQLite.SQLiteCommand(SQL, cn)

                Case DBTypes.Access
                    com = New OleDbCommand(SQL, cn)

                Case Else
                    com = New SqlCommand(SQL, cn)

            End Select

            Dim rs
            rs = com.ExecuteReader

            ' Only the first matching row is used. When it exists, the label turns yellow to mark
            ' confirmed data and flgSaralyMeisaiAru stops the calculated branch from overwriting
            ' these boxes.
            If rs.read Then
                flgSaralyMeisaiAru = True
                lblIndicateType.Text = "給料の確定データから表示しています。"
                lblIndicateType.BackColor = Color.LightGoldenrodYellow
                btnKakutei.BackColor = Color.LightGray

                txtRoudouDays.Text = rs.item("totalDays").ToString
                txtRoudouHours.Text = Val(rs.item("totalHours")).ToString("###.#0")
                txtKyuukeiHours.Text = Val(rs.item("totalKyukei")).ToString("###.#0")
                txtZangyou.Text = CInt(rs.item("ZangyouSaraly")).ToString("\\###,###")
                txtBaseSaraly.Text = CInt(rs.item("BaseSaraly")).ToString("\\###,###")
                txtHoldayUp.Text = CInt(rs.item("HolydayUpSaraly")).ToString("\\###,###")
                txtZoneUp.Text = CInt(rs.item("ZoneUpSaraly")).ToString("\\###,###")
                txtTotalTeate.Text = CInt(rs.item("totalTeateAll")).ToString("\\###,###")
                txtTeateKazei.Text = CInt(rs.item("totalTeateForTax")).ToString("\\###,###")
                txtTraffic.Text = CInt(rs.item("totalKoutuuHi")).ToString("\\###,###")
                txtTotalKoujo.Text = CInt(rs.item("totalKoujoAll")).ToString("\\###,###")
                txtKoujoKazei.Text = CInt(rs.item("totalKoujoForTax")).ToString("\\###,###")
                txtKazeitaisyou.Text = CInt(rs.item("Kazeigaku")).ToString("\\###,###")
                txtSyotokuZei.Text = CInt(rs.item("SyotokuTax")).ToString("\\###,###")

                ' Gross pay is overtime, base, holiday premium, band premium and all allowances
                ' added together. For example, 200,000 base, 10,000 overtime and 5,000 allowances
                ' give "\215,000".
                salaly = CInt(rs.item("ZangyouSaraly")) + _
                         CInt(rs.item("BaseSaraly")) + _
                         CInt(rs.item("HolydayUpSaraly")) + _
                         CInt(rs.item("ZoneUpSaraly")) + _
                         CInt(rs.item("totalTeateAll"))
                txtTotalSalaly.Text = salaly.ToString("\\###,###")

                ' Total deductions are all deductions plus income tax. For example, 20,000 + 3,000
                ' gives "\23,000".
                salaly = CInt(rs.item("totalKoujoAll")) + _
                         CInt(rs.item("SyotokuTax"))
                txtTotalMinus.Text = salaly.ToString("\\###,###")

                ' Net pay is gross pay minus total deductions, so the example above gives 215,000
                ' − 23,000 = "\192,000".
                salaly = CInt(rs.item("ZangyouSaraly")) + _
                         CInt(rs.item("BaseSaraly")) + _
                         CInt(rs.item("HolydayUpSaraly")) + _
                         CInt(rs.item("ZoneUpSaraly")) + _
                         CInt(rs.item("totalTeateAll")) - _
                        (CInt(rs.item("totalKoujoAll")) + _
                         CInt(rs.item("SyotokuTax")))

                txtSousikyuu.Text = salaly.ToString("\\###,###")

            End If
            ' The reader is closed before the connection that owns it.
            rs.close()
            cn.close()
        End If

        '******************************************************************
        'タイムカードから算出した額
        If flgSaralyMeisaiAru = False Then
            lblIndicateType.Text = "タイムカードから計算したデータを表示しています。"
            lblIndicateType.BackColor = Color.Pink
            btnKakutei.BackColor = Color.Pink

            txtRoudouDays.Text = cls_timeCard.totalDays.ToString
            txtRoudouHours.Text = cls_timeCard.pblTotalHours.ToString("###.#0")
            txtKyuukeiHours.Text = cls_timeCard.kyukeiHours.ToString("###.#0")
            txtZangyou.Text = cls_timeCard.zangyouTeate.ToString("\\###,###")
            txtBaseSaraly.Text = Int(cls_timeCard.totalBaseSaraly).ToString("\\###,###")

            ' When NoZoneUp or NoHolydayUp is set, the matching premium box is emptied instead of
            ' showing a computed amount.
            If NoZoneUp = False Then
                txtZoneUp.Text = Int(cls_timeCard.totalZoneUp).ToString("\\###,###")
            Else
                txtZoneUp.Text = ""
            End If

            If NoHolydayUp = False Then
                txtHoldayUp.Text = Int(cls_timeCard.totalHolydayUp).ToString("\\###,###")
            Else
                txtHoldayUp.Text = ""
            End If

        End If

        '******************************************************************
        grdTimeZone.Visible = True
        ' The flag and cursor are only reset when the method gets this far.
        flgHyouji = False
        Me.Cursor = Cursors.Default

    End Sub

End Class
