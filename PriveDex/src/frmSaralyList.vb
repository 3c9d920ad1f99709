' Shows payroll figures for one section, or for all sections, over a pay period worked out from
' the section's closing days. Choosing a section loads its settings into fields and finds the
' period that contains today. The Next and Previous buttons step that period through the sorted
' closing days, and each change runs indicateSaralyTable. That method builds per-staff sums of
' confirmed data_ReciptSaraly rows for grdMain and one summed row for grdTotal. Through
' mkSalalyTable and IndicateUncomitSalaly it also fills grdMikakutei with provisional figures,
' worked out from time records, for staff who have no confirmed pay. The HyoujiItem column layout
' and the query kept in prv_SqlStr are shared by the grids, the CSV export and slip printing, so
' those act on the last period shown.
Imports System.Data.OleDb
Public Class frmSaralyList
    ''' <summary>
    ''' Text of the per-staff query last built by indicateSaralyTable; btnCSV and btnPrintRecipt run
    ''' it again, so exports and slips hold the same rows as grdMain.
    ''' </summary>
    Private prv_SqlStr As String
    ''' <summary>
    ''' Declared as Object so it can hold the SQLite, OleDb or SqlClient adapter chosen by DBType;
    ''' each query replaces it, so it carries nothing from one method to the next.
    ''' </summary>
    Private dataAdapter As Object
    ''' <summary>
    ''' First day of the pay period on screen. It is set when a section is chosen and moved by
    ''' btnNext and btnPre, and indicateSaralyTable derives lastDay from it.
    ''' </summary>
    Private indicateData As Date
    Private lastDay As Date  'grdMainに表示されている一番最後の日
    ''' <summary>
    ''' The section's salaryDate, handed with ClosingDate to addOwnCloseDay when the list of closing
    ''' days is built.
    ''' </summary>
    Private payDay As Integer
    Private saralyDate As Date  'grdMainに表示されている一番最後の日の次の月の給料日
    ''' <summary>
    ''' Number of allowance items (forKoujo = 0) found for lastDay; it fixes where the total columns
    ''' start in HyoujiItem and is copied to the print class.
    ''' </summary>
    Private TeateSuu As Integer
    ''' <summary>
    ''' Number of deduction items (forKoujo = 1) found for lastDay; together with TeateSuu it sets
    ''' the column count to 16 + TeateSuu + KoujoSuu.
    ''' </summary>
    Private KoujoSuu As Integer
    ''' <summary>
    ''' Salary items that have amounts dated lastDay, with their name and forKoujo flag; refilled by
    ''' each indicateSaralyTable call and read again when printing.
    ''' </summary>
    Private DtsSItem As New DataSet
    ''' <summary>
    ''' True while cmbSection_SelectedIndexChanged runs, so that setting chkEachPrint from the
    ''' database does not write the same value straight back through chkEachPrint_CheckedChanged.
    ''' </summary>
    Private flgHyojji As Boolean
    ''' <summary>
    ''' Index into DrCloseDay of the closing day just before the displayed period; the next entry,
    ''' wrapping to 0, supplies the period's end and its pay day.
    ''' </summary>
    Private indicateDateNo As Integer
    ''' <summary>
    ''' The section's closingDate; it is merged into DrCloseDay along with the extra dates from
    ''' data_SectionDate.
    ''' </summary>
    Private ClosingDate As Integer
    ''' <summary>
    ''' This field and the settings below are read from the chosen section's mst_Section row and
    ''' passed to clsTimeCard.mkTimeContentsFromRec when provisional pay is worked out.
    ''' </summary>
    Private MidnightHour As Integer
    Private doKyukeiEveryRound As Boolean
    Private useDetailUpPat As Boolean
    ''' <summary>
    ''' Holds the section value, except inside the per-staff loop of IndicateUncomitSalaly, where
    ''' staff who have their own time bands temporarily replace it.
    ''' </summary>
    Private upNomalDayWithHoliday As Integer
    Private holydayUpPatSec As Integer
    Private holydayUpValueSec As Double
    Private saturdayUpPatSec As Integer
    Private saturdayUpValueSec As Double
    Private zangyouJudgeTime As Integer
    Private zangyouUpPat As Integer
    Private zangyouUpValue As Double
    Private marumePat As Integer
    Private doCutStt As Boolean
    Private doCutEnd As Boolean
    Private cutSttTime As Date
    Private cutEndTime As Date
    Private doCutSttBySched As Boolean
    Private doCutEndBySched As Boolean
    ''' <summary>
    ''' Rows of CloseDay and SaralyDay sorted by CloseDay in ascending order; indicateDateNo points
    ''' into this array, and stepping past either end wraps around.
    ''' </summary>
    Private DrCloseDay As DataRow()
    ''' <summary>
    ''' Binding source behind grdMain, filled from prv_SqlStr.
    ''' </summary>
    Private bindingSourceTime As New BindingSource
    '表示する内容を管理するための構造体
    Private Structure St_InCode                                'Structureの宣言
        Dim Name As String                      '項目名(読み込むデータテーブルの列名 又はクエリー名と読み替える)
        Dim HjName As String                    '表示用項目名
        Dim Type As Integer                     '表示種別(0:文字列、1:ﾁｪｯｸﾎﾞｯｸｽ)
        Dim Haba As Integer                     '項目幅(Pixel)
        Dim Align As DataGridViewContentAlignment           '中央寄せ指定(CENTER,LEFT,RIGHT)
        Dim ReadOn As Boolean                   'true読み込み専用 false 編集可
        Dim Hyouji As Boolean                   '表示 false不可視 true 表示
        Dim IME As System.Windows.Forms.ImeMode             'IMEモード
        Dim SQL As String                       'コンボボックス用SELECT文
        Dim DispM As String                     'コンボボックス表示メンバー
        Dim ComVal As String                    'コンボボックス選択したときに更新される項目
        Dim DtSorce As DataTable                'コンボボックス　DataSource
        ''' <summary>
        ''' Copied to the column's Frozen property in SetupGrid.
        ''' </summary>
        Dim [float] As Boolean
        Dim underPeriodDo As Boolean            'Doub;eレコードで小数点以下の表示が必要な時
        Dim kirisute As Boolean                 '切り捨て
        Dim addDoller As Boolean                '\表示が必要な時
    End Structure
    ''' <summary>
    ''' Column layout currently in force. IndicateUncomitSalaly and indicateSaralyTable each rebuild
    ''' it before their SetupGrid calls, and the CSV export reads whichever layout was built last.
    ''' </summary>
    Private HyoujiItem() As St_InCode
    ''' <summary>
    ''' Number of HyoujiItem entries that SetupGrid and the CSV export walk through.
    ''' </summary>
    Private HyoujiItemSuu As Integer
    ''' <summary>
    ''' Binding source behind the one-row grdTotal.
    ''' </summary>
    Private bindingSourceTotal As New BindingSource
    ''' <summary>
    ''' Binding source behind grdMikakutei, pointed at the table in dtsSalaly.
    ''' </summary>
    Private bindingSourceNikakutei As New BindingSource
    ''' <summary>
    ''' Staff still without a confirmed pay record for lastDay, plus the columns that
    ''' IndicateUncomitSalaly fills with provisional totals; mkSalalyTable rebuilds it for each
    ''' period.
    ''' </summary>
    Private dtsSalaly As DataSet
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Fills a combo box with one MyList entry per row of motoTable, showing strField and carrying
    ''' IDField, optionally preceded by a fixed entry chosen by subeteType. The item whose ID equals
    ''' matchID becomes selected. With matchID 0 the first item is selected instead. Changing
    ''' SelectedIndex here can raise the combo box's SelectedIndexChanged handler.
    ''' </summary>
    Private Sub ComboSET(ByVal toCmb As ComboBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, _
                     ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, _
                     ByVal Sonota As String _
                     , ByVal matchID As Integer)
        'subeteType  0:なし 1:全て 2:選択して下さい 3:出勤不可
        Dim SqlStr As String
        ' Sonota is appended as a raw WHERE clause, and Hyoujijun adds ORDER BY sortOrder, so
        ' motoTable needs a sortOrder column when Hyoujijun is True.
        SqlStr = "SELECT * FROM " & motoTable
        If Sonota <> "" Then SqlStr = SqlStr & " WHERE " & Sonota
        If Hyoujijun Then
            SqlStr = SqlStr & " ORDER BY sortOrder;"
        Else
            SqlStr = SqlStr & ";"
        End If
        Dim DBcon As Object
        ' DBType 0 picks SQLite, 1 picks OleDb for MDB files, and any other value picks SQL
        ' Server; the command below must come from the same provider as this connection.
        Select Case (mdlStd.DBType)
            Case 0
                'Sqlite3用コネクションオブジェクト
                DBcon = New Data.SQLite.SQLiteConnection
            Case 1
                'MDB用コネクションオブジェクト
                DBcon = New OleDbConnection
            Case Else
                'SQLServer用コネクションオブジェクト
                DBcon = New System.Data.SqlClient.SqlConnection
        End Select
        DBcon.ConnectionString = pbl_strConnectionString
        DBcon.Open()
        Dim DBCmd As Object
        Select Case (mdlStd.DBType)
            Case 0
                'Sqlite3用コマンドオブジェクト
                DBCmd = New Data.SQLite.SQLiteCommand(SqlStr, DBcon)
            Case 1
                'MDB用コマンドオブジェクト
                DBCmd = New OleDbCommand(SqlStr, DBcon)
            Case Else
                'SQLServer用コマンドオブジェクト
                DBCmd = New System.Data.SqlClient.SqlCommand(SqlStr, DBcon)
        End Select
        Dim DBReader As Object = DBCmd.ExecuteReader
        ' Clearing first means that repeated calls replace the list rather than add to it.
        toCmb.Items.Clear()
        ' The optional leading entry uses ID 0, or -1 for the 出勤不可 choice, and is added before the
        ' table rows so that it comes first.
        If Subete = True Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toCmb.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                Case ToriatukaiCode.Huka
                    toCmb.Items.Add(New MyList("出勤不可", -1, ""))
            End Select
        End If
        If (DBReader.HasRows = True) Then
            While (DBReader.Read())
                toCmb.Items.Add(New MyList(DBReader.Item(strField).ToString, CInt(DBReader.Item(IDField).ToString), ""))
                ' When several rows carry matchID, the last one read wins, because each match
                ' overwrites SelectedIndex.
                If DBReader.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            End While
        End If
        DBReader.Close()
        DBcon.Close()
        ' Runs after the reader is closed. For matchID 0 it overrides any match made in the loop
        ' and selects the first item, which is the leading entry when Subete is True.
        If matchID = 0 And toCmb.Items.Count > 0 Then toCmb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sizes the form to the primary screen, less 50 pixels in height, stretches the tab control
    ''' and grids inside it, then fills the section list.
    ''' </summary>
    Private Sub frmSaralyList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 0
        Me.Top = 0
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 50
        TabControl1.Height = Me.Height - TabControl1.Top - 40
        ' Keeps the same margin on the right of the tab control as on its left; the grids below do
        ' the same inside it.
        TabControl1.Width = Me.Width - TabControl1.Left - TabControl1.Left
        lblBrind.Width = TabControl1.Width
        grdMain.Height = TabControl1.Height - grdMain.Top - 40
        grdMain.Width = TabControl1.Width - grdMain.Left - grdMain.Left
        ' grdTotal gets grdMain's width so that its columns stay under grdMain's when
        ' grdMain_Scroll copies the scroll offset across.
        grdTotal.Width = grdMain.Width
        grdMikakutei.Height = TabControl1.Height - grdMikakutei.Top - 40
        grdMikakutei.Width = TabControl1.Width - grdMikakutei.Left - grdMikakutei.Left
        btnClose.Left = Me.Width - btnClose.Width - 10
        ' ComboSET selects index 0 when sections exist, which raises
        ' cmbSection_SelectedIndexChanged, so the first section's figures are loaded before the
        ' all-sections entry is appended.
        ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
        ' The all-sections entry is added last, with ID 0; the handlers treat an itemdata of 0 as
        ' all sections and then take their settings from Items(0), the first section.
        cmbSection.Items.Add(New MyList("全部署合計", 0, ""))
        ' When sections exist the index is already 0, so nothing reloads. With no sections this
        ' entry is the only item, and selecting it runs the handler for it.
        If cmbSection.Items.Count > 0 Then cmbSection.SelectedIndex = 0
        flgHJ = False
    End Sub

    ''' <summary>
    ''' Loads the chosen section's settings and closing days, finds the pay period that contains
    ''' today's date, and displays it.
    ''' </summary>
    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        If cmbSection.SelectedIndex >= 0 Then
            ' Set before chkEachPrint is assigned below and cleared at the end, so the
            ' CheckedChanged handler skips its UPDATE while loading.
            flgHyojji = True

            Dim SqlStr As String
            SqlStr = "SELECT * FROM mst_Section"
            ' For all sections the first section in the list stands in: its closing days and
            ' section settings apply to every staff member shown.
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SqlStr = SqlStr & " WHERE SectionID = " & cmbSection.Items(0).itemdata.ToString
            Else
                SqlStr = SqlStr & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
            End If
            Dim DBcon As Object
            Select Case (mdlStd.DBType)
                Case 0
                    'Sqlite3用コネクションオブジェクト
                    DBcon = New Data.SQLite.SQLiteConnection
                Case 1
                    'MDB用コネクションオブジェクト
                    DBcon = New OleDbConnection
                Case Else
                    'SQLServer用コネクションオブジェクト
                    DBcon = New System.Data.SqlClient.SqlConnection
            End Select
            DBcon.ConnectionString = pbl_strConnectionString
            DBcon.Open()
            Dim DBCmd As Object
            Select Case (mdlStd.DBType)
                Case 0
                    'Sqlite3用コマンドオブジェクト
                    DBCmd = New Data.SQLite.SQLiteCommand(SqlStr, DBcon)
                Case 1
                    'MDB用コマンドオブジェクト
                    DBCmd = New OleDbCommand(SqlStr, DBcon)
                Case Else
                    'SQLServer用コマンドオブジェクト
                    DBCmd = New System.Data.SqlClient.SqlCommand(SqlStr, DBcon)
            End Select
            Dim DBReader As Object = DBCmd.ExecuteReader
            ' Only the first matching row is read. If the section has no row, every setting keeps
            ' its value from the previous selection.
            If DBReader.read Then
                ClosingDate = DBReader.item("closingDate")
                payDay = DBReader.item("salaryDate")
                ' Assigning Checked raises chkEachPrint_CheckedChanged, which returns at once
                ' because flgHyojji is True.
                chkEachPrint.Checked = DBReader.item("printeachPaper")
                MidnightHour = DBReader.item("MidNightHour")
                zangyouJudgeTime = DBReader.item("zangyouJudgeTime")
                doKyukeiEveryRound = DBReader.item("everyRound")
                useDetailUpPat = DBReader.item("useDetailUpPat")
                upNomalDayWithHoliday = DBReader.item("addUsualUpWithHoliday")
                holydayUpPatSec = DBReader.item("holydayUpPat")
                saturdayUpPatSec = DBReader.item("SaturdayUpPat")
                holydayUpValueSec = DBReader.item("holydayUpValue")
                saturdayUpValueSec = DBReader.item("SaturdayUpValue")
                zangyouUpPat = DBReader.item("zangyouUpPat")
                zangyouUpValue = DBReader.item("zangyouUpValue")
                marumePat = DBReader.item("baseHowtoCalcSalary")
                doCutStt = DBReader.item("useInTimeCut")
                doCutEnd = DBReader.item("useOutTimeCut")
                doCutSttBySched = DBReader.item("useInTimeCutBySched")
                doCutEndBySched = DBReader.item("useOutTimeCutBySched")
                cutSttTime = DBReader.item("cutInTime")
                cutEndTime = DBReader.item("cutOutTime")
            End If
            DBReader.close()
            DBcon.close()
            ' Extra closing and pay days for the section, sorted by CloseDay; CloseDay values
            ' above 28 are treated later as the last day of the month.
            SqlStr = "SELECT CloseDay,SaralyDay FROM data_SectionDate "
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SqlStr = SqlStr & " WHERE SectionID = " & cmbSection.Items(0).itemdata.ToString
            Else
                SqlStr = SqlStr & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
            End If
            SqlStr = SqlStr & " ORDER BY CloseDay"


            Select Case (mdlStd.DBType)
                Case 0
                    dataAdapter = New Data.SQLite.SQLiteDataAdapter(SqlStr, pbl_strConnectionString)
                Case 1
                    dataAdapter = New OleDbDataAdapter(SqlStr, pbl_strConnectionString)
                Case Else
                    dataAdapter = New SqlClient.SqlDataAdapter(SqlStr, pbl_strConnectionString)
            End Select
            Dim Dts As DataSet
            Dim imY As Integer
            Dim i As Integer
            Dts = New DataSet
            dataAdapter.fill(Dts)
            ' The section's own closingDate and salaryDate are added to the extra dates from
            ' data_SectionDate unless that CloseDay is already there. DrCloseDay therefore always
            ' has at least one entry, which btnNext, btnPre and indicateSaralyTable index into.
            addOwnCloseDay(Dts.Tables(0), ClosingDate, payDay)
            ' Select with an empty filter and CloseDay as the sort returns every row in ascending
            ' order, including the row that addOwnCloseDay added.
            DrCloseDay = Dts.Tables(0).Select("", "CloseDay")
            Dim p As Boolean
            p = False
            ' Finds the first closing day on or after today's day of the month; the period starts
            ' the day after the closing day before it. With closing days 10 and 25 and today the
            ' 15th, index 1 (25) matches, so indicateDateNo becomes 0 and the period starts on the
            ' 11th of this month.
            For i = 0 To DrCloseDay.Length - 1
                If Now.Day <= CInt(DrCloseDay(i).Item("CloseDay")) Then
                    ' Today falls on or before the first closing day, so the period began after
                    ' the last closing day of the previous month.
                    If i = 0 Then
                        imY = DrCloseDay.Length - 1
                        ' A closing day over 28 stands for month end, so the day after it is the
                        ' 1st of the current month. Otherwise the day after that closing day in
                        ' the previous month is used: 25 gives the 26th of last month, rolling
                        ' back into December of the previous year in January.
                        If CInt(DrCloseDay(imY).Item("CloseDay")) > 28 Then
                            indicateData = CDate(Now.Year.ToString & "/" & Now.Month.ToString & "/1")
                        Else
                            Dim imYY As Integer
                            imYY = Now.AddMonths(-1).Year
                            indicateData = CDate(imYY.ToString & "/" & Now.AddMonths(-1).Month.ToString & "/" & DrCloseDay(imY).Item("CloseDay")).AddDays(1)
                        End If
                        indicateDateNo = imY
                    Else
                        ' The entry before it in the sorted list is the closing day that opened
                        ' the current period.
                        imY = i - 1
                        Dim imm As Integer
                        imm = Now.Year
                        indicateData = CDate(imm.ToString & "/" & Now.Month.ToString & "/" & DrCloseDay(imY).Item("CloseDay")).AddDays(1)
                        indicateDateNo = imY
                    End If
                    p = True
                    Exit For
                End If
            Next
            ' Today is past every closing day, for example the 27th with days 10 and 25. The
            ' period started the day after the last one in this month, the 26th, and
            ' indicateDateNo is the last index.
            If p = False Then
                Dim imYY As Integer
                imYY = Now.Year
                indicateData = CDate(imYY.ToString & "/" & Now.Month.ToString & "/" & DrCloseDay(DrCloseDay.Length - 1).Item("CloseDay")).AddDays(1)
                indicateDateNo = DrCloseDay.Length - 1
            End If
            ' With indicateData and indicateDateNo set, this computes lastDay and the pay date and
            ' refills all three grids.
            indicateSaralyTable()
            flgHyojji = False
        End If
    End Sub

    ''' <summary>
    ''' Moves to the following pay period: the next closing day in DrCloseDay, wrapping to the
    ''' first, becomes the one the new period starts after.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If indicateDateNo = DrCloseDay.Length - 1 Then
            indicateDateNo = 0
        Else
            indicateDateNo = indicateDateNo + 1
        End If
        ' If the new closing day is later than the current start day, the new start lies in the
        ' same month, otherwise in the next. With days 10 and 25, a start on the 11th becomes the
        ' 26th, and a start on the 26th becomes the 11th of the following month.
        Select Case CInt(DrCloseDay(indicateDateNo).Item("CloseDay"))
            Case Is > indicateData.Day
                ' Closing days over 28 mean month end, so the new period starts on the 1st of the
                ' next month, or in the Case Else branch on the 1st of the month after that.
                If CInt(DrCloseDay(indicateDateNo).Item("CloseDay")) > 28 Then
                    indicateData = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/1")
                Else
                    indicateData = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & DrCloseDay(indicateDateNo).Item("CloseDay").ToString).AddDays(1)
                End If
            Case Else
                If CInt(DrCloseDay(indicateDateNo).Item("CloseDay")) > 28 Then
                    indicateData = CDate(indicateData.AddMonths(2).Year.ToString & "/" & indicateData.AddMonths(2).Month.ToString & "/1")
                Else
                    indicateData = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & DrCloseDay(indicateDateNo).Item("CloseDay").ToString).AddDays(1)
                End If
        End Select
        indicateSaralyTable()
    End Sub

    ''' <summary>
    ''' Moves to the preceding pay period by stepping indicateDateNo back, wrapping from the first
    ''' entry to the last.
    ''' </summary>
    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        ' With a single closing day every period is one month long, so the start moves back one
        ' month and keeps its day number, for example from May 21 to April 21.
        If DrCloseDay.Length = 1 Then
            indicateData = indicateData.AddMonths(-1)
        Else
            If indicateDateNo = 0 Then
                indicateDateNo = DrCloseDay.Length - 1
            Else
                indicateDateNo = indicateDateNo - 1
            End If
            ' A closing day earlier than the current start day lies in the same month. With days
            ' 10 and 25, a start on the 26th becomes the 11th. From the 11th, 25 is not earlier,
            ' so the start becomes the 26th of the previous month.
            Select Case CInt(DrCloseDay(indicateDateNo).Item("CloseDay"))
                Case Is < indicateData.Day
                    indicateData = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & DrCloseDay(indicateDateNo).Item("CloseDay").ToString).AddDays(1)
                Case Else
                    ' A month-end closing day opens a period on the 1st of the current start's
                    ' month. For example, days 15 and 31 with a start on the 16th give the 1st of
                    ' that month.
                    If CInt(DrCloseDay(indicateDateNo).Item("CloseDay")) > 28 Then
                        If DrCloseDay.Length = 1 Then
                            indicateData = CDate(indicateData.AddMonths(-1).Year.ToString & "/" & indicateData.AddMonths(-1).Month.ToString & "/1")
                        Else
                            indicateData = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/1")
                        End If
                    Else
                        indicateData = CDate(indicateData.AddMonths(-1).Year.ToString & "/" & indicateData.AddMonths(-1).Month.ToString & "/" & DrCloseDay(indicateDateNo).Item("CloseDay").ToString).AddDays(1)
                    End If
            End Select
        End If
        indicateSaralyTable()
    End Sub
    ''' <summary>
    ''' Works out the period end and pay date from indicateData and DrCloseDay and refreshes the
    ''' unconfirmed-pay tab. It then builds the per-staff query and the totals query for confirmed
    ''' pay and binds grdMain and grdTotal. The CSV export and printing use the state left here.
    ''' </summary>
    Private Sub indicateSaralyTable()
        '給料の期間の表示
        Dim im As Integer
        Dim imY As Integer

        Dim DRs() As DataRow
        ' The period ends on the closing day after the one at indicateDateNo, wrapping to the
        ' first entry, and that entry's SaralyDay is the pay day.
        If indicateDateNo = DrCloseDay.Length - 1 Then
            im = DrCloseDay(0).Item("CloseDay")
            imY = DrCloseDay(0).Item("SaralyDay")
        Else
            im = DrCloseDay(indicateDateNo + 1).Item("CloseDay")
            imY = DrCloseDay(indicateDateNo + 1).Item("SaralyDay")
        End If
        ' An end closing day after the start day falls in the start's month, otherwise in the
        ' next. A start on the 11th with end day 25 gives the 25th; a start on the 26th with end
        ' day 10 gives the 10th of the following month. Over 28 means the month's last day, found
        ' as the day before the 1st of the following month.
        Select Case im
            Case Is > indicateData.Day
                If im > 28 Then
                    lastDay = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/1").AddDays(-1)
                Else
                    lastDay = CDate(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & im.ToString)
                End If
            Case Else
                If im > 28 Then
                    lastDay = CDate(indicateData.AddMonths(2).Year.ToString & "/" & indicateData.AddMonths(2).Month.ToString & "/1").AddDays(-1)
                Else
                    lastDay = CDate(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & im.ToString)
                End If
        End Select
        lblIndicateDate.Text = indicateData.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd")

        '給料日の計算
        If imY > im Then
            If imY > 28 Then
                saralyDate = CDate(lastDay.AddMonths(1).ToString("yyyy/MM/1")).AddDays(-1)
            Else
                saralyDate = CDate(lastDay.ToString("yyyy/MM/") & imY.ToString)
            End If
        Else
            If imY > 28 Then
                saralyDate = CDate(lastDay.AddMonths(2).ToString("yyyy/MM/1")).AddDays(-1)
            Else
                saralyDate = lastDay.AddMonths(1).ToString("yyyy/MM/") & imY.ToString
            End If
        End If
        ' mkSalalyTable must run first, because IndicateUncomitSalaly fills the table it creates.
        ' Both run before the grdMain layout below, since IndicateUncomitSalaly replaces
        ' HyoujiItem with its own nine columns.
        mkSalalyTable()
        IndicateUncomitSalaly()
        Dim SqlStr As String


        ' Lists each salary item that has at least one amount dated exactly lastDay, once thanks
        ' to DISTINCT, taking only rows with forBaseFlg = 0 and items not flagged deleted. These
        ' rows decide which SI columns the queries and grids get; with none, only the 16 fixed
        ' columns appear.
        SqlStr = "SELECT DISTINCT data_SalaryForItem.SalaryItemID, mst_SalaryItem.SalaryItemName, mst_SalaryItem.forKoujo"
        SqlStr = SqlStr & " FROM data_SalaryForItem"
        SqlStr = SqlStr & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
        SqlStr = SqlStr & " WHERE data_SalaryForItem.forBaseFlg = 0 "
        SqlStr = SqlStr & " AND mst_SalaryItem.flgDelete = 0"
        Select Case mdlStd.DBType
            ' SQL Server (DBType 2) receives the date as a quoted string; the other databases
            ' compare against lastDay's OLE Automation date number, which is how appDate is stored
            ' there.
            Case 2
                SqlStr = SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
            Case Else
                SqlStr = SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
        End Select
        Select Case (mdlStd.DBType)
            Case 0
                dataAdapter = New Data.SQLite.SQLiteDataAdapter(SqlStr, pbl_strConnectionString)
            Case 1
                dataAdapter = New OleDbDataAdapter(SqlStr, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SqlStr, pbl_strConnectionString)
        End Select
        DtsSItem = New DataSet
        dataAdapter.fill(DtsSItem)

        ' Builds the per-staff query kept in prv_SqlStr: fixed sums from data_ReciptSaraly, one SI
        ' column per allowance and deduction item, then the derived totals.
        prv_SqlStr = "SELECT"
        ' For all sections, rows are grouped by StaffCode. StaffID and StaffName come from the
        ' mst_Staff row with that code and the lowest sortOrder, using TOP 1, or LIMIT 1 for
        ' SQLite.
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            prv_SqlStr = prv_SqlStr & " mst_Staff.StaffCode"

            Select Case (mdlStd.DBType)
                Case 0
                    prv_SqlStr = prv_SqlStr & ", (SELECT staff.StaffID"
                Case Else
                    prv_SqlStr = prv_SqlStr & ", (SELECT TOP 1 staff.StaffID"
            End Select
            prv_SqlStr = prv_SqlStr & "   FROM mst_Staff AS staff"
            prv_SqlStr = prv_SqlStr & "   WHERE staff.StaffCode = mst_Staff.StaffCode"
            prv_SqlStr = prv_SqlStr & "   ORDER BY staff.sortOrder"
            Select Case (mdlStd.DBType)
                Case 0
                    prv_SqlStr = prv_SqlStr & " LIMIT 1"
            End Select
            prv_SqlStr = prv_SqlStr & " ) AS StaffID"
            Select Case (mdlStd.DBType)
                Case 0
                    prv_SqlStr = prv_SqlStr & ", (SELECT staff.StaffName"
                Case Else
                    prv_SqlStr = prv_SqlStr & ", (SELECT TOP 1 staff.StaffName"
            End Select
            prv_SqlStr = prv_SqlStr & "   FROM mst_Staff AS staff"
            prv_SqlStr = prv_SqlStr & "   WHERE staff.StaffCode = mst_Staff.StaffCode"
            prv_SqlStr = prv_SqlStr & "   ORDER BY staff.sortOrder"
            Select Case (mdlStd.DBType)
                Case 0
                    prv_SqlStr = prv_SqlStr & " LIMIT 1"
            End Select
            prv_SqlStr = prv_SqlStr & " ) AS StaffName"
        Else
            prv_SqlStr = prv_SqlStr & " mst_Staff.StaffID"
            prv_SqlStr = prv_SqlStr & ", mst_Staff.StaffName"
            prv_SqlStr = prv_SqlStr & ", mst_Staff.sortOrder"
        End If
        ' Each SUM adds up all data_ReciptSaraly rows joined to the staff row or StaffCode group.
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.totalDays) AS totalDays"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.totalHours) AS totalHours"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.BaseSaraly) AS BaseSaraly"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly) AS ZoneUpSaraly"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.HolydayUpSaraly) AS HolydayUpSaraly"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.ZangyouSaraly) AS ZangyouSaraly"

        ' Allowance items; their count is kept in TeateSuu for the layout below.
        DRs = DtsSItem.Tables(0).Select("forKoujo = 0")
        TeateSuu = DRs.Length
        ' Each allowance column sums, over the staff member's pay records, the item amount dated
        ' lastDay, or 0 where the staff member has no amount for that item.
        For i = 0 To DRs.Length - 1
            Select Case mdlStd.DBType
                Case 1
                    ' MDB takes IIF(condition, then, else) and the other databases take CASE WHEN
                    ' condition THEN … ELSE … END; every later Select Case emits the matching
                    ' separator so both forms stay balanced.
                    prv_SqlStr = prv_SqlStr & ", SUM(IIF("
                Case Else
                    prv_SqlStr = prv_SqlStr & ", SUM(CASE WHEN"
            End Select
            prv_SqlStr = prv_SqlStr & " (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "           IIF("
                Case Else
                    prv_SqlStr = prv_SqlStr & "           CASE WHEN"
            End Select
            ' Per-day rule: an item counts per worked day when forAnyTime is 1, or when forTrafic
            ' is 1 and the staff member's SaralyType is not 2. In all-sections mode SaralyType is
            ' looked up by StaffCode, since the rows are grouped.
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                prv_SqlStr = prv_SqlStr & "              mst_SalaryItem.forAnyTime = 1"
                prv_SqlStr = prv_SqlStr & "             OR (mst_SalaryItem.forTrafic = 1"
                prv_SqlStr = prv_SqlStr & "               AND (SELECT"
                If mdlStd.DBType <> DBTypes.SQLite Then
                    prv_SqlStr = prv_SqlStr & "                     TOP 1"
                End If
                prv_SqlStr = prv_SqlStr & "                     staff.SaralyType FROM mst_Staff AS staff WHERE staff.StaffCode = mst_Staff.StaffCode"
                If mdlStd.DBType = DBTypes.SQLite Then
                    prv_SqlStr = prv_SqlStr & "                     LIMIT 1"
                End If
                prv_SqlStr = prv_SqlStr & "                    ) <> 2"
                prv_SqlStr = prv_SqlStr & "             ) "
            Else
                prv_SqlStr = prv_SqlStr & "              mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2) "
            End If
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "       ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "       THEN"
            End Select
            ' Per-day items are multiplied by the record's totalDays, for example 500 × 20 days =
            ' 10000; other items add their flat amount once per record.
            prv_SqlStr = prv_SqlStr & "              data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "       ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "       ELSE"
            End Select
            prv_SqlStr = prv_SqlStr & "              data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "       )"
                Case Else
                    prv_SqlStr = prv_SqlStr & "       END"
            End Select
            prv_SqlStr = prv_SqlStr & ") AS ISaraly "
            prv_SqlStr = prv_SqlStr & " FROM data_SalaryForItem"
            prv_SqlStr = prv_SqlStr & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            prv_SqlStr = prv_SqlStr & " WHERE data_SalaryForItem.forBaseFlg = 0 "
            prv_SqlStr = prv_SqlStr & " AND mst_SalaryItem.flgDelete = 0"
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.SalaryItemID = " & DRs(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            ' The first copy of the subquery only tests for a missing amount, so staff without one
            ' get 0 rather than NULL.
            prv_SqlStr = prv_SqlStr & " IS NULL"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & " ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & " THEN"
            End Select
            prv_SqlStr = prv_SqlStr & "      0 "
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & " ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & " ELSE"
            End Select
            ' The second copy of the same subquery supplies the amount itself.
            prv_SqlStr = prv_SqlStr & " (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "           IIF("
                Case Else
                    prv_SqlStr = prv_SqlStr & "           CASE WHEN"
            End Select
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                prv_SqlStr = prv_SqlStr & "              mst_SalaryItem.forAnyTime = 1"
                prv_SqlStr = prv_SqlStr & "             OR (mst_SalaryItem.forTrafic = 1"
                prv_SqlStr = prv_SqlStr & "               AND (SELECT"
                If mdlStd.DBType <> DBTypes.SQLite Then
                    prv_SqlStr = prv_SqlStr & "                     TOP 1"
                End If
                prv_SqlStr = prv_SqlStr & "                     staff.SaralyType FROM mst_Staff AS staff WHERE staff.StaffCode = mst_Staff.StaffCode"
                If mdlStd.DBType = DBTypes.SQLite Then
                    prv_SqlStr = prv_SqlStr & "                     LIMIT 1"
                End If
                prv_SqlStr = prv_SqlStr & "                    ) <> 2"
                prv_SqlStr = prv_SqlStr & "             ) "
            Else
                prv_SqlStr = prv_SqlStr & "              mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2) "
            End If
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "       ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "       THEN"
            End Select
            prv_SqlStr = prv_SqlStr & "              data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "       ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "       ELSE"
            End Select
            prv_SqlStr = prv_SqlStr & "              data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "       )"
                Case Else
                    prv_SqlStr = prv_SqlStr & "       END"
            End Select
            prv_SqlStr = prv_SqlStr & ") AS ISaraly "
            prv_SqlStr = prv_SqlStr & " FROM data_SalaryForItem"
            prv_SqlStr = prv_SqlStr & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            prv_SqlStr = prv_SqlStr & " WHERE data_SalaryForItem.forBaseFlg = 0 "
            prv_SqlStr = prv_SqlStr & " AND mst_SalaryItem.flgDelete = 0"
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.SalaryItemID = " & DRs(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & " )"
                Case Else
                    prv_SqlStr = prv_SqlStr & " END"
            End Select
            ' The alias SI plus the item ID must equal the HyoujiItem Name set below, since grid
            ' columns and CSV fields are bound by that name.
            prv_SqlStr = prv_SqlStr & ") AS SI" & DRs(i).Item("SalaryItemID")
        Next
        ' 手当合計 = zone + holiday + overtime premiums + totalTeateAll; 課税対象手当 uses totalTeateForTax
        ' in place of totalTeateAll.
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll) AS 手当合計"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateForTax) AS 課税対象手当"

        ' Deduction items, counted into KoujoSuu.
        DRs = DtsSItem.Tables(0).Select("forKoujo = 1")
        KoujoSuu = DRs.Length
        For i = 0 To DRs.Length - 1
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & ", SUM(IIF("
                Case Else
                    prv_SqlStr = prv_SqlStr & ", SUM(CASE WHEN"
            End Select
            prv_SqlStr = prv_SqlStr & " (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      IIF("
                Case Else
                    prv_SqlStr = prv_SqlStr & "      CASE WHEN"
            End Select
            ' For deductions only forAnyTime decides between the per-day and the flat amount;
            ' transport and salary type play no part.
            prv_SqlStr = prv_SqlStr & "              mst_SalaryItem.forAnyTime = 1"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "      THEN"
            End Select
            prv_SqlStr = prv_SqlStr & "             data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "      ELSE"
            End Select
            prv_SqlStr = prv_SqlStr & "             data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      )"
                Case Else
                    prv_SqlStr = prv_SqlStr & "      END"
            End Select
            prv_SqlStr = prv_SqlStr & ") AS ISaraly "
            prv_SqlStr = prv_SqlStr & " FROM data_SalaryForItem"
            prv_SqlStr = prv_SqlStr & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            prv_SqlStr = prv_SqlStr & " WHERE data_SalaryForItem.forBaseFlg = 0 "
            prv_SqlStr = prv_SqlStr & " AND mst_SalaryItem.flgDelete = 0"
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.SalaryItemID = " & DRs(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            prv_SqlStr = prv_SqlStr & " IS NULL "
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & " ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & " THEN"
            End Select
            prv_SqlStr = prv_SqlStr & " 0"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & " ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & " ELSE"
            End Select
            prv_SqlStr = prv_SqlStr & " (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      IIF("
                Case Else
                    prv_SqlStr = prv_SqlStr & "      CASE WHEN"
            End Select
            prv_SqlStr = prv_SqlStr & "              mst_SalaryItem.forAnyTime = 1"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "      THEN"
            End Select
            prv_SqlStr = prv_SqlStr & "             data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      ,"
                Case Else
                    prv_SqlStr = prv_SqlStr & "      ELSE"
            End Select
            prv_SqlStr = prv_SqlStr & "             data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & "      )"
                Case Else
                    prv_SqlStr = prv_SqlStr & "      END"
            End Select
            prv_SqlStr = prv_SqlStr & ") AS ISaraly "
            prv_SqlStr = prv_SqlStr & " FROM data_SalaryForItem"
            prv_SqlStr = prv_SqlStr & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            prv_SqlStr = prv_SqlStr & " WHERE data_SalaryForItem.forBaseFlg = 0 "
            prv_SqlStr = prv_SqlStr & " AND mst_SalaryItem.flgDelete = 0"
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.SalaryItemID = " & DRs(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            prv_SqlStr = prv_SqlStr & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            Select Case mdlStd.DBType
                Case 1
                    prv_SqlStr = prv_SqlStr & " )"
                Case Else
                    prv_SqlStr = prv_SqlStr & " END"
            End Select
            prv_SqlStr = prv_SqlStr & ") AS SI" & DRs(i).Item("SalaryItemID")
        Next
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.totalKoujoAll) AS totalKoujoAll"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.totalKoujoForTax) AS totalKoujoForTax"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.Kazeigaku) AS Kazeigaku"
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.SyotokuTax) AS SyotokuTax"
        ' 支給合計 = 手当合計 + BaseSaraly, for example 30000 + 200000 = 230000.
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll"
        prv_SqlStr = prv_SqlStr & " + data_ReciptSaraly.BaseSaraly) AS 支給合計"
        ' 控除合計 = totalKoujoAll + SyotokuTax, for example 20000 + 4000 = 24000.
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.totalKoujoAll + data_ReciptSaraly.SyotokuTax) AS 控除合計"
        ' 総支給額 is gross pay minus deductions, for example 230000 − 24000 = 206000; its grid header
        ' reads 差引支給額.
        prv_SqlStr = prv_SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll"
        prv_SqlStr = prv_SqlStr & " + data_ReciptSaraly.BaseSaraly "
        prv_SqlStr = prv_SqlStr & " - data_ReciptSaraly.totalKoujoAll - data_ReciptSaraly.SyotokuTax) AS 総支給額"
        ' The inner join keeps only staff who have a confirmed data_ReciptSaraly row; the rest
        ' appear on the unconfirmed tab.
        prv_SqlStr = prv_SqlStr & " FROM mst_Staff"
        prv_SqlStr = prv_SqlStr & " INNER JOIN data_ReciptSaraly ON data_ReciptSaraly.StaffID = mst_Staff.StaffID"
        ' A section filter is added only for a real section ID; with the all-sections entry, staff
        ' from every section are included.
        If CInt(cmbSection.SelectedItem.itemdata) > 0 Then
            prv_SqlStr = prv_SqlStr & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        End If
        Select Case mdlStd.DBType
            Case 2
                prv_SqlStr = prv_SqlStr & " AND SaralyCloseDate = '" & lastDay.ToString & "'"
            Case Else
                prv_SqlStr = prv_SqlStr & " AND SaralyCloseDate = " & lastDay.ToOADate.ToString
        End Select
        ' For all sections, rows are grouped and ordered by StaffCode; otherwise they are grouped
        ' by StaffID, StaffName and sortOrder and ordered by sortOrder.
        prv_SqlStr = prv_SqlStr & " GROUP BY "
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            prv_SqlStr = prv_SqlStr & " mst_Staff.StaffCode"
            prv_SqlStr = prv_SqlStr & " ORDER BY mst_Staff.StaffCode"
        Else
            prv_SqlStr = prv_SqlStr & " mst_Staff.StaffID"
            prv_SqlStr = prv_SqlStr & ", mst_Staff.StaffName"
            prv_SqlStr = prv_SqlStr & ", mst_Staff.sortOrder"
            prv_SqlStr = prv_SqlStr & " ORDER BY mst_Staff.sortOrder"
        End If
        ' Sixteen fixed columns plus one per item. With 2 allowances and 1 deduction there are 19
        ' entries: allowances at 7 and 8, totals at 9 to 11, the deduction at 12, and the closing
        ' six at 13 to 18.
        HyoujiItemSuu = 16 + TeateSuu + KoujoSuu
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        HyoujiItem(0).Name = "StaffName"
        HyoujiItem(1).Name = "totalDays"
        HyoujiItem(2).Name = "totalHours"
        HyoujiItem(3).Name = "BaseSaraly"
        HyoujiItem(4).Name = "ZoneUpSaraly"
        HyoujiItem(5).Name = "HolydayUpSaraly"
        HyoujiItem(6).Name = "ZangyouSaraly"

        HyoujiItem(0).HjName = "従業員名"
        HyoujiItem(1).HjName = "労働日数"
        HyoujiItem(2).HjName = "労働時間"
        HyoujiItem(3).HjName = "基本給"
        HyoujiItem(4).HjName = "時間帯割増"
        HyoujiItem(5).HjName = "休日割増"
        HyoujiItem(6).HjName = "残業手当"
        ' Columns follow the same Select order used when building the SQL and take their headers
        ' from SalaryItemName.
        DRs = DtsSItem.Tables(0).Select("forKoujo = 0")
        For i = 0 To DRs.Length - 1
            HyoujiItem(7 + i).Name = "SI" & DRs(i)("SalaryItemID")
            HyoujiItem(7 + i).HjName = DRs(i)("SalaryItemName")
        Next
        ' The three totals follow right after the last allowance column.
        HyoujiItem(7 + TeateSuu).Name = "手当合計"
        HyoujiItem(8 + TeateSuu).Name = "課税対象手当"
        HyoujiItem(9 + TeateSuu).Name = "支給合計"

        HyoujiItem(7 + TeateSuu).HjName = "手当合計"
        HyoujiItem(8 + TeateSuu).HjName = "課税対象" & vbCr & vbLf & "手当"
        HyoujiItem(9 + TeateSuu).HjName = "支給合計"

        ' Deduction columns start after the three totals, at 10 + TeateSuu.
        DRs = DtsSItem.Tables(0).Select("forKoujo = 1")
        For i = 0 To DRs.Length - 1
            HyoujiItem(10 + TeateSuu + i).Name = "SI" & DRs(i)("SalaryItemID")
            HyoujiItem(10 + TeateSuu + i).HjName = DRs(i)("SalaryItemName")
        Next
        ' These names must match the aliases in prv_SqlStr.
        HyoujiItem(10 + TeateSuu + KoujoSuu).Name = "totalKoujoAll"
        HyoujiItem(11 + TeateSuu + KoujoSuu).Name = "totalKoujoForTax"
        HyoujiItem(12 + TeateSuu + KoujoSuu).Name = "Kazeigaku"
        HyoujiItem(13 + TeateSuu + KoujoSuu).Name = "SyotokuTax"
        HyoujiItem(14 + TeateSuu + KoujoSuu).Name = "控除合計"
        HyoujiItem(15 + TeateSuu + KoujoSuu).Name = "総支給額"

        HyoujiItem(10 + TeateSuu + KoujoSuu).HjName = "所得税を除く" & vbCr & vbLf & "控除合計"
        HyoujiItem(11 + TeateSuu + KoujoSuu).HjName = "課税免除"
        HyoujiItem(12 + TeateSuu + KoujoSuu).HjName = "課税対象額"
        HyoujiItem(13 + TeateSuu + KoujoSuu).HjName = "所得税"
        HyoujiItem(14 + TeateSuu + KoujoSuu).HjName = "控除合計"
        HyoujiItem(15 + TeateSuu + KoujoSuu).HjName = "差引支給額"

        ' Every column starts as a read-only, right-aligned, 100-pixel text column with IME off;
        ' the name column is then widened and left-aligned.
        For i = 0 To 15 + TeateSuu + KoujoSuu
            HyoujiItem(i).Type = 0                                                   'テキストボックス
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleRight          '右寄せ
            HyoujiItem(i).ReadOn = True                                             '編集不可
            HyoujiItem(i).Haba = 100                                                '項目幅
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).IME = Windows.Forms.ImeMode.Disable
        Next
        HyoujiItem(0).Haba = 120
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft
        If prv_SqlStr <> "" Then
            ' Columns are cleared before SetupGrid, so the new layout replaces the previous
            ' period's instead of being appended to it.
            GetData(prv_SqlStr, bindingSourceTime)
            grdMain.Columns.Clear()
            SetupGrid(grdMain, bindingSourceTime)
        End If

        ' Same expressions as prv_SqlStr but without staff columns or GROUP BY, so it returns one
        ' row summing every confirmed record in scope.
        SqlStr = "SELECT SUM(data_ReciptSaraly.totalDays) AS totalDays"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.totalHours) AS totalHours"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.BaseSaraly) AS BaseSaraly"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly) AS ZoneUpSaraly"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.HolydayUpSaraly) AS HolydayUpSaraly"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.ZangyouSaraly) AS ZangyouSaraly"
        Dim DRsTotal() As DataRow
        DRsTotal = DtsSItem.Tables(0).Select("forKoujo = 0")
        ' Recounts the same items; the counts equal those from the per-staff query, since DtsSItem
        ' has not changed in between.
        TeateSuu = DRsTotal.Length
        For i = 0 To DRsTotal.Length - 1
            SqlStr = SqlStr & ", SUM("
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " IIF("
                Case Else
                    SqlStr = SqlStr & " CASE WHEN"
            End Select
            SqlStr = SqlStr & "         (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         IIF("
                Case Else
                    SqlStr = SqlStr & "         CASE WHEN"
            End Select
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SqlStr = SqlStr & "              mst_SalaryItem.forAnyTime = 1"
                SqlStr = SqlStr & "             OR (mst_SalaryItem.forTrafic = 1"
                SqlStr = SqlStr & "               AND (SELECT"
                If mdlStd.DBType <> DBTypes.SQLite Then
                    SqlStr = SqlStr & "                     TOP 1"
                End If
                SqlStr = SqlStr & "                     staff.SaralyType FROM mst_Staff AS staff WHERE staff.StaffCode = mst_Staff.StaffCode"
                If mdlStd.DBType = DBTypes.SQLite Then
                    SqlStr = SqlStr & "                     LIMIT 1"
                End If
                SqlStr = SqlStr & "                    ) <> 2"
                SqlStr = SqlStr & "             ) "
            Else
                SqlStr = SqlStr & "              mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2) "
            End If
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         THEN"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         ELSE"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         )"
                Case Else
                    SqlStr = SqlStr & "         END"
            End Select
            SqlStr = SqlStr & "         ) AS ISaraly "
            SqlStr = SqlStr & "         FROM data_SalaryForItem"
            SqlStr = SqlStr & "         INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            SqlStr = SqlStr & "         WHERE data_SalaryForItem.forBaseFlg = 0 "
            SqlStr = SqlStr & "         AND mst_SalaryItem.flgDelete = 0"
            SqlStr = SqlStr & "         AND data_SalaryForItem.SalaryItemID = " & DRsTotal(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            SqlStr = SqlStr & "         AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            SqlStr = SqlStr & "     IS NULL"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " ,"
                Case Else
                    SqlStr = SqlStr & " THEN"
            End Select
            SqlStr = SqlStr & "         0"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " ,"
                Case Else
                    SqlStr = SqlStr & " ELSE"
            End Select
            SqlStr = SqlStr & "         (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         IIF("
                Case Else
                    SqlStr = SqlStr & "         CASE WHEN"
            End Select
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SqlStr = SqlStr & "              mst_SalaryItem.forAnyTime = 1"
                SqlStr = SqlStr & "             OR (mst_SalaryItem.forTrafic = 1"
                SqlStr = SqlStr & "               AND (SELECT"
                If mdlStd.DBType <> DBTypes.SQLite Then
                    SqlStr = SqlStr & "                     TOP 1"
                End If
                SqlStr = SqlStr & "                     staff.SaralyType FROM mst_Staff AS staff WHERE staff.StaffCode = mst_Staff.StaffCode"
                If mdlStd.DBType = DBTypes.SQLite Then
                    SqlStr = SqlStr & "                     LIMIT 1"
                End If
                SqlStr = SqlStr & "                    ) <> 2"
                SqlStr = SqlStr & "             ) "
            Else
                SqlStr = SqlStr & "              mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2) "
            End If
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         THEN"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         ELSE"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         )"
                Case Else
                    SqlStr = SqlStr & "         END"
            End Select
            SqlStr = SqlStr & "         ) AS ISaraly "
            SqlStr = SqlStr & "         FROM data_SalaryForItem"
            SqlStr = SqlStr & "         INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            SqlStr = SqlStr & "         WHERE data_SalaryForItem.forBaseFlg = 0 "
            SqlStr = SqlStr & "         AND mst_SalaryItem.flgDelete = 0"
            SqlStr = SqlStr & "         AND data_SalaryForItem.SalaryItemID = " & DRsTotal(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            SqlStr = SqlStr & "         AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " )"
                Case Else
                    SqlStr = SqlStr & " END"
            End Select
            SqlStr = SqlStr & ") AS SI" & DRsTotal(i).Item("SalaryItemID")
        Next
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll) AS 手当合計"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateForTax) AS 課税対象手当"

        DRsTotal = DtsSItem.Tables(0).Select("forKoujo = 1")
        KoujoSuu = DRsTotal.Length
        For i = 0 To DRsTotal.Length - 1
            SqlStr = SqlStr & ", SUM("
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " IIF("
                Case Else
                    SqlStr = SqlStr & " CASE WHEN"
            End Select
            SqlStr = SqlStr & "         (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         IIF("
                Case Else
                    SqlStr = SqlStr & "         CASE WHEN"
            End Select
            SqlStr = SqlStr & "                 mst_SalaryItem.forAnyTime = 1"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         THEN"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         ELSE"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         )"
                Case Else
                    SqlStr = SqlStr & "         END"
            End Select
            SqlStr = SqlStr & "         ) AS ISaraly "
            SqlStr = SqlStr & "         FROM data_SalaryForItem"
            SqlStr = SqlStr & "         INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            SqlStr = SqlStr & "         WHERE data_SalaryForItem.forBaseFlg = 0 "
            SqlStr = SqlStr & "         AND mst_SalaryItem.flgDelete = 0"
            SqlStr = SqlStr & "         AND data_SalaryForItem.SalaryItemID = " & DRsTotal(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            SqlStr = SqlStr & "         AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            SqlStr = SqlStr & " IS NULL"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " ,"
                Case Else
                    SqlStr = SqlStr & " THEN"
            End Select
            SqlStr = SqlStr & " 0"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " ,"
                Case Else
                    SqlStr = SqlStr & " ELSE"
            End Select
            SqlStr = SqlStr & "         (SELECT ("
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         IIF("
                Case Else
                    SqlStr = SqlStr & "         CASE WHEN"
            End Select
            SqlStr = SqlStr & "                 mst_SalaryItem.forAnyTime = 1"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         THEN"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         ,"
                Case Else
                    SqlStr = SqlStr & "         ELSE"
            End Select
            SqlStr = SqlStr & "                 data_SalaryForItem.salary"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & "         )"
                Case Else
                    SqlStr = SqlStr & "         END"
            End Select
            SqlStr = SqlStr & "         ) AS ISaraly "
            SqlStr = SqlStr & "         FROM data_SalaryForItem"
            SqlStr = SqlStr & "         INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            SqlStr = SqlStr & "         WHERE data_SalaryForItem.forBaseFlg = 0 "
            SqlStr = SqlStr & "         AND mst_SalaryItem.flgDelete = 0"
            SqlStr = SqlStr & "         AND data_SalaryForItem.SalaryItemID = " & DRsTotal(i).Item("SalaryItemID")
            Select Case mdlStd.DBType
                Case 2
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                Case Else
                    SqlStr = SqlStr & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
            End Select
            SqlStr = SqlStr & "         AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
            Select Case mdlStd.DBType
                Case 1
                    SqlStr = SqlStr & " )"
                Case Else
                    SqlStr = SqlStr & " END"
            End Select
            SqlStr = SqlStr & ") AS SI" & DRsTotal(i).Item("SalaryItemID")
        Next
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.totalKoujoAll) AS totalKoujoAll"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.totalKoujoForTax) AS totalKoujoForTax"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.Kazeigaku) AS Kazeigaku"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.SyotokuTax) AS SyotokuTax"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll"
        SqlStr = SqlStr & " + data_ReciptSaraly.BaseSaraly) AS 支給合計"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.totalKoujoAll + data_ReciptSaraly.SyotokuTax) AS 控除合計"
        SqlStr = SqlStr & ", SUM(data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll"
        SqlStr = SqlStr & " + data_ReciptSaraly.BaseSaraly "
        SqlStr = SqlStr & " - data_ReciptSaraly.totalKoujoAll - data_ReciptSaraly.SyotokuTax) AS 総支給額"
        ' Same join and section filter as the per-staff query.
        SqlStr = SqlStr & " FROM mst_Staff"
        SqlStr = SqlStr & " INNER JOIN data_ReciptSaraly ON data_ReciptSaraly.StaffID = mst_Staff.StaffID"
        If CInt(cmbSection.SelectedItem.itemdata) > 0 Then
            SqlStr = SqlStr & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        End If
        Select Case mdlStd.DBType
            Case 2
                SqlStr = SqlStr & " AND SaralyCloseDate = '" & lastDay.ToString & "'"
            Case Else
                SqlStr = SqlStr & " AND SaralyCloseDate = " & lastDay.ToOADate.ToString
        End Select

        ' grdTotal uses the grdMain layout, so each total sits under its staff column.
        GetData(SqlStr, bindingSourceTotal)
        grdTotal.Columns.Clear()
        SetupGrid(grdTotal, bindingSourceTotal)
        ' The totals row has no StaffName, so the first column's header is emptied and, when a row
        ' came back, its first cell is labelled 合計.
        grdTotal.Columns(0).HeaderText = ""
        If grdTotal.RowCount > 0 Then
            grdTotal.Rows(0).Cells(0).Value = "合計"
        End If
    End Sub
    ''' <summary>
    ''' Creates dtsSalaly: staff in scope with notIndicate = 0 who have no data_ReciptSaraly row for
    ''' lastDay, plus empty columns for the provisional figures.
    ''' </summary>
    Private Sub mkSalalyTable()
        Dim sQL As String
        'データ未作成の従業員を表示する
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            sQL = "SELECT StaffCode"
        Else
            sQL = "SELECT StaffID, StaffName, SaralyType, baseJikyuu, UseStaffTimeZone, addUsualUpWithHoliday, NoZoneUp, NoHolydayUp"
        End If
        sQL = sQL & " FROM mst_Staff "
        sQL = sQL & " WHERE notIndicate = 0"
        If CInt(cmbSection.SelectedItem.itemdata) > 0 Then
            sQL = sQL & " AND SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        End If
        ' In all-sections mode a StaffCode is listed as soon as any of its StaffIDs lacks a record
        ' for lastDay.
        sQL = sQL & " AND StaffID NOT IN"
        sQL = sQL & "  (SELECT StaffID FROM data_ReciptSaraly"
        Select Case mdlStd.DBType
            Case 2
                sQL = sQL & " WHERE SaralyCloseDate = '" & lastDay.ToString & "'"
            Case Else
                sQL = sQL & " WHERE SaralyCloseDate = " & lastDay.ToOADate.ToString
        End Select
        sQL = sQL & ")"
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            sQL = sQL & " GROUP BY StaffCode"
        Else
            sQL = sQL & " ORDER BY sortOrder"
        End If
        Select Case (mdlStd.DBType)
            Case 0
                dataAdapter = New Data.SQLite.SQLiteDataAdapter(sQL, pbl_strConnectionString)
            Case 1
                dataAdapter = New OleDbDataAdapter(sQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(sQL, pbl_strConnectionString)
        End Select
        dtsSalaly = New DataSet
        dataAdapter.fill(dtsSalaly)
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            dtsSalaly.Tables(0).Columns.Add("StaffID", Type.GetType("System.Int32"))
            dtsSalaly.Tables(0).Columns.Add("StaffName", Type.GetType("System.String"))
            dtsSalaly.Tables(0).Columns.Add("SaralyType", Type.GetType("System.Int32"))
            dtsSalaly.Tables(0).Columns.Add("baseJikyuu", Type.GetType("System.Int32"))
            dtsSalaly.Tables(0).Columns.Add("UseStaffTimeZone", Type.GetType("System.Int32"))
            dtsSalaly.Tables(0).Columns.Add("addUsualUpWithHoliday", Type.GetType("System.Int32"))
            dtsSalaly.Tables(0).Columns.Add("NoZoneUp", Type.GetType("System.Int32"))
            dtsSalaly.Tables(0).Columns.Add("NoHolydayUp", Type.GetType("System.Int32"))
        End If

        ' Columns for the provisional results, named as IndicateUncomitSalaly's layout refers to
        ' them.
        dtsSalaly.Tables(0).Columns.Add("労働日数", Type.GetType("System.Int32"))
        dtsSalaly.Tables(0).Columns.Add("労働時間", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("自動差引休憩時間", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("残業手当", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("基本給", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("割増", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("休日割増", Type.GetType("System.Decimal"))
        dtsSalaly.Tables(0).Columns.Add("salaly", Type.GetType("System.Decimal"))
    End Sub


    ''' <summary>
    ''' For each row of dtsSalaly, collects its StaffID/SectionID pairs and loads the matching time
    ''' bands into a clsTimeCard. It then runs mkTimeContentsFromRec from indicateData to lastDay
    ''' for each pair and adds the results into the row. Finally it binds the table to grdMikakutei
    ''' and shows the summed pay. One connection serves every query and is closed at the end.
    ''' </summary>
    Private Sub IndicateUncomitSalaly() '給料未確定の従業員を表示
        Dim TCD As New clsTimeCard
        Dim DB_Cmd As Object
        Dim DB_Reader As Object
        Dim DBcon As Object
        Dim sID() As Integer
        Dim SectionID() As Integer
        Dim SuuSi As Integer
        Dim SQL As String
        Dim flgUseSectionTimeZone As Boolean
        Select Case (mdlStd.DBType)
            Case 0
                'Sqlite3用コネクションオブジェクト
                DBcon = New Data.SQLite.SQLiteConnection
            Case 1
                'MDB用コネクションオブジェクト
                DBcon = New OleDbConnection
            Case Else
                'SQLServer用コネクションオブジェクト
                DBcon = New System.Data.SqlClient.SqlConnection
        End Select
        DBcon.ConnectionString = pbl_strConnectionString
        DBcon.Open()

        Dim i As Integer
        Dim im As Integer
        Dim wSum As Double
        ' The section value is saved so that each staff member starts from it and it can be put
        ' back after the loop.
        Dim sectionUpNomalDayWithHoliday As Integer = upNomalDayWithHoliday
        ' One pass per unconfirmed row; upNomalDayWithHoliday and the time bands are set afresh on
        ' each pass.
        For i = 0 To dtsSalaly.Tables(0).Rows.Count - 1
            SuuSi = 0
            ' For all sections, every mst_Staff row with this StaffCode whose pay for lastDay is
            ' not yet confirmed is collected. The first row supplies the displayed attributes,
            ' and the time records of all their StaffID/SectionID pairs are added together below.
            If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                SQL = "SELECT StaffID, SectionID, StaffName, SaralyType, baseJikyuu, UseStaffTimeZone, addUsualUpWithHoliday, NoZoneUp, NoHolydayUp"
                SQL = SQL & " FROM mst_Staff "
                SQL = SQL & " WHERE StaffCode = @StaffCode"
                SQL = SQL & " AND StaffID NOT IN (SELECT StaffID FROM data_ReciptSaraly WHERE SaralyCloseDate = @SaralyCloseDate)"
                Select Case (mdlStd.DBType)
                    Case 0
                        'Sqlite3用コマンドオブジェクト
                        DB_Cmd = New Data.SQLite.SQLiteCommand(SQL, DBcon)
                    Case 1
                        'MDB用コマンドオブジェクト
                        DB_Cmd = New OleDbCommand(SQL, DBcon)
                    Case Else
                        'SQLServer用コマンドオブジェクト
                        DB_Cmd = New System.Data.SqlClient.SqlCommand(SQL, DBcon)
                End Select
                ' Parameters are added in the order they appear, which OleDb needs because it
                ' binds by position. The date takes the stored form: a DateTime for SQL Server and
                ' an OLE Automation number otherwise.
                DB_Cmd.Parameters.AddWithValue("@StaffCode", dtsSalaly.Tables(0).Rows(i).Item("StaffCode").ToString)
                DB_Cmd.Parameters.AddWithValue("@SaralyCloseDate", If(mdlStd.DBType = 2, CObj(lastDay), lastDay.ToOADate))
                DB_Reader = DB_Cmd.ExecuteReader
                Do While (DB_Reader.read = True)
                    If SuuSi = 0 Then
                        dtsSalaly.Tables(0).Rows(i).Item("StaffID") = DB_Reader.item("StaffID")
                        dtsSalaly.Tables(0).Rows(i).Item("StaffName") = DB_Reader.item("StaffName")
                        dtsSalaly.Tables(0).Rows(i).Item("SaralyType") = DB_Reader.item("SaralyType")
                        dtsSalaly.Tables(0).Rows(i).Item("baseJikyuu") = DB_Reader.item("baseJikyuu")
                        dtsSalaly.Tables(0).Rows(i).Item("UseStaffTimeZone") = DB_Reader.item("UseStaffTimeZone")
                        dtsSalaly.Tables(0).Rows(i).Item("addUsualUpWithHoliday") = DB_Reader.item("addUsualUpWithHoliday")
                        dtsSalaly.Tables(0).Rows(i).Item("NoZoneUp") = DB_Reader.item("NoZoneUp")
                        dtsSalaly.Tables(0).Rows(i).Item("NoHolydayUp") = DB_Reader.item("NoHolydayUp")
                    End If
                    ' sID and SectionID grow by one for each row read, with ReDim Preserve keeping
                    ' the earlier entries; SuuSi ends as the number of pairs.
                    ReDim Preserve sID(SuuSi)
                    sID(SuuSi) = DB_Reader.item("StaffID")
                    ReDim Preserve SectionID(SuuSi)
                    SectionID(SuuSi) = DB_Reader.item("SectionID")
                    SuuSi = SuuSi + 1
                Loop
                DB_Reader.close()

            Else
                ' With one section chosen, the row's own StaffID and the chosen section form the
                ' only pair.
                ReDim sID(0)
                ReDim SectionID(0)
                sID(0) = CInt(dtsSalaly.Tables(0).Rows(i).Item("StaffID"))
                SectionID(0) = CInt(cmbSection.SelectedItem.itemdata)
                SuuSi = 1
            End If

            ' True here means the staff member has their own time bands, selected by StaffID;
            ' otherwise the section's bands are used, the first section's in all-sections mode.
            flgUseSectionTimeZone = dtsSalaly.Tables(0).Rows(i).Item("UseStaffTimeZone")
            ' Clears bands left over from the previous staff member before reloading.
            TCD.zoneTime = Nothing
            TCD.zoneTimeSuu = 0
            SQL = "SELECT * FROM data_TimeBand"
            If flgUseSectionTimeZone Then
                SQL = SQL & " WHERE StaffID = " & dtsSalaly.Tables(0).Rows(i).Item("StaffID").ToString
            Else
                If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
                    SQL = SQL & " WHERE SectionID = " & cmbSection.Items(0).itemdata
                Else
                    SQL = SQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
                End If
            End If
            ' Bands are read in startTime order.
            SQL = SQL & " ORDER BY startTime"

            Select Case (mdlStd.DBType)
                Case 0
                    'Sqlite3用コマンドオブジェクト
                    DB_Cmd = New Data.SQLite.SQLiteCommand(SQL, DBcon)
                Case 1
                    'MDB用コマンドオブジェクト
                    DB_Cmd = New OleDbCommand(SQL, DBcon)
                Case Else
                    'SQLServer用コマンドオブジェクト
                    DB_Cmd = New System.Data.SqlClient.SqlCommand(SQL, DBcon)
            End Select
            DB_Reader = DB_Cmd.ExecuteReader
            ' Each band row is appended to TCD.zoneTime with its weekday, holiday and Saturday
            ' premium settings, and zoneTimeSuu counts them.
            Do While (DB_Reader.read = True)
                ReDim Preserve TCD.zoneTime(TCD.zoneTimeSuu)
                TCD.zoneTime(TCD.zoneTimeSuu).ZoneStt = DB_Reader.item("startTime")
                TCD.zoneTime(TCD.zoneTimeSuu).upPat = DB_Reader.item("upPat")                  '割増区分   0:金額1:割合
                TCD.zoneTime(TCD.zoneTimeSuu).upValue = DB_Reader.item("upValue")
                TCD.zoneTime(TCD.zoneTimeSuu).holydayUpPat = DB_Reader.item("holydayUpPat")
                TCD.zoneTime(TCD.zoneTimeSuu).holydayUpValue = DB_Reader.item("holydayUpValue")
                TCD.zoneTime(TCD.zoneTimeSuu).SaturdayUpPat = DB_Reader.item("SaturdayUpPat")
                TCD.zoneTime(TCD.zoneTimeSuu).SaturdayUpValue = DB_Reader.item("SaturdayUpValue")
                TCD.zoneTimeSuu = TCD.zoneTimeSuu + 1
            Loop
            DB_Reader.close()
            ' Staff with their own time bands use their own addUsualUpWithHoliday; everyone else
            ' uses the section's, which is put back after the loop.
            If flgUseSectionTimeZone = True Then
                upNomalDayWithHoliday = dtsSalaly.Tables(0).Rows(i).Item("addUsualUpWithHoliday")
            Else
                upNomalDayWithHoliday = sectionUpNomalDayWithHoliday
            End If
            ' The new columns start as DBNull, so each row is zeroed before the sums below add to
            ' it.
            dtsSalaly.Tables(0).Rows(i).Item("労働日数") = 0
            dtsSalaly.Tables(0).Rows(i).Item("労働時間") = 0
            dtsSalaly.Tables(0).Rows(i).Item("自動差引休憩時間") = 0
            dtsSalaly.Tables(0).Rows(i).Item("残業手当") = 0
            dtsSalaly.Tables(0).Rows(i).Item("基本給") = 0
            dtsSalaly.Tables(0).Rows(i).Item("salaly") = 0
            dtsSalaly.Tables(0).Rows(i).Item("割増") = 0
            dtsSalaly.Tables(0).Rows(i).Item("休日割増") = 0
            ' Each pair is computed separately and its results added together; a StaffCode with 8
            ' days in one section and 5 in another shows 13 days.
            For j = 0 To SuuSi - 1
                ' Results are added only when the call returns 1; otherwise that pair adds
                ' nothing. The same TCD is reused, so its totals are read right after each call.
                If TCD.mkTimeContentsFromRec(indicateData, lastDay, SectionID(j), sID(j), MidnightHour, marumePat, _
                            doCutStt, _
                            doCutEnd, _
                            doCutSttBySched, _
                            doCutEndBySched, _
                            zangyouJudgeTime, _
                            cutSttTime, _
                            cutEndTime, _
                            doKyukeiEveryRound, _
                            dtsSalaly.Tables(0).Rows(i).Item("SaralyType"), _
                            dtsSalaly.Tables(0).Rows(i).Item("baseJikyuu"), _
                            useDetailUpPat, _
                            upNomalDayWithHoliday, _
                            flgUseSectionTimeZone, _
                            holydayUpPatSec, _
                            saturdayUpPatSec, _
                            holydayUpValueSec, _
                            saturdayUpValueSec, _
                            zangyouUpPat, _
                        zangyouUpValue _
                            ) = 1 Then
                    'give salary calc patern from control class var as marumepat  to mkTimeContentsFromRec 2013/8/16
                    dtsSalaly.Tables(0).Rows(i).Item("労働日数") = dtsSalaly.Tables(0).Rows(i).Item("労働日数") + TCD.totalDays
                    dtsSalaly.Tables(0).Rows(i).Item("労働時間") = dtsSalaly.Tables(0).Rows(i).Item("労働時間") + TCD.pblTotalHours
                    dtsSalaly.Tables(0).Rows(i).Item("自動差引休憩時間") = dtsSalaly.Tables(0).Rows(i).Item("自動差引休憩時間") + TCD.kyukeiHours
                    dtsSalaly.Tables(0).Rows(i).Item("残業手当") = dtsSalaly.Tables(0).Rows(i).Item("残業手当") + TCD.zangyouTeate
                    dtsSalaly.Tables(0).Rows(i).Item("基本給") = dtsSalaly.Tables(0).Rows(i).Item("基本給") + TCD.totalBaseSaraly
                    ' salaly is base pay plus overtime, plus whichever premiums are not suppressed
                    ' below; for example 150000 + 8000 + zone 4000 = 162000 when NoHolydayUp is
                    ' set.
                    dtsSalaly.Tables(0).Rows(i).Item("salaly") = dtsSalaly.Tables(0).Rows(i).Item("salaly") + (TCD.totalBaseSaraly + TCD.zangyouTeate)

                    ' When NoZoneUp or NoHolydayUp is set, that premium stays out of both its own
                    ' column and salaly.
                    If Not CBool(dtsSalaly.Tables(0).Rows(i).Item("NoZoneUp")) Then
                        dtsSalaly.Tables(0).Rows(i).Item("割増") = dtsSalaly.Tables(0).Rows(i).Item("割増") + TCD.totalZoneUp
                        dtsSalaly.Tables(0).Rows(i).Item("salaly") = dtsSalaly.Tables(0).Rows(i).Item("salaly") + TCD.totalZoneUp
                    End If
                    If Not CBool(dtsSalaly.Tables(0).Rows(i).Item("NoHolydayUp")) Then
                        dtsSalaly.Tables(0).Rows(i).Item("休日割増") = dtsSalaly.Tables(0).Rows(i).Item("休日割増") + TCD.totalHolydayUp
                        dtsSalaly.Tables(0).Rows(i).Item("salaly") = dtsSalaly.Tables(0).Rows(i).Item("salaly") + TCD.totalHolydayUp
                    End If
                End If

            Next

        Next
        upNomalDayWithHoliday = sectionUpNomalDayWithHoliday
        DBcon.close()

        ' Nine-column layout for grdMikakutei; Type stays at its default of 0, so SetupGrid makes
        ' text columns.
        HyoujiItemSuu = 9
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        HyoujiItem(0).Name = "StaffName"
        HyoujiItem(1).Name = "労働日数"
        HyoujiItem(2).Name = "労働時間"
        HyoujiItem(3).Name = "自動差引休憩時間"
        HyoujiItem(4).Name = "残業手当"
        HyoujiItem(5).Name = "基本給"
        HyoujiItem(6).Name = "割増"
        HyoujiItem(7).Name = "休日割増"
        HyoujiItem(8).Name = "salaly"

        HyoujiItem(0).HjName = "従業員名"
        HyoujiItem(1).HjName = "労働日数"
        HyoujiItem(2).HjName = "労働時間"
        HyoujiItem(3).HjName = "自動差引" & vbCr & vbLf & "休憩時間"
        HyoujiItem(4).HjName = "残業手当"
        HyoujiItem(5).HjName = "基本給"
        HyoujiItem(6).HjName = "割増"
        HyoujiItem(7).HjName = "休日割増"
        HyoujiItem(8).HjName = "総額"

        For i = 0 To 8
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleRight          '右寄せ
            HyoujiItem(i).ReadOn = True                                             '編集不可
            HyoujiItem(i).Haba = 80                                                '項目幅
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).IME = Windows.Forms.ImeMode.Disable
        Next
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft
        HyoujiItem(0).Haba = 120
        grdMikakutei.Columns.Clear()
        ' grdMikakutei binds straight to the in-memory table; no query is run for it.
        bindingSourceNikakutei.DataSource = dtsSalaly.Tables(0)
        SetupGrid(grdMikakutei, bindingSourceNikakutei)
        wSum = 0
        ' Int(Val(…)) drops each staff member's fraction before adding, so 1000.7 and 2000.6 sum
        ' to 3000.
        For im = 0 To dtsSalaly.Tables(0).Rows.Count - 1
            wSum = wSum + Int(Val(dtsSalaly.Tables(0).Rows(im).Item("salaly")))
        Next
        ' The format puts a literal backslash before the digits and adds thousands separators; for
        ' example 1234567 becomes \1,234,567.
        lblTotalSalaly.Text = wSum.ToString("\\###,###")
    End Sub

    'データセットにデータを取り出す

    Private Sub GetData(ByVal selectCommand As String, ByVal src As BindingSource)

        ' Runs selectCommand through the adapter for the current DBType and puts the resulting
        ' DataTable into src; only SqlClient errors are caught and shown, and others reach the
        ' caller.
        Try
            Select Case (mdlStd.DBType)
                Case 0
                    dataAdapter = New Data.SQLite.SQLiteDataAdapter(selectCommand, pbl_strConnectionString)
                Case 1
                    dataAdapter = New OleDbDataAdapter(selectCommand, pbl_strConnectionString)
                Case Else
                    dataAdapter = New SqlClient.SqlDataAdapter(selectCommand, pbl_strConnectionString)
            End Select
            Dim tbl As New DataTable
            ' Invariant culture keeps the table's string comparisons and sorting independent of
            ' the machine's regional settings.
            tbl.Locale = System.Globalization.CultureInfo.InvariantCulture

            ' Fill opens and closes its own connection, built from the connection string.
            dataAdapter.Fill(tbl)

            'BindingSourceのDataSourceにDataTableクラスのインスタンスを設定
            src.DataSource = tbl
        Catch ex As SqlClient.SqlException
            'エラーが発生した時はメッセージを表示する
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Adds one column to dgv for each HyoujiItem entry, bound by name to bds, so HyoujiItem and
    ''' HyoujiItemSuu must describe the data before this is called.
    ''' </summary>
    Private Sub SetupGrid(ByVal dgv As DataGridView, ByVal bds As BindingSource)
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        ' Without this the grid would also create columns for every field in the table, such as
        ' StaffID and sortOrder.
        If dgv.AutoGenerateColumns = True Then dgv.AutoGenerateColumns = False
        If dgv.AutoSize = True Then dgv.AutoSize = False
        dgv.DataSource = bds
        Dim cl As DataGridViewColumn
        Dim fg As Boolean
        ' One column per entry, in HyoujiItem order, which sets the grid's column order.
        For i = 0 To HyoujiItemSuu - 1
            Select Case HyoujiItem(i).Type
                Case 0          'string
                    fg = False
                    cl = New DataGridViewTextBoxColumn
                Case 1        'checkbox
                    fg = False
                    cl = New DataGridViewCheckBoxColumn
            End Select
            If fg = False Then
                cl.Frozen = HyoujiItem(i).float
                ' DataPropertyName ties the column to the table field of the same name.
                cl.DataPropertyName = HyoujiItem(i).Name
                cl.Name = HyoujiItem(i).Name
                cl.HeaderText = HyoujiItem(i).HjName
                cl.CellTemplate.Style.Alignment = HyoujiItem(i).Align
                cl.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                cl.Width = HyoujiItem(i).Haba
                cl.ReadOnly = HyoujiItem(i).ReadOn
                cl.Visible = HyoujiItem(i).Hyouji
                ' Sorting is off, so rows stay in the query's ORDER BY order.
                cl.SortMode = DataGridViewColumnSortMode.NotSortable
                dgv.Columns.Add(cl)
            End If

        Next
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the rows of prv_SqlStr, the per-staff confirmed-pay query, to a CSV file the user
    ''' chooses, with one field per visible HyoujiItem entry.
    ''' </summary>
    Private Sub btnCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSV.Click
        Dim sfd As SaveFileDialog
        sfd = New SaveFileDialog()
        sfd.DefaultExt = ".csv"
        sfd.Filter = "csvファイル(*.csv)|*.csv"
        sfd.FilterIndex = 1
        If (sfd.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
            Exit Sub
        End If
        If sfd.FileName = "" Then
            MsgBox("書き出しファイルが指定されていません")
            Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim DBcon As Object
        Dim DBCmd As Object
        Dim DBReader As Object
        Dim CR As String
        Dim i As Integer
        ' prv_SqlStr is empty only before any period has been displayed.
        If prv_SqlStr <> "" Then
            CR = ""
            ' Header fields are the visible HjName values in double quotes, each followed by a
            ' comma, so every line ends with a comma; headers that contain vbCr vbLf keep the line
            ' break inside their quotes.
            For i = 0 To HyoujiItemSuu - 1
                If HyoujiItem(i).Hyouji = True Then
                    CR = CR & """" & HyoujiItem(i).HjName & ""","
                End If
            Next
            CR = CR & vbCrLf
            ' The header empties an existing file and the data rows follow it, in Shift_JIS (code
            ' page 932) as FileOpen writes on Japanese Windows. The vbCrLf in CR ends each line.
            Dim sw As New System.IO.StreamWriter(sfd.FileName, False, System.Text.Encoding.GetEncoding(932))
            sw.Write(CR)

            Select Case (mdlStd.DBType)
                Case 0
                    'Sqlite3用コネクションオブジェクト
                    DBcon = New Data.SQLite.SQLiteConnection
                Case 1
                    'MDB用コネクションオブジェクト
                    DBcon = New OleDbConnection
                Case Else
                    'SQLServer用コネクションオブジェクト
                    DBcon = New System.Data.SqlClient.SqlConnection
            End Select
            DBcon.ConnectionString = pbl_strConnectionString
            DBcon.Open()

            Select Case (mdlStd.DBType)
                Case 0
                    'Sqlite3用コマンドオブジェクト
                    DBCmd = New Data.SQLite.SQLiteCommand(prv_SqlStr, DBcon)
                Case 1
                    'MDB用コマンドオブジェクト
                    DBCmd = New OleDbCommand(prv_SqlStr, DBcon)
                Case Else
                    'SQLServer用コマンドオブジェクト
                    DBCmd = New System.Data.SqlClient.SqlCommand(prv_SqlStr, DBcon)
            End Select

            ' The query runs again here instead of reading grdMain, so the file holds the same
            ' rows and columns as the grid for the current period.
            DBReader = DBCmd.ExecuteReader()

            Do While (DBReader.read = True)
                CR = ""
                For i = 0 To HyoujiItemSuu - 1
                    If HyoujiItem(i).Hyouji = True Then
                        ' Values are read by column name and quoted, with inner quotes doubled, so
                        ' a"b becomes "a""b".
                        CR = CR & """" & DBReader.Item(HyoujiItem(i).Name).ToString().Replace("""", """""") & ""","
                    End If
                Next
                CR = CR & vbCrLf
                sw.Write(CR)
            Loop

            ' Closing the writer flushes the file before the success message appears.
            sw.Close()
            DBReader.Close()
            DBcon.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox("ファイルを作成しました")
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox("この部分はまだ未作成です")
        End If
    End Sub

    ''' <summary>
    ''' Prints pay slips for the current period. It resolves the configured printer, paper and tray
    ''' to indexes and builds the slip layout. It then fills the layout from prv_SqlStr and adds the
    ''' company name, section, pay date and period before calling printSlip.
    ''' </summary>
    Private Sub btnPrintRecipt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintRecipt.Click
        Dim sPrinter As Object
        Dim sPaper As System.Drawing.Printing.PaperSize
        Dim sTray As System.Drawing.Printing.PaperSource
        Dim DBcon As Object
        Dim DBCmd As Object
        Dim DBReader As Object
        Dim tmpDRs() As DataRow
        Dim i As Integer
        Dim cls As New clsPrintRecipt
        Dim flg As Boolean
        ' -1 stays in place when the printer, paper or tray is not found.
        cls.doPrinterPaperNo = -1
        cls.doPrinterTrayNo = -1
        flg = False
        ' The configured printer is used only if its name matches an installed printer exactly.
        For Each sPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If pbl_printerName = sPrinter Then
                flg = True
                Exit For
            End If
        Next
        If flg = True Then
            flg = False
            Dim S As Integer
            S = 0
            Dim pdPage As New System.Drawing.Printing.PrintDocument
            ' Setting PrinterName makes PaperSizes and PaperSources below list that printer's
            ' options.
            pdPage.PrinterSettings.PrinterName = pbl_printerName
            ' S counts the entries in the printer's PaperSizes, so on a match it holds the paper's
            ' position, for example 1 for the second size.
            For Each sPaper In pdPage.PrinterSettings.PaperSizes
                If pbl_printerPaperSize = sPaper.PaperName Then
                    flg = True
                    Exit For
                End If
                S = S + 1
            Next
            If flg = True Then
                flg = False
                ' The tray index is looked up only when the paper matched.
                cls.doPrinterPaperNo = S
                S = 0
                For Each sTray In pdPage.PrinterSettings.PaperSources
                    ' The tray name must match pbl_printerTray exactly, as the paper name does.
                    If sTray.SourceName = pbl_printerTray Then
                        flg = True
                        Exit For
                    End If
                    S = S + 1
                Next
                If flg = True Then
                    cls.doPrinterTrayNo = S
                End If
            End If
        End If
        ' Same positions as the grdMain layout, taken from TeateSuu, KoujoSuu and DtsSItem as the
        ' last indicateSaralyTable call left them; only some headers differ.
        cls.HyoujiItemSuu = 16 + TeateSuu + KoujoSuu
        ReDim cls.HyoujiItem(cls.HyoujiItemSuu - 1)
        cls.HyoujiItem(0).Name = "StaffName"
        cls.HyoujiItem(1).Name = "totalDays"
        cls.HyoujiItem(2).Name = "totalHours"
        cls.HyoujiItem(3).Name = "BaseSaraly"
        cls.HyoujiItem(4).Name = "ZoneUpSaraly"
        cls.HyoujiItem(5).Name = "HolydayUpSaraly"
        cls.HyoujiItem(6).Name = "ZangyouSaraly"

        cls.HyoujiItem(0).HjName = "従業員名"
        cls.HyoujiItem(1).HjName = "労働日数"
        cls.HyoujiItem(2).HjName = "労働時間"
        cls.HyoujiItem(3).HjName = "基本給"
        cls.HyoujiItem(4).HjName = "時間帯割増"
        cls.HyoujiItem(5).HjName = "休日割増"
        cls.HyoujiItem(6).HjName = "残業手当"
        tmpDRs = DtsSItem.Tables(0).Select("forKoujo = 0")
        For i = 0 To tmpDRs.Length - 1
            cls.HyoujiItem(7 + i).Name = "SI" & tmpDRs(i)("SalaryItemID")
            cls.HyoujiItem(7 + i).HjName = tmpDRs(i)("SalaryItemName")
        Next
        cls.HyoujiItem(7 + TeateSuu).Name = "手当合計"
        cls.HyoujiItem(8 + TeateSuu).Name = "課税対象手当"
        cls.HyoujiItem(9 + TeateSuu).Name = "支給合計"

        cls.HyoujiItem(7 + TeateSuu).HjName = "手当合計"
        cls.HyoujiItem(8 + TeateSuu).HjName = "課税対象手当"
        cls.HyoujiItem(9 + TeateSuu).HjName = "支給合計"

        tmpDRs = DtsSItem.Tables(0).Select("forKoujo = 1")
        For i = 0 To tmpDRs.Length - 1
            cls.HyoujiItem(10 + TeateSuu + i).Name = "SI" & tmpDRs(i)("SalaryItemID")
            cls.HyoujiItem(10 + TeateSuu + i).HjName = tmpDRs(i)("SalaryItemName")
        Next
        cls.HyoujiItem(10 + TeateSuu + KoujoSuu).Name = "totalKoujoAll"
        cls.HyoujiItem(11 + TeateSuu + KoujoSuu).Name = "totalKoujoForTax"
        cls.HyoujiItem(12 + TeateSuu + KoujoSuu).Name = "Kazeigaku"
        cls.HyoujiItem(13 + TeateSuu + KoujoSuu).Name = "SyotokuTax"
        cls.HyoujiItem(14 + TeateSuu + KoujoSuu).Name = "控除合計"
        cls.HyoujiItem(15 + TeateSuu + KoujoSuu).Name = "総支給額"

        ' On slips the deduction subtotal is headed 合計 rather than the grid's two-line heading,
        ' and 課税対象手当 above likewise stays on one line.
        cls.HyoujiItem(10 + TeateSuu + KoujoSuu).HjName = "合計"
        cls.HyoujiItem(11 + TeateSuu + KoujoSuu).HjName = "課税免除"
        cls.HyoujiItem(12 + TeateSuu + KoujoSuu).HjName = "課税対象額"
        cls.HyoujiItem(13 + TeateSuu + KoujoSuu).HjName = "所得税"
        cls.HyoujiItem(14 + TeateSuu + KoujoSuu).HjName = "控除合計"
        cls.HyoujiItem(15 + TeateSuu + KoujoSuu).HjName = "差引支給額"

        cls.TeateSuu = TeateSuu
        cls.KoujoSuu = KoujoSuu
        Select Case (mdlStd.DBType)
            Case 0
                dataAdapter = New Data.SQLite.SQLiteDataAdapter(prv_SqlStr, pbl_strConnectionString)
            Case 1
                dataAdapter = New OleDbDataAdapter(prv_SqlStr, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(prv_SqlStr, pbl_strConnectionString)
        End Select

        ' Slip data comes from the same per-staff query as grdMain and the CSV export.
        cls.dtsPrint = New DataSet
        dataAdapter.fill(cls.dtsPrint)

        Dim SqlStr As String
        ' The company name is the ItemValue of the base_Basic row named 会社名; with no such row,
        ' CompanyName is left unset.
        SqlStr = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社名';"
        Select Case (mdlStd.DBType)
            Case 0
                'Sqlite3用コネクションオブジェクト
                DBcon = New Data.SQLite.SQLiteConnection
            Case 1
                'MDB用コネクションオブジェクト
                DBcon = New OleDbConnection
            Case Else
                'SQLServer用コネクションオブジェクト
                DBcon = New System.Data.SqlClient.SqlConnection
        End Select
        DBcon.ConnectionString = pbl_strConnectionString
        DBcon.Open()

        Select Case (mdlStd.DBType)
            Case 0
                'Sqlite3用コマンドオブジェクト
                DBCmd = New Data.SQLite.SQLiteCommand(SqlStr, DBcon)
            Case 1
                'MDB用コマンドオブジェクト
                DBCmd = New OleDbCommand(SqlStr, DBcon)
            Case Else
                'SQLServer用コマンドオブジェクト
                DBCmd = New System.Data.SqlClient.SqlCommand(SqlStr, DBcon)
        End Select

        DBReader = DBCmd.ExecuteReader

        ' Only the first row is read.
        If DBReader.HasRows = True Then
            DBReader.Read()
            cls.CompanyName = DBReader.Item("ItemValue")
        End If
        DBReader.Close()
        DBcon.close()

        '端の処理
        cls.SectionName = cmbSection.SelectedItem.ToString
        ' Pay date computed in indicateSaralyTable; the period text matches lblIndicateDate.
        cls.payMonth = saralyDate.ToString("yyyy年MM月dd日")
        cls.ShiftDate = indicateData.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd")
        cls.YokoMuki = False
        cls.eachPaper = chkEachPrint.Checked
        ' A False return from printSlip shows a failure message; the data set is disposed after
        ' either return value.
        If cls.printSlip() = False Then
            MsgBox("印刷に失敗しました")
        End If


        cls.dtsPrint.Dispose()
    End Sub

    ''' <summary>
    ''' Saves the each-paper choice to the section's printeachPaper column as 1 or 0.
    ''' </summary>
    Private Sub chkEachPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEachPrint.CheckedChanged
        ' Skipped while the section handler is assigning the stored value.
        If flgHyojji Then
            Exit Sub
        End If
        Dim SqlStr As String
        Dim DBcon As Object
        Dim DBCmd As Object
        SqlStr = "UPDATE mst_Section SET printeachPaper"
        If chkEachPrint.Checked Then
            SqlStr = SqlStr & " = 1"
        Else
            SqlStr = SqlStr & " = 0"
        End If

        ' For all sections the choice is saved to the first section, whose settings were the ones
        ' loaded.
        If CInt(cmbSection.SelectedItem.itemdata) = 0 Then
            SqlStr = SqlStr & " WHERE SectionID = " & cmbSection.Items(0).itemdata.ToString
        Else
            SqlStr = SqlStr & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        End If
        Select Case (mdlStd.DBType)
            Case 0
                'Sqlite3用コネクションオブジェクト
                DBcon = New Data.SQLite.SQLiteConnection
            Case 1
                'MDB用コネクションオブジェクト
                DBcon = New OleDbConnection
            Case Else
                'SQLServer用コネクションオブジェクト
                DBcon = New System.Data.SqlClient.SqlConnection
        End Select
        DBcon.ConnectionString = pbl_strConnectionString
        DBcon.Open()
        Select Case (mdlStd.DBType)
            Case 0
                'Sqlite3用コマンドオブジェクト
                DBCmd = New Data.SQLite.SQLiteCommand(SqlStr, DBcon)
            Case 1
                'MDB用コマンドオブジェクト
                DBCmd = New OleDbCommand(SqlStr, DBcon)
            Case Else
                'SQLServer用コマンドオブジェクト
                DBCmd = New System.Data.SqlClient.SqlCommand(SqlStr, DBcon)
        End Select

        DBCmd.ExecuteNonQuery()

        DBcon.close()
    End Sub

    Private Sub grdMain_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdMain.CellContentClick

    End Sub

    ''' <summary>
    ''' Keeps grdTotal's columns under grdMain's while grdMain scrolls sideways.
    ''' </summary>
    Private Sub grdMain_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles grdMain.Scroll
        grdTotal.HorizontalScrollingOffset = grdMain.HorizontalScrollingOffset
    End Sub
End Class
