' Fills the form's section combo box and staff list box from the database and, when a section is
' chosen, loads its pay and rounding settings and works out where the current pay period starts.
' On load the sections are filled. Choosing a section reads mst_Section and data_SectionDate, sets
' the period start, then refills the staff list. Selecting a staff member in that list refreshes
' the staff detail, time card, time zone and salary item views. Connection, command and adapter
' classes are picked from DBType and used late-bound through Object, so their members are resolved
' at run time.
Option Explicit On

Imports PriveDex.mdlMain
Imports PriveDex.mdlStd
Imports PriveDex.clsTimeCard

Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    ' ■データベース
    Private dataAdapter As Object

    ''' <summary>
    ''' Refills a list box from one table, turning each row into a MyList with the strField text and
    ''' the IDField value, optionally after one placeholder with ID 0. Sonota is appended as the
    ''' WHERE body as given, and Hyoujijun adds ORDER BY sortOrder, so the table needs that column
    ''' when it is True. The row whose ID equals matchID ends up selected, and matchID 0 leaves no
    ''' selection.
    ''' </summary>
    Private Sub listSet(ByVal toLst As ListBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        Dim DBConnection As Object
        Dim rd As Object

        Dim selectSQLstr As String

        selectSQLstr = "SELECT * FROM " & motoTable
        If Sonota <> "" Then selectSQLstr += " WHERE " & Sonota
        If Hyoujijun Then selectSQLstr += " ORDER BY sortOrder;" Else selectSQLstr += ";"

        Select Case DBType
            Case DBTypes.SQLite
                DBConnection = New SQLite.SQLiteConnection
            Case DBTypes.Access
                DBConnection = New OleDb.OleDbConnection
            Case Else
                DBConnection = New SqlClient.SqlConnection
        End Select

        DBConnection.ConnectionString = pbl_strConnectionString
        DBConnection.Open()

        Dim mySQLcmd As Object

        Select Case DBType
            Case DBTypes.SQLite
                mySQLcmd = New SQLite.SQLiteCommand(selectSQLstr, DBConnection)
            Case DBTypes.Access
                mySQLcmd = New OleDb.OleDbCommand(selectSQLstr, DBConnection)
            Case Else
                mySQLcmd = New SqlClient.SqlCommand(selectSQLstr, DBConnection)
        End Select

        rd = mySQLcmd.ExecuteReader()

        toLst.Items.Clear()

        ' The placeholder is added before the rows so it sits at index 0; a subeteType matching
        ' none of the cases adds nothing.
        If Subete Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toLst.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toLst.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toLst.Items.Add(New MyList("選択して下さい", 0, ""))
            End Select
        End If

        If rd.HasRows = True Then
            Do While rd.Read
                toLst.Items.Add(New MyList(rd.Item(strField).ToString, CInt(rd.Item(IDField).ToString), ""))
                ' Only database rows are compared, not the placeholder; if several rows share
                ' matchID, the last one stays selected.
                If rd.Item(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            Loop
        End If
        rd.Close()
        DBConnection.Close()

        ' Runs after the loop, so even a row whose ID is 0 ends up deselected.
        If matchID = 0 Then
            toLst.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Same query and fill as listSet, but for a combo box and with one more placeholder, Huka,
    ''' whose ID is -1 instead of 0.
    ''' </summary>
    Private Sub ComboSET(ByVal toCmb As ComboBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        Dim DBConnection As Object
        Dim rd As Object

        Dim selectSQLstr As String

        selectSQLstr = "SELECT * FROM " & motoTable
        If Sonota <> "" Then selectSQLstr += " WHERE " & Sonota
        If Hyoujijun Then selectSQLstr += " ORDER BY sortOrder;" Else selectSQLstr += ";"

        Select Case DBType
            Case DBTypes.SQLite
                DBConnection = New SQLite.SQLiteConnection
            Case DBTypes.Access
                DBConnection = New OleDb.OleDbConnection
            Case Else
                DBConnection = New SqlClient.SqlConnection
        End Select

        DBConnection.ConnectionString = pbl_strConnectionString
        DBConnection.Open()

        Dim mySQLcmd As Object

        Select Case DBType
            Case DBTypes.SQLite
                mySQLcmd = New SQLite.SQLiteCommand(selectSQLstr, DBConnection)
            Case DBTypes.Access
                mySQLcmd = New OleDb.OleDbCommand(selectSQLstr, DBConnection)
            Case Else
                mySQLcmd = New SqlClient.SqlCommand(selectSQLstr, DBConnection)
        End Select
        rd = mySQLcmd.ExecuteReader()

        toCmb.Items.Clear()
        If Subete Then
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

        If rd.HasRows = True Then
            Do While rd.Read
                toCmb.Items.Add(New MyList(rd.Item(strField).ToString, CInt(rd.Item(IDField).ToString), ""))
                If rd.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            Loop
        End If
        rd.Close()
        DBConnection.Close()
        ' Unlike listSet, matchID 0 selects the first item rather than clearing the selection. For
        ' example, with Subete True and Zentai, "全て" is selected; with Subete False, the first row
        ' is selected.
        If matchID = 0 And toCmb.Items.Count > 0 Then
            toCmb.SelectedIndex = 0
        End If
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmTimeCard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Val reads the leading number of the stored setting and yields 0 when there is none.
        intChangeDate = CInt(Val(getBasicSetting("日付変更時間")))
        ' Sections come in sortOrder with no placeholder; matchID 0 already makes ComboSET select
        ' index 0, which raises cmbSection_SelectedIndexChanged and loads the first section.
        ComboSET(Me.cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
        If Me.cmbSection.Items.Count > 0 Then
            Me.cmbSection.SelectedIndex = 0
        End If

        ' Printing is only enabled when PurchaseStatus is zero or above.
        If PurchaseStatus < 0 Then
            Me.btnPrint.Enabled = False
        End If

        flgHJ = False

    End Sub

    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged

        ' A new clsTimeCard is created on every section change, before the guard, so even a
        ' cleared selection replaces the previous instance.
        cls_timeCard = New clsTimeCard()

        If Me.cmbSection.SelectedIndex < 0 Then Return

        Dim DBConnection As Object
        Dim mySQLcmd As Object
        Dim rd As Object
        Dim lngCount As Integer
        Dim tmpDateNo As Integer
        Dim selectSQLstr As String

        selectSQLstr = "SELECT * FROM mst_Section"
        selectSQLstr += " WHERE SectionID = " & Me.cmbSection.SelectedItem.itemdata.ToString

        Select Case DBType
            Case DBTypes.SQLite
                DBConnection = New SQLite.SQLiteConnection
            Case DBTypes.Access
                DBConnection = New OleDb.OleDbConnection
            Case Else
                DBConnection = New SqlClient.SqlConnection
        End Select

        DBConnection.ConnectionString = pbl_strConnectionString
        DBConnection.Open()

        Select Case DBType
            Case DBTypes.SQLite
                mySQLcmd = New SQLite.SQLiteCommand(selectSQLstr, DBConnection)
            Case DBTypes.Access
                mySQLcmd = New OleDb.OleDbCommand(selectSQLstr, DBConnection)
            Case Else
                mySQLcmd = New SqlClient.SqlCommand(selectSQLstr, DBConnection)
        End Select

        rd = mySQLcmd.ExecuteReader()
        ' Only the first matching row is read; if the section row is missing, these fields keep
        ' the previous section's values.
        If rd.read Then
            With Me
                .ClosingDate = CInt(rd.item("closingDate"))
                .payDay = CInt(rd.item("salaryDate"))
                .MidnightHour = CInt(rd.item("MidNightHour"))
                .doCalcTax = CBool(rd.item("doCalcTax"))
                .marumePat = CInt(rd.item("baseHowtoCalcSalary"))
                .doCutStt = CBool(rd.item("useInTimeCut"))
                .doCutEnd = CBool(rd.item("useOutTimeCut"))
                .doCutSttBySched = CBool(rd.item("useInTimeCutBySched"))
                .doCutEndBySched = CBool(rd.item("useOutTimeCutBySched"))
                .zangyouJudgeTime = CInt(rd.item("zangyouJudgeTime"))
                .cutSttTime = CDate(rd.item("cutInTime"))
                .cutEndTime = CDate(rd.item("cutOutTime"))
                .doKyukeiEveryRound = CBool(rd.item("everyRound"))
                .useDetailUpPat = CBool(rd.item("useDetailUpPat"))
                .upNomalDayWithHoliday = CInt(rd.item("addUsualUpWithHoliday"))
                ' Copied into a second field so the section-level value is held apart from
                ' upNomalDayWithHoliday.
                .sectionUpNomalDayWithHoliday = .upNomalDayWithHoliday
                .holydayUpPatSec = CInt(rd.item("holydayUpPat"))
                .saturdayUpPatSec = CInt(rd.item("SaturdayUpPat"))
                .holydayUpValueSec = CType(rd.item("holydayUpValue"), Double)
                .saturdayUpValueSec = CType(rd.item("SaturdayUpValue"), Double)
                .zangyouUpPat = CType(rd.item("zangyouUpPat"), Integer)
                .zangyouUpValue = CType(rd.item("zangyouUpValue"), Double)
            End With
        End If
        rd.close()
        DBConnection.close()

        selectSQLstr = "SELECT CloseDay,SaralyDay FROM data_SectionDate "
        selectSQLstr += " WHERE SectionID = " & Me.cmbSection.SelectedItem.itemdata.ToString
        selectSQLstr += " ORDER BY CloseDay"

        Select Case DBType
            Case DBTypes.SQLite
                ' The adapter gets only the connection string, so Fill opens and closes its own
                ' connection.
                dataAdapter = New SQLite.SQLiteDataAdapter(selectSQLstr, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(selectSQLstr, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(selectSQLstr, pbl_strConnectionString)
        End Select

        Dim myDS As New DataSet

        dataAdapter.fill(myDS)

        ' Passes the closing and pay days just read from mst_Section so the section's own dates
        ' join the data_SectionDate rows in table 0.
        addOwnCloseDay(myDS.Tables(0), ClosingDate, payDay)
        ' The section's own closing day is added as an extra row, so rows are sorted here in
        ' memory; the SQL ORDER BY alone would leave that row last. A day also held in
        ' data_SectionDate is kept once.
        DrCloseDay = myDS.Tables(0).Select("", "CloseDay")

        ' Finds the first closing day on or after today's day of month. The period containing
        ' today starts the day after the closing day before it, and indicateDateNo keeps that
        ' earlier day's index. Example with closing days 10 and 25: on the 15th the match is 25 at
        ' index 1, so the start is the 11th of this month and indicateDateNo is 0.
        Dim flgInputDateSet As Boolean = False
        For lngCount = 0 To DrCloseDay.Length - 1
            If Now.Day <= CInt(DrCloseDay(lngCount).Item("CloseDay")) Then
                ' Today is on or before the first closing day, so the period began after the last
                ' closing day of the previous month. With 10 and 25 on the 5th, that is the 26th
                ' of last month and indicateDateNo is 1. A last closing day above 28 is treated as
                ' month end, so the start becomes the 1st of this month.
                If lngCount = 0 Then
                    tmpDateNo = DrCloseDay.Length - 1
                    If CInt(DrCloseDay(tmpDateNo).Item("CloseDay")) > 28 Then
                        indicateData = CDate(Now.Year.ToString & "/" & Now.Month.ToString & "/1")
                    Else
                        indicateData = CDate(Now.AddMonths(-1).Year.ToString & "/" & Now.AddMonths(-1).Month.ToString & "/" & DrCloseDay(tmpDateNo).Item("CloseDay")).AddDays(+1)
                    End If
                    indicateDateNo = tmpDateNo
                Else
                    tmpDateNo = lngCount - 1
                    indicateData = CDate(Now.Year.ToString & "/" & Now.Month.ToString & "/" & DrCloseDay(tmpDateNo).Item("CloseDay")).AddDays(+1)
                    indicateDateNo = tmpDateNo
                End If
                flgInputDateSet = True
                Exit For
            End If
        Next
        ' Today is past every closing day, so the period began after this month's last one. With
        ' 10 and 25 on the 28th, that is the 26th and indicateDateNo is 1.
        If flgInputDateSet = False Then
            indicateData = CDate(Now.Year.ToString & "/" & Now.Month.ToString & "/" & DrCloseDay(DrCloseDay.Length - 1).Item("CloseDay")).AddDays(+1)
            indicateDateNo = DrCloseDay.Length - 1
        End If

        ' Only the chosen section's staff with notIndicate 0 are listed, in sortOrder. matchID 0
        ' leaves no selection, so the first staff member is selected explicitly below, which
        ' raises lstStaff_SelectedIndexChanged.
        listSet(Me.lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & Me.cmbSection.SelectedItem.itemdata.ToString & _
                " AND notIndicate = 0", 0)
        If Me.lstStaff.Items.Count > 0 Then
            Me.lstStaff.SelectedIndex = 0
        End If

    End Sub

    Private Sub lstStaff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStaff.SelectedIndexChanged

        ' Clearing or deselecting the list in listSet can raise this event with index -1, so the
        ' views are refreshed only for an actual staff member.
        If lstStaff.SelectedIndex < 0 Then Return

        ' The four views are refreshed in this order each time a staff member is selected.
        IndicateStaffDetail()
        IndicateTimeCard()
        indicateTimeZone()
        indicateSalaryItemTable()

    End Sub


End Class
