' Shows one section's staff schedule for a single day as an hour-by-hour grid, with a bar chart of
' how many staff work each hour, and lets the user toggle hours by dragging and write the result
' back to data_Schedule. Choosing a section reloads its MidnightHour, each staff member's weekday
' pattern and the work-pattern times; indicateTimeContents then loads the grid rows and per-hour
' totals, and indicateGraph draws the chart from sumForGraph. The grid always has 32 hour columns
' starting at MidnightHour on selectedSchedDate, so the column index, the clock hour and the
' sumForGraph slot are tied together through those two values. Mouse drags flip cells and adjust
' sumForGraph in place, and SaveContents turns each staff row's runs of filled cells into
' inserted, updated or deleted records. Changing section or date and closing the form each offer
' to save first while flgEdit is set, because saving reads the still-current section, date and
' MidnightHour.
Imports System.Data.SqlClient

Public Class frmScheduleByHour
    ''' <summary>
    ''' Load passes this to ComboSET as the ID to select, so it must be set before the form is
    ''' shown; the section handler overwrites it only after any pending save, since SaveContents
    ''' filters its records by it.
    ''' </summary>
    Public selectedSectionID As Integer
    ''' <summary>
    ''' First day shown in the grid, kept at midnight by the date handler; every hour column's time
    ''' in the queries and in SaveContents is built from it.
    ''' </summary>
    Public selectedSchedDate As Date

    Dim flgHyouji As Boolean
    Dim dataAdapter As Object
    ''' <summary>
    ''' First clock hour shown on the selected day, read per section from mst_Section. Columns cover
    ''' MidnightHour..23 on that day and then 0..7+MidnightHour on the next, 32 columns for any
    ''' value; with 5 the grid runs from 05:00 to 13:00 next day.
    ''' </summary>
    Dim MidnightHour As Integer
    Dim mapTypeAbr() As String
    Dim mapJuugyouAbr() As String
    ''' <summary>
    ''' Receives each loaded DataTable from GetData; grdShift stays bound to it, so reloading only
    ''' replaces its DataSource.
    ''' </summary>
    Private bindingSourceShift As New BindingSource()
    ''' <summary>
    ''' False makes the next indicateTimeContents clear and rebuild grdShift's columns; it is set
    ''' True once they exist.
    ''' </summary>
    Private Syokai As Boolean = False

    ''' <summary>
    ''' One grid column's spec for SetupGrid, which reads Name as both the column name and the bound
    ''' field, HjName as the header, Type (0 text column, 1 checkbox column, 2 no column), Haba as
    ''' width, Align, ReadOn, Hyouji as visibility and float as Frozen.
    ''' </summary>
    Private Structure St_InCode
        Dim Name As String
        Dim HjName As String
        Dim Type As Integer
        Dim Haba As Integer
        Dim Align As DataGridViewContentAlignment
        Dim ReadOn As Boolean
        Dim Hyouji As Boolean
        Dim IME As ImeMode 'Lave
        Dim SQL As String 'Look Up
        Dim DispM As String 'Look Up
        Dim ComVal As String 'Look Up
        Dim DtSorce As DataTable
        Dim float As Boolean
        Dim underPeriodDo As Boolean
        Dim kirisute As Boolean
        Dim addDoller As Boolean
    End Structure

    ''' <summary>
    ''' Column specs in grid order, rebuilt by each indicateTimeContents; HyoujiItemSuu is how many
    ''' SetupGrid walks.
    ''' </summary>
    Dim HyoujiItem() As St_InCode
    Dim HyoujiItemSuu As Integer

    ''' <summary>
    ''' Start, out, in and end times of each work pattern in the section, indexed directly by
    ''' WorkPatID.
    ''' </summary>
    Private wpStt(), wpOut(), wpIn(), wpEnd() As Date
    ''' <summary>
    ''' One pattern value per weekday, indexed directly by StaffID; a negative value makes
    ''' CellFormatting gray that staff member's name when the grid's day falls on that weekday.
    ''' </summary>
    Private patSunday(), patMonday(), patTuesday(), patWednesDay(), patThursDay(), patFriday(), patSaturday() As Integer
    ''' <summary>
    ''' Column and row where the mouse went down; CellMouseUp uses them as the top-left corner of
    ''' the toggled rectangle.
    ''' </summary>
    Private sttX, sttY As Integer
    ''' <summary>
    ''' Set by any cell toggle and cleared after a load or a save; while set, changing section or
    ''' date or closing asks before discarding.
    ''' </summary>
    Private flgEdit As Boolean
    ''' <summary>
    ''' Staff count per hour column: slot k belongs to grid column k+1, slots 0..31 are filled and
    ''' drawn, slot 32 is never filled.
    ''' </summary>
    Private sumForGraph(32) As Integer

    ''' <summary>
    ''' Fills a ComboBox from a table, optionally filtered by the Sonota text as a WHERE clause and
    ''' ordered by sortOrder when Hyoujijun is set, and selects the item whose ID equals matchID.
    ''' </summary>
    Private Sub ComboSET(ByVal toCmb As ComboBox, ByVal motoTable As String, _
                             ByVal strField As String, ByVal IDField As String, _
                             ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, _
                             ByVal subeteType As Integer, _
                             ByVal Sonota As String, ByVal matchID As Integer)
        Dim CN
        Dim DR
        Dim SQL As String

        SQL = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            SQL = SQL & " WHERE " & Sonota
        End If
        If Hyoujijun Then
            SQL = SQL & " ORDER BY sortOrder;"
        Else
            SQL = SQL & ";"
        End If

        ' DBType picks the provider: SQLite, Access through OleDb, and any other value goes to SQL
        ' Server; the same three-way choice repeats for every command and adapter in this class.
        Select Case DBType
            Case DBTypes.SQLite
                CN = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                CN = New OleDb.OleDbConnection
            Case Else
                CN = New SqlConnection
        End Select

        CN.ConnectionString = pbl_strConnectionString
        CN.Open()

        Dim CM

        Select Case DBType
            Case DBTypes.SQLite
                CM = New System.Data.SQLite.SQLiteCommand(SQL, CN)
            Case DBTypes.Access
                CM = New OleDb.OleDbCommand(SQL, CN)
            Case Else
                CM = New SqlCommand(SQL, CN)
        End Select

        DR = CM.ExecuteReader()
        toCmb.Items.Clear()
        ' With Subete set, one leading entry is added before the table rows; subeteType picks its
        ' text and its ID, 0 for three kinds and -1 for Huka.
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

        ' Each row adds its strField text with its IDField value as an integer ID. A matching ID
        ' is selected at once, so the combo's SelectedIndexChanged handler runs while this reader
        ' is still open; with duplicate IDs the last match stays selected.
        If DR.HasRows = True Then
            While DR.Read()
                toCmb.Items.Add(New MyList(DR.Item(strField).ToString, CInt(DR.Item(IDField).ToString), ""))
                If DR.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            End While
        End If
        DR.Close()
        CN.Close()

        ' matchID 0 selects the first item, which is the leading entry when Subete is set. A
        ' nonzero matchID that matches no row leaves nothing selected, because Items.Clear dropped
        ' the old selection.
        If matchID = 0 And toCmb.Items.Count > 0 Then
            toCmb.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' ComboSET's selection runs cmbSection_SelectedIndexChanged, which loads MidnightHour and the
    ''' lookup arrays. That handler and the date handler only redraw while flgHJ is False, so Load
    ''' draws once itself after setting the date and then clears flgHJ so later changes redraw.
    ''' </summary>
    Private Sub frmScheduleByHour_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", selectedSectionID)

        ' Setting the picker can raise ValueChanged; with flgHJ still set it only runs the save
        ' prompt.
        dtpSelectedDate.Value = selectedSchedDate
        lblWD.Text = selectedSchedDate.ToString("dddd")

        ' indicateTimeContents must run first because it refills sumForGraph, which indicateGraph
        ' only reads.
        Call indicateTimeContents()
        Call indicateGraph()

        flgHJ = False
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Yes saves the toggled cells before the form closes; No closes and the toggles are lost.
        If flgEdit = True Then
            If MsgBox("勤務予定が変更されています。保存しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Call SaveContents()
            End If
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads everything that depends on the section: MidnightHour, each staff member's weekday
    ''' pattern and the work-pattern times, then redraws the grid and chart.
    ''' </summary>
    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        ' The grid still shows the section in selectedSectionID, which SaveContents reads.
        If flgEdit = True Then
            If MsgBox("勤務予定が変更されています。保存しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Call SaveContents()
            End If
        End If
        ' Updated only after the optional save, so SaveContents still wrote to the section that
        ' was on screen.
        selectedSectionID = cmbSection.SelectedItem.itemdata

        Dim CN
        Dim CM
        Dim DR
        Dim SQL As String

        ' If no mst_Section row matches, the read below fails and MidnightHour keeps the previous
        ' section's value.
        SQL = "SELECT MidNightHour FROM mst_Section"
        SQL = SQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString

        Select Case DBType
            Case DBTypes.SQLite
                CN = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                CN = New OleDb.OleDbConnection
            Case Else
                CN = New SqlConnection
        End Select

        CN.ConnectionString = pbl_strConnectionString
        CN.Open()

        Select Case DBType
            Case DBTypes.SQLite
                CM = New System.Data.SQLite.SQLiteCommand(SQL, CN)
            Case DBTypes.Access
                CM = New OleDb.OleDbCommand(SQL, CN)
            Case Else
                CM = New SqlCommand(SQL, CN)
        End Select

        DR = CM.ExecuteReader()

        If DR.read = True Then
            MidnightHour = DR.item("MidNightHour")
        End If
        DR.close()
        ' The hour columns start at MidnightHour, so they are built again for the section.
        Syokai = False

        ' Same SectionID and notIndicate = 0 filter as the grid query, so each StaffID shown in
        ' the grid has a slot in the pattern arrays.
        SQL = "SELECT StaffID, SundayPat, MondayPat, TuesdayPat, WednesdayPat, ThirthdayPat, FridayPat, SaturdayPat"
        SQL = SQL & " FROM mst_Staff "
        SQL = SQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        SQL = SQL & " AND mst_Staff.notIndicate = 0"

        Select Case DBType
            Case DBTypes.SQLite
                CM = New System.Data.SQLite.SQLiteCommand(SQL, CN)
            Case DBTypes.Access
                CM = New OleDb.OleDbCommand(SQL, CN)
            Case Else
                CM = New SqlCommand(SQL, CN)
        End Select

        DR = CM.ExecuteReader()

        Dim maxID As Integer = 0

        ' Erase drops the previous section's values; the arrays are then grown again from nothing
        ' by the loop below.
        Erase patSunday
        Erase patMonday
        Erase patTuesday
        Erase patWednesDay
        Erase patThursDay
        Erase patFriday
        Erase patSaturday

        ' ReDim Preserve grows all seven arrays only when a larger StaffID arrives, so rows may
        ' come in any order and IDs with no row keep 0. For IDs 3, 7, 5 the arrays reach 4 then 8
        ' elements and 5 already fits.
        Do While DR.read = True
            If maxID < DR.item("StaffID") Then
                maxID = DR.item("StaffID")
                ReDim Preserve patSunday(maxID)
                ReDim Preserve patMonday(maxID)
                ReDim Preserve patTuesday(maxID)
                ReDim Preserve patWednesDay(maxID)
                ReDim Preserve patThursDay(maxID)
                ReDim Preserve patFriday(maxID)
                ReDim Preserve patSaturday(maxID)
            End If
            patSunday(DR.item("StaffID")) = DR.item("SundayPat")
            patMonday(DR.item("StaffID")) = DR.item("MondayPat")
            patTuesday(DR.item("StaffID")) = DR.item("TuesdayPat")
            patWednesDay(DR.item("StaffID")) = DR.item("WednesdayPat")
            patThursDay(DR.item("StaffID")) = DR.item("ThirthdayPat")
            patFriday(DR.item("StaffID")) = DR.item("FridayPat")
            patSaturday(DR.item("StaffID")) = DR.item("SaturdayPat")
        Loop
        DR.close()

        ' Work-pattern times for the section, loaded into the wp arrays the same way, indexed by
        ' WorkPatID.
        SQL = "SELECT WorkPatID, StartTime, OutTime, InTime, EndTime"
        SQL = SQL & " FROM mst_WorkPat"
        SQL = SQL & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString


        Select Case DBType
            Case DBTypes.SQLite
                CM = New System.Data.SQLite.SQLiteCommand(SQL, CN)
            Case DBTypes.Access
                CM = New OleDb.OleDbCommand(SQL, CN)
            Case Else
                CM = New SqlCommand(SQL, CN)
        End Select

        DR = CM.ExecuteReader()

        maxID = 0
        Erase wpStt
        Erase wpOut
        Erase wpIn
        Erase wpEnd

        ' Same grow-to-largest-ID scheme as the staff patterns above.
        Do While DR.read = True
            If maxID < DR.item("WorkPatID") Then
                maxID = DR.item("WorkPatID")
                ReDim Preserve wpStt(maxID)
                ReDim Preserve wpOut(maxID)
                ReDim Preserve wpIn(maxID)
                ReDim Preserve wpEnd(maxID)
            End If

            wpStt(DR.item("WorkPatID")) = DR.item("StartTime")
            wpOut(DR.item("WorkPatID")) = DR.item("OutTime")
            wpIn(DR.item("WorkPatID")) = DR.item("InTime")
            wpEnd(DR.item("WorkPatID")) = DR.item("EndTime")
        Loop
        DR.close()

        CN.close()

        ' Skipped while flgHJ is set; Load then draws once itself.
        If flgHJ = False Then
            Call indicateTimeContents()
            Call indicateGraph()
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Only moves the picker; dtpSelectedDate_ValueChanged does the save prompt and the reload.
        dtpSelectedDate.Value = dtpSelectedDate.Value.AddDays(1)
    End Sub

    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        ' Only moves the picker; dtpSelectedDate_ValueChanged does the save prompt and the reload.
        dtpSelectedDate.Value = dtpSelectedDate.Value.AddDays(-1)
    End Sub

    ''' <summary>
    ''' The save prompt must come before selectedSchedDate changes, because SaveContents turns grid
    ''' columns into times from that date.
    ''' </summary>
    Private Sub dtpSelectedDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpSelectedDate.ValueChanged
        If flgEdit = True Then
            If MsgBox("勤務予定が変更されています。保存しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Call SaveContents()
            End If
        End If

        If flgHJ = False Then
            ' Assigning the short date text back to a Date drops the time of day, so
            ' selectedSchedDate stays at midnight; SaveContents' AddDays/AddHours window limits
            ' depend on that.
            selectedSchedDate = dtpSelectedDate.Value.ToShortDateString()
            lblWD.Text = selectedSchedDate.ToString("dddd")
            Call indicateTimeContents()
            Call indicateGraph()
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid back: in each staff row, each run of filled hour cells becomes one start/end
    ''' span. Spans are paired in order with that staff member's stored records sorted by start;
    ''' each pair is left alone or updated, and each unpaired span is inserted. Stored records left
    ''' over inside the window are deleted, or trimmed when they run past it. All statements are
    ''' gathered into one batch string and run together at the end.
    ''' </summary>
    Private Sub SaveContents()
        Dim SQL As String

        ' Loads every record of the section's staff whose entryDate falls within the selected day
        ' or the next, the two days the grid spans.
        SQL = "SELECT data_Schedule.ScheduleID, data_Schedule.entryDate, data_Schedule.startTime, data_Schedule.endTime, data_Schedule.StaffID"
        SQL = SQL & " FROM data_Schedule "
        SQL = SQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID"
        SQL = SQL & " WHERE mst_Staff.SectionID = " & selectedSectionID.ToString

        ' SQL Server compares date text; the other providers store OLE Automation date numbers, so
        ' times are compared and written as ToOADate values and read back with FromOADate below.
        Select Case DBType
            Case DBTypes.SQLServer
                SQL = SQL & " AND data_Schedule.entryDate >= '" & selectedSchedDate.ToShortDateString & "'"
                SQL = SQL & " AND data_Schedule.entryDate < '" & selectedSchedDate.AddDays(2).ToShortDateString & "'"
            Case Else
                SQL = SQL & " AND data_Schedule.entryDate >= " & selectedSchedDate.ToOADate.ToString
                SQL = SQL & " AND data_Schedule.entryDate < " & selectedSchedDate.AddDays(2).ToOADate.ToString
        End Select

        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New System.Data.SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        Dim dset As New DataSet()
        dataAdapter.Fill(dset)

        Dim dRow1() As DataRow
        Dim entryDate, startTime, endTime, startDate As Date
        Dim wpID, ScheduleID As Integer

        Dim outSQL As String = ""
        Dim flgStt As Boolean
        Dim stIndex As Integer
        For rowid As Integer = 0 To grdShift.Rows.Count - 1
            ' wpID holds the row's StaffID here.
            wpID = grdShift.Rows(rowid).Cells("StaffID").Value
            flgStt = False
            ' This staff member's records sorted by startTime. ScheduleID is the index of the next
            ' unpaired record in this array, not a database ID.
            dRow1 = dset.Tables(0).Select("StaffID = " & wpID.ToString, "startTime")
            ScheduleID = 0
            ' Columns 1 to Count-2 are the 32 hour columns, between StaffName at 0 and the hidden
            ' StaffID column last.
            For ci = 1 To grdShift.Columns.Count - 2
                Select Case flgStt
                    Case False
                        ' A negative cell is an empty hour; the first non-negative cell opens a
                        ' run and remembers its column in stIndex.
                        If CInt(grdShift.Rows(rowid).Cells(ci).Value) < 0 Then
                            Continue For
                        Else
                            flgStt = True
                            stIndex = ci
                        End If
                    Case True
                        ' The first empty cell after a run closes it, so this column's hour is the
                        ' run's end time.
                        If CInt(grdShift.Rows(rowid).Cells(ci).Value) < 0 Then
                            flgStt = False
                            ' Columns up to 24-MidnightHour are hours c-1+MidnightHour of the
                            ' selected day; later columns are hour c-1-(24-MidnightHour) of the
                            ' next day. With MidnightHour 5, a run in columns 4..8 closed by
                            ' column 9 is 08:00 to 13:00, and column 20 is 00:00 next day.
                            If stIndex > 24 - MidnightHour Then
                                startTime = CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (stIndex - 1 - (24 - MidnightHour)).ToString & ":00:00")
                            Else
                                startTime = CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & (stIndex - 1 + MidnightHour).ToString & ":00:00")
                            End If
                            If ci > 24 - MidnightHour Then
                                endTime = CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (ci - 1 - (24 - MidnightHour)).ToString & ":00:00")
                            Else
                                endTime = CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & (ci - 1 + MidnightHour).ToString & ":00:00")
                            End If

                            ' A stored record that starts at or after the run's end (a later run's
                            ' record, or the next day's beyond the grid's hours) is not paired.
                            If dRow1.Length > ScheduleID AndAlso dRow1(ScheduleID).Item("startTime") < IIf(DBType = DBTypes.SQLServer, endTime, endTime.ToOADate) Then
                                ' SQL Server returns DateTime values directly; the other providers
                                ' return the stored number, which Val and FromOADate turn back
                                ' into a Date.
                                Select Case DBType
                                    Case DBTypes.SQLServer
                                        startDate = dRow1(ScheduleID).Item("startTime")
                                        entryDate = dRow1(ScheduleID).Item("endTime")
                                    Case Else
                                        startDate = Date.FromOADate(Val(dRow1(ScheduleID).Item("startTime")))
                                        entryDate = Date.FromOADate(Val(dRow1(ScheduleID).Item("endTime")))
                                End Select
                                ' An exact match needs no statement; any difference rewrites both
                                ' times, sets entryDate to the start's date and resets WorkPatID
                                ' to 0.
                                If startDate = startTime And entryDate = endTime Then
                                Else
                                    outSQL = outSQL & "UPDATE data_Schedule SET WorkPatID = 0"
                                    Select Case DBType
                                        Case DBTypes.SQLServer
                                            outSQL = outSQL & ", startTime = '" & startTime.ToString & "'"
                                            outSQL = outSQL & ", endTime = '" & endTime.ToString & "'"
                                            outSQL = outSQL & ", entryDate = '" & startTime.ToShortDateString & "'"
                                        Case Else
                                            outSQL = outSQL & ", startTime = " & startTime.ToOADate.ToString
                                            outSQL = outSQL & ", endTime = " & endTime.ToOADate.ToString
                                            outSQL = outSQL & ", entryDate = " & CDate(startTime.ToShortDateString).ToOADate.ToString
                                    End Select
                                    outSQL = outSQL & " WHERE ScheduleID = " & dRow1(ScheduleID).Item("ScheduleID") & ";"
                                End If
                                ' The cursor moves on only when a stored record was paired, so an
                                ' unpaired record can still pair with a later run.
                                ScheduleID = ScheduleID + 1
                            Else
                                ' No stored record starts before this run ends, so the run becomes
                                ' a new record with entryDate taken from its start day.
                                outSQL = outSQL & "INSERT INTO data_Schedule (StaffID, entryDate, startTime, endTime) VALUES ("
                                outSQL = outSQL & wpID.ToString
                                Select Case DBType
                                    Case DBTypes.SQLServer
                                        outSQL = outSQL & ",'" & startTime.ToShortDateString & "'"
                                        outSQL = outSQL & ",'" & startTime.ToString & "'"
                                        outSQL = outSQL & ",'" & endTime.ToString & "'"
                                    Case Else
                                        outSQL = outSQL & "," & CDate(startTime.ToShortDateString).ToOADate.ToString
                                        outSQL = outSQL & "," & startTime.ToOADate.ToString
                                        outSQL = outSQL & "," & endTime.ToOADate.ToString
                                End Select
                                outSQL = outSQL & ");"
                            End If
                        End If
                End Select
            Next ci

            ' A run still open after the last column reaches the window end, next day at
            ' 8+MidnightHour o'clock; with MidnightHour 5 that is 13:00.
            If flgStt = True Then
                If stIndex > 24 - MidnightHour Then
                    startTime = CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (stIndex - 1 - (24 - MidnightHour)).ToString & ":00:00")
                Else
                    startTime = CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & (stIndex - 1 + MidnightHour).ToString & ":00:00")
                End If
                endTime = CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (32 - (24 - MidnightHour)).ToString & ":00:00")

                If dRow1.Length > ScheduleID AndAlso dRow1(ScheduleID).Item("startTime") < IIf(DBType = DBTypes.SQLServer, endTime, endTime.ToOADate) Then
                    Select Case DBType
                        Case DBTypes.SQLServer
                            startDate = dRow1(ScheduleID).Item("startTime")
                            entryDate = dRow1(ScheduleID).Item("endTime")
                        Case Else
                            startDate = Date.FromOADate(Val(dRow1(ScheduleID).Item("startTime")))
                            entryDate = Date.FromOADate(Val(dRow1(ScheduleID).Item("endTime")))
                    End Select

                    ' A record running past the window end is unchanged when its start is.
                    If startDate = startTime And entryDate >= endTime Then
                    Else
                        outSQL = outSQL & "UPDATE data_Schedule SET WorkPatID = 0"
                        Select Case DBType
                            Case DBTypes.SQLServer
                                outSQL = outSQL & ", startTime = '" & startTime.ToString & "'"
                                ' The end is rewritten only when the stored end is earlier than
                                ' the window end, so a record that runs past the grid keeps its
                                ' later end.
                                If entryDate < endTime Then
                                    outSQL = outSQL & ", endTime = '" & endTime.ToString & "'"
                                End If
                                outSQL = outSQL & ", entryDate = '" & startTime.ToShortDateString & "'"
                            Case Else
                                outSQL = outSQL & ", startTime = " & startTime.ToOADate.ToString
                                If entryDate < endTime Then
                                    outSQL = outSQL & ", endTime = " & endTime.ToOADate.ToString
                                End If
                                outSQL = outSQL & ", entryDate = " & CDate(startTime.ToShortDateString).ToOADate.ToString
                        End Select
                        outSQL = outSQL & " WHERE ScheduleID = " & dRow1(ScheduleID).Item("ScheduleID") & ";"
                    End If
                    ScheduleID = ScheduleID + 1
                Else
                    outSQL = outSQL & "INSERT INTO data_Schedule (StaffID, entryDate, startTime, endTime) VALUES ("
                    outSQL = outSQL & wpID.ToString
                    Select Case DBType
                        Case DBTypes.SQLServer
                            outSQL = outSQL & ",'" & startTime.ToShortDateString & "'"
                            outSQL = outSQL & ",'" & startTime.ToString & "'"
                            outSQL = outSQL & ",'" & endTime.ToString & "'"
                        Case Else
                            outSQL = outSQL & "," & CDate(startTime.ToShortDateString).ToOADate.ToString
                            outSQL = outSQL & "," & startTime.ToOADate.ToString
                            outSQL = outSQL & "," & endTime.ToOADate.ToString
                    End Select
                    outSQL = outSQL & ");"
                End If
            End If

            ' Records from the cursor onward matched no run in this row.
            For di = ScheduleID To dRow1.Length - 1
                Select Case DBType
                    Case DBTypes.SQLServer
                        startDate = dRow1(di).Item("startTime")
                        entryDate = dRow1(di).Item("endTime")
                    Case Else
                        startDate = Date.FromOADate(Val(dRow1(di).Item("startTime")))
                        entryDate = Date.FromOADate(Val(dRow1(di).Item("endTime")))
                End Select

                ' 7+MidnightHour next day is the start of the last hour column; records starting
                ' after it lie beyond the grid and are left alone. With MidnightHour 5 that limit
                ' is 12:00 next day.
                If startDate <= selectedSchedDate.AddDays(1).AddHours(7 + MidnightHour) Then
                    ' A record ending by the window end lay wholly in empty cells and is deleted.
                    ' One running past it keeps only its part after the grid: its start moves to
                    ' the window end and entryDate follows.
                    If entryDate <= selectedSchedDate.AddDays(1).AddHours(8 + MidnightHour) Then
                        outSQL = outSQL & "DELETE FROM data_Schedule"
                        outSQL = outSQL & " WHERE ScheduleID = " & dRow1(di).Item("ScheduleID") & ";"
                    Else
                        outSQL = outSQL & "UPDATE data_Schedule SET WorkPatID = 0"
                        Select Case DBType
                            Case DBTypes.SQLServer
                                outSQL = outSQL & ", startTime = '" & selectedSchedDate.AddDays(1).AddHours(8 + MidnightHour).ToString & "'"
                                outSQL = outSQL & ", entryDate = '" & selectedSchedDate.AddDays(1).AddHours(8 + MidnightHour).ToShortDateString & "'"
                            Case Else
                                outSQL = outSQL & ", startTime = " & selectedSchedDate.AddDays(1).AddHours(8 + MidnightHour).ToOADate.ToString
                                outSQL = outSQL & ", entryDate = " & CDate(selectedSchedDate.AddDays(1).AddHours(8 + MidnightHour).ToShortDateString).ToOADate.ToString
                        End Select
                        outSQL = outSQL & " WHERE ScheduleID = " & dRow1(di).Item("ScheduleID") & ";"
                    End If
                End If
            Next di
        Next rowid

        ' Nothing is executed when every row matched its stored records; otherwise the whole batch
        ' goes through one connection and one ExecuteNonQuery.
        If outSQL <> "" Then
            Dim CNu
            Dim CMu

            Select Case DBType
                Case DBTypes.SQLite
                    CNu = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    CNu = New OleDb.OleDbConnection
                Case Else
                    CNu = New SqlClient.SqlConnection
            End Select
            CNu.ConnectionString = pbl_strConnectionString
            CNu.Open()

            Select Case DBType
                Case DBTypes.SQLite
                    CMu = New System.Data.SQLite.SQLiteCommand(outSQL, CNu)
                Case DBTypes.Access
                    CMu = New OleDb.OleDbCommand(outSQL, CNu)
                Case Else
                    CMu = New SqlClient.SqlCommand(outSQL, CNu)
            End Select

            CMu.ExecuteNonQuery()
            CNu.close()
        End If
    End Sub

    ''' <summary>
    ''' Loads the grid and the hourly totals. The first query returns one row per shown staff member
    ''' with 32 columns, each holding '-1' or the WorkPatID of a record covering that hour. The
    ''' second counts the section's covering records per hour into sumForGraph.
    ''' </summary>
    Private Sub indicateTimeContents()
        Dim SQL As String

        ' Toggles change sumForGraph in place, so it is reset to 33 zeros before the totals are
        ' read again.
        Erase sumForGraph
        ReDim sumForGraph(32)

        flgHyouji = True
        SQL = "SELECT  mst_Staff.StaffID, mst_Staff.StaffName"
        ' One column per hour of the selected day. Access gets IIF(cond, a, b) and the others CASE
        ' WHEN ... THEN ... ELSE ... END; both run the same subquery twice, once to test for NULL
        ' and once for the value.
        For hour As Integer = MidnightHour To 23
            If DBType = DBTypes.Access Then
                SQL = SQL & ", IIF("
            Else
                SQL = SQL & ", CASE WHEN"
            End If
            SQL = SQL & "         (SELECT data_Schedule.WorkPatID"
            SQL = SQL & "         FROM data_Schedule"
            SQL = SQL & "         WHERE data_Schedule.StaffID = mst_Staff.StaffID"
            Select Case DBType
                Case DBTypes.SQLServer
                    ' A record fills an hour only when it covers the whole hour: start at or
                    ' before the hour's start and end at or after the next hour. For hour 8 that
                    ' is start <= 08:00 and end >= 09:00, so a record starting at 08:30 leaves
                    ' hour 8 empty.
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "         )"
            SQL = SQL & "     IS NULL"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " THEN"
            End If
            SQL = SQL & " '-1'"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " ELSE"
            End If
            SQL = SQL & "     (SELECT data_Schedule.WorkPatID"
            SQL = SQL & "      FROM data_Schedule"
            SQL = SQL & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"
            Select Case DBType
                Case DBTypes.SQLServer
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "     )"
            If DBType = DBTypes.Access Then
                SQL = SQL & "     )"
            Else
                SQL = SQL & "     END"
            End If
            SQL = SQL & " AS H" & hour.ToString
        Next hour
        ' Next-day hours keep counting from 24 in the column names, so H24 to H(31+MidnightHour)
        ' stay distinct from the first day's names while the times use hour-24 on the following
        ' date.
        For hour As Integer = 24 To 31 + MidnightHour
            If DBType = DBTypes.Access Then
                SQL = SQL & ", IIF("
            Else
                SQL = SQL & ", CASE WHEN"
            End If
            SQL = SQL & "     (SELECT data_Schedule.WorkPatID"
            SQL = SQL & "      FROM data_Schedule"
            SQL = SQL & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"
            Select Case DBType
                Case DBTypes.SQLServer
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "     )"
            SQL = SQL & "     IS NULL"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " THEN"
            End If
            SQL = SQL & " '-1'"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " ELSE"
            End If
            SQL = SQL & "     (SELECT data_Schedule.WorkPatID"
            SQL = SQL & "      FROM data_Schedule"
            SQL = SQL & "      WHERE data_Schedule.StaffID = mst_Staff.StaffID"
            Select Case DBType
                Case DBTypes.SQLServer
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "     )"
            If DBType = DBTypes.Access Then
                SQL = SQL & "     )"
            Else
                SQL = SQL & "     END"
            End If
            SQL = SQL & " AS H" & hour.ToString
        Next hour
        SQL = SQL & " FROM mst_Staff "
        ' Rows come from the combo's current section with the same notIndicate filter used when
        ' loading the pattern arrays, ordered by sortOrder.
        SQL = SQL & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        SQL = SQL & " AND mst_Staff.notIndicate = 0"

        SQL = SQL & " ORDER BY mst_Staff.sortOrder"

        Dim j As Integer

        ' 34 specs: the name, 32 hour columns (24-MidnightHour plus 8+MidnightHour) and StaffID,
        ' the same count for any MidnightHour.
        HyoujiItemSuu = 34
        ' ReDim gives fresh default fields, so hour specs keep Type 0 (text column) and float
        ' False (not frozen).
        ReDim HyoujiItem(0 To HyoujiItemSuu - 1)

        'D-------------Key------------------D
        HyoujiItem(0).Name = "StaffName"
        HyoujiItem(0).HjName = "従業員名"
        HyoujiItem(0).Type = 0
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft
        HyoujiItem(0).ReadOn = True
        HyoujiItem(0).Haba = 80
        HyoujiItem(0).Hyouji = True
        HyoujiItem(0).IME = ImeMode.Disable

        j = 0
        For hour As Integer = MidnightHour To 23
            j = j + 1
            HyoujiItem(j).Name = "H" & hour.ToString
            ' Headers show the clock hour, while Name keeps the H-number that binds the column to
            ' the query result.
            HyoujiItem(j).HjName = hour.ToString
            HyoujiItem(j).Align = DataGridViewContentAlignment.MiddleCenter
            HyoujiItem(j).ReadOn = True
            HyoujiItem(j).Haba = 25
            HyoujiItem(j).Hyouji = True
            HyoujiItem(j).IME = ImeMode.Disable
        Next hour
        For hour As Integer = 24 To 31 + MidnightHour
            j = j + 1
            HyoujiItem(j).Name = "H" & hour.ToString
            ' Next-day headers restart at 0 and run to 7+MidnightHour.
            HyoujiItem(j).HjName = (hour - 24).ToString
            HyoujiItem(j).Align = DataGridViewContentAlignment.MiddleCenter
            HyoujiItem(j).ReadOn = True
            HyoujiItem(j).Haba = 25
            HyoujiItem(j).Hyouji = True
            HyoujiItem(j).IME = ImeMode.Disable
        Next hour

        ' Hidden StaffID column, always last; SaveContents and CellFormatting read it by name.
        HyoujiItem(HyoujiItemSuu - 1).Name = "StaffID"
        HyoujiItem(HyoujiItemSuu - 1).Hyouji = False

        ' Replaces the bound data; existing columns pick up the new rows through their
        ' DataPropertyName.
        GetData(SQL, bindingSourceShift)
        ' Columns are created on the first load and for each section. Later calls just rebind the
        ' new data to the existing columns by their H names.
        If Syokai = False Then
            Syokai = True
            grdShift.Columns.Clear()
            SetupGrid(grdShift, bindingSourceShift)
        End If
        ' The grid now matches the database, so the edit flag and the update button's color are
        ' reset.
        flgHyouji = False
        flgEdit = False
        btnUpdate.BackColor = Color.LightGray

        ' Per-hour head count for the section, one row with the same H column names and no FROM
        ' clause; each value counts records covering that whole hour, with the same coverage test
        ' as the grid.
        SQL = "SELECT"
        For hour As Integer = MidnightHour To 23
            ' The first hour has no leading comma; every later expression starts with one.
            If hour > MidnightHour Then
                SQL = SQL & ","
            End If
            If DBType = DBTypes.Access Then
                SQL = SQL & " IIF("
            Else
                SQL = SQL & " CASE WHEN"
            End If
            SQL = SQL & "     (SELECT COUNT(data_Schedule.WorkPatID) AS CntID"
            SQL = SQL & "      FROM (data_Schedule"
            SQL = SQL & "      INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID)"
            SQL = SQL & "      WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString
            Select Case DBType
                Case DBTypes.SQLServer
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "     )"
            SQL = SQL & "     IS NULL"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " THEN"
            End If
            SQL = SQL & " '0'"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " ELSE"
            End If
            SQL = SQL & "     (SELECT COUNT(data_Schedule.WorkPatID) AS CntID"
            SQL = SQL & "      FROM (data_Schedule"
            SQL = SQL & "      INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID)"
            SQL = SQL & "      WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString
            Select Case DBType
                Case DBTypes.SQLServer
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.ToString("yyyy/MM/dd") & " " & hour.ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "     )"
            If DBType = DBTypes.Access Then
                SQL = SQL & "     )"
            Else
                SQL = SQL & "     END"
            End If
            SQL = SQL & " AS H" & hour.ToString
        Next hour
        ' Next-day hours, with the same name and date shift as in the grid query.
        For hour As Integer = 24 To 31 + MidnightHour
            If DBType = DBTypes.Access Then
                SQL = SQL & ", IIF("
            Else
                SQL = SQL & ", CASE WHEN"
            End If
            SQL = SQL & "     (SELECT COUNT(data_Schedule.WorkPatID) AS CntID"
            SQL = SQL & "      FROM (data_Schedule"
            SQL = SQL & "      INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID)"
            SQL = SQL & "      WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString
            Select Case DBType
                Case DBTypes.SQLServer
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "     )"
            SQL = SQL & "     IS NULL"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " THEN"
            End If
            SQL = SQL & " '0'"
            If DBType = DBTypes.Access Then
                SQL = SQL & " ,"
            Else
                SQL = SQL & " ELSE"
            End If
            SQL = SQL & "     (SELECT COUNT(data_Schedule.WorkPatID) AS CntID"
            SQL = SQL & "      FROM (data_Schedule"
            SQL = SQL & "      INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID)"
            SQL = SQL & "      WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString
            Select Case DBType
                Case DBTypes.SQLServer
                    SQL = SQL & " AND startTime <= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToString & "'"
                    SQL = SQL & " AND endTime >= '" & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToString & "'"
                Case Else
                    SQL = SQL & " AND startTime <= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").ToOADate.ToString
                    SQL = SQL & " AND endTime >= " & CDate(selectedSchedDate.AddDays(1).ToString("yyyy/MM/dd") & " " & (hour - 24).ToString & ":00:00").AddHours(1).ToOADate.ToString
            End Select
            SQL = SQL & "     )"
            If DBType = DBTypes.Access Then
                SQL = SQL & "     )"
            Else
                SQL = SQL & "     END"
            End If
            SQL = SQL & " AS H" & hour.ToString
        Next hour

        Dim CN
        Dim CM
        Dim DR

        Select Case DBType
            Case DBTypes.SQLite
                CN = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                CN = New OleDb.OleDbConnection
            Case Else
                CN = New SqlConnection
        End Select
        CN.ConnectionString = pbl_strConnectionString
        CN.Open()

        Select Case DBType
            Case DBTypes.SQLite
                CM = New System.Data.SQLite.SQLiteCommand(SQL, CN)
            Case DBTypes.Access
                CM = New OleDb.OleDbCommand(SQL, CN)
            Case Else
                CM = New SqlCommand(SQL, CN)
        End Select

        DR = CM.ExecuteReader()

        Dim mapNum As Integer = 0

        ' Values are read in grid column order, so slot k pairs with grid column k+1 as
        ' CellMouseUp expects; if no row is returned the slots stay zero.
        If DR.read = True Then
            For j = MidnightHour To 23
                sumForGraph(mapNum) = DR.item("H" & j.ToString)
                mapNum = mapNum + 1
            Next j

            For j = 24 To 31 + MidnightHour
                sumForGraph(mapNum) = DR.item("H" & j.ToString)
                mapNum = mapNum + 1
            Next j
        End If
        DR.close()
        CN.close()
    End Sub

    ''' <summary>
    ''' Redraws the chart on a new bitmap the size of pictGraph, replacing the previous image.
    ''' </summary>
    Private Sub indicateGraph()
        pictGraph.Image = Nothing

        Dim maxV As Integer = 0

        Dim hyousiPic As New Bitmap(pictGraph.Width, pictGraph.Height)
        Dim gra As Graphics
        gra = Graphics.FromImage(hyousiPic)
        gra.FillRectangle(Brushes.MediumBlue, 0, 0, pictGraph.Width, pictGraph.Height)

        ' The tallest of the 32 hourly counts sets the vertical scale.
        For j = 0 To 31
            If maxV < sumForGraph(j) Then
                maxV = sumForGraph(j)
            End If
        Next j

        ' The frame takes 80% of the picture's height, and the bottom tenth of that height below
        ' the frame holds the hour labels.
        Dim maxHight As Integer = pictGraph.Height * 0.8

        ' With every count at 0 only the background is drawn, so no division by zero occurs.
        If maxV > 0 Then
            ' Pixels per person: the tallest bar uses 90% of the frame. With a height of 200,
            ' maxHight is 160, and with a largest count of 4 oneP is 144/4 = 36, so a count of 3
            ' draws 108 pixels tall.
            Dim oneP As Integer = maxHight * 0.9 / maxV

            Dim fnt As New Font("ＭＳ ゴシック", 10)
            Dim sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Near

            ' The frame is 800 pixels wide, 32 slots of 25, starting at x 80; these are the same
            ' widths SetupGrid gives the name column and each hour column.
            Dim dRect As RectangleF = New RectangleF(80, 10, 800, maxHight)
            gra.DrawRectangle(Pens.White, dRect.X, dRect.Y, dRect.Width, dRect.Height)

            For j = 0 To 31
                ' Bars rise from the frame's bottom at 10+maxHight; each is 23 wide inside its
                ' 25-pixel slot, leaving a one-pixel gap on each side, with its count written at
                ' its top.
                dRect = New RectangleF(81 + 25 * j, 10 + maxHight - sumForGraph(j) * oneP, 23, sumForGraph(j) * oneP)
                gra.FillRectangle(Brushes.Beige, dRect.X, dRect.Y, dRect.Width, dRect.Height)
                gra.DrawString(sumForGraph(j).ToString, fnt, Brushes.Black, dRect, sf)

                ' The label cell under each bar shows that slot's clock hour.
                dRect = New RectangleF(80 + 25 * j, 10 + maxHight, 25, maxHight * 0.1)
                ' The first 24-MidnightHour slots are hours of the selected day; the rest wrap to
                ' the next day's 0 onward, matching the grid headers.
                If j < 24 - MidnightHour Then
                    gra.DrawString((j + MidnightHour).ToString, fnt, Brushes.White, dRect, sf)
                Else
                    gra.DrawString((j + MidnightHour - 24).ToString, fnt, Brushes.White, dRect, sf)
                End If
            Next j
        End If
        pictGraph.Image = hyousiPic
    End Sub

    ''' <summary>
    ''' Fills a new DataTable from the query and makes it the BindingSource's DataSource, which
    ''' grids bound to that source then show. Only SqlException is caught and shown, so errors from
    ''' the SQLite or OleDb adapters reach the caller.
    ''' </summary>
    Private Sub GetData(ByVal selectCommand As String, ByVal src As BindingSource)
        Try
            Dim resultTable As DataTable
            Dim dataAdapter

            Select Case DBType
                Case DBTypes.SQLite
                    dataAdapter = New System.Data.SQLite.SQLiteDataAdapter(selectCommand, pbl_strConnectionString)
                Case DBTypes.Access
                    dataAdapter = New OleDb.OleDbDataAdapter(selectCommand, pbl_strConnectionString)
                Case Else
                    dataAdapter = New SqlClient.SqlDataAdapter(selectCommand, pbl_strConnectionString)
            End Select


            resultTable = New DataTable
            ' InvariantCulture is set on the table before it is filled.
            resultTable.Locale = System.Globalization.CultureInfo.InvariantCulture
            dataAdapter.Fill(resultTable)

            src.DataSource = resultTable

        Catch ex As SqlException
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Builds grd's columns from HyoujiItem and binds grd to bindSource. AutoGenerateColumns is
    ''' turned off before the DataSource is set, so only the listed columns appear; each binds to
    ''' the result column whose name matches its spec's Name.
    ''' </summary>
    Private Sub SetupGrid(ByVal grd As DataGridView, ByVal bindSource As BindingSource)
        grd.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        grd.AutoGenerateColumns = False
        grd.AutoSize = False

        grd.DataSource = bindSource

        '-------------Set Header&control-------------------
        Dim tmpCell As DataGridViewColumn
        Dim hyoujiSkip As Boolean
        ' Type 0 makes a text column, 1 a checkbox column, and 2 adds no column for that spec.
        For i As Integer = 0 To HyoujiItemSuu - 1
            Select Case HyoujiItem(i).Type
                Case 0
                    hyoujiSkip = False
                    tmpCell = New DataGridViewTextBoxColumn()
                Case 1
                    hyoujiSkip = False
                    tmpCell = New DataGridViewCheckBoxColumn()
                Case 2
                    hyoujiSkip = True
            End Select

            If hyoujiSkip = False Then
                tmpCell.Frozen = HyoujiItem(i).float
                tmpCell.DataPropertyName = HyoujiItem(i).Name
                tmpCell.Name = HyoujiItem(i).Name
                tmpCell.HeaderText = HyoujiItem(i).HjName
                tmpCell.CellTemplate.Style.Alignment = HyoujiItem(i).Align
                tmpCell.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' The spec width is used unless it is below the column's MinimumWidth.
                tmpCell.Width = Math.Max(HyoujiItem(i).Haba, tmpCell.MinimumWidth)
                tmpCell.ReadOnly = HyoujiItem(i).ReadOn
                tmpCell.Visible = HyoujiItem(i).Hyouji
                ' Header clicks never re-sort, so the rows keep the query's sortOrder order.
                tmpCell.SortMode = DataGridViewColumnSortMode.NotSortable
                grd.Columns.Add(tmpCell)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only changes what cells show: the underlying values stay '-1' or an ID, so SaveContents and
    ''' the toggles still read them.
    ''' </summary>
    Private Sub grdShift_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdShift.CellFormatting
        ' Hour columns are those between the name column and the last (StaffID) column; '-1' shows
        ' blank and any other value shows ◎.
        If e.ColumnIndex > 0 And e.ColumnIndex < grdShift.Columns.Count - 1 Then
            If e.Value = "-1" Then
                e.Value = ""
            Else
                e.Value = "◎"
            End If
        End If
        ' The name cell of a staff member whose pattern for this weekday is negative is grayed.
        If e.ColumnIndex = grdShift.Columns("StaffName").Index Then
            Dim staffID As Integer = grdShift.Rows(e.RowIndex).Cells("StaffID").Value

            ' The weekday comes from selectedSchedDate, the grid's first day, even for the
            ' next-day columns.
            Select Case selectedSchedDate.DayOfWeek
                Case DayOfWeek.Sunday
                    If patSunday(staffID) < 0 Then
                        grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Gray
                    End If
                Case DayOfWeek.Monday
                    If patMonday(staffID) < 0 Then
                        grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Gray
                    End If
                Case DayOfWeek.Tuesday
                    If patTuesday(staffID) < 0 Then
                        grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Gray
                    End If
                Case DayOfWeek.Wednesday
                    If patWednesDay(staffID) < 0 Then
                        grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Gray
                    End If
                Case DayOfWeek.Thursday
                    If patThursDay(staffID) < 0 Then
                        grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Gray
                    End If
                Case DayOfWeek.Friday
                    If patFriday(staffID) < 0 Then
                        grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Gray
                    End If
                Case DayOfWeek.Saturday
                    If patSaturday(staffID) < 0 Then
                        grdShift.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Gray
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Anchors the drag; the header row gives -1, which CellMouseUp raises to 0.
    ''' </summary>
    Private Sub grdShift_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdShift.CellMouseDown
        sttX = e.ColumnIndex
        sttY = e.RowIndex
    End Sub

    Private Sub grdShift_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdShift.CellMouseUp
        ' Both loops only count upward, so a drag that ends left of or above its start toggles
        ' nothing; column 0, the names, is skipped.
        For i = sttX To e.ColumnIndex
            If i > 0 Then
                For j = Math.Max(sttY, 0) To e.RowIndex
                    ' Each cell is inverted on its own, so a drag over mixed cells flips each one.
                    ' An empty cell becomes '0', which SaveContents treats as worked, and adds one
                    ' to that hour's count; a filled one becomes '-1' and subtracts one.
                    If grdShift.Rows(j).Cells(i).Value = "-1" Then
                        grdShift.Rows(j).Cells(i).Value = "0"
                        ' Column i's count sits in slot i-1, matching how indicateTimeContents
                        ' filled sumForGraph.
                        sumForGraph(i - 1) = sumForGraph(i - 1) + 1
                    Else
                        grdShift.Rows(j).Cells(i).Value = "-1"
                        sumForGraph(i - 1) = sumForGraph(i - 1) - 1
                    End If
                    flgEdit = True
                    btnUpdate.BackColor = Color.Red
                Next j
            End If
        Next i
        ' The chart is redrawn from the adjusted counts without querying the database.
        Call indicateGraph()
    End Sub

    ''' <summary>
    ''' Saves, then marks the grid clean; the grid is not reloaded, so it keeps the toggled values,
    ''' with '0' standing in for new hours.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Call SaveContents()
        flgEdit = False
        btnUpdate.BackColor = Color.LightGray
    End Sub
End Class
