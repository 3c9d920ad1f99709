' Reloads a section's settings when a section is chosen on the schedule form, then works out which
' closing period today falls in. The handler opens one connection whose class depends on DBType.
' It runs four readers in turn on that connection and copies the results into class-level fields
' and ID-indexed arrays. It closes the connection before a data adapter loads the section's close
' days, opening its own connection from the same connection string. Those sorted days give the
' start date of the current period and the index of the close day before it, both kept in fields.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo.SqlSmoObject
Imports ICSharpCode
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksums
Imports System.Data.SQLite

Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every change of the section combo; each query below filters on the selected item's
    ''' itemdata converted to Long.
    ''' </summary>
    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        ' Index -1 means nothing is selected, so there is no section ID to query and nothing is
        ' reloaded.
        If cmbSection.SelectedIndex < 0 Then
            Exit Sub
        End If

        Syokai = False

        ' The pattern combo is refilled for the new section first, and its first entry is selected
        ' when the list is not empty.
        Call ComboSETforPat(cmbPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True, False, 0, _
            "SectionID = " & CLng(cmbSection.SelectedItem.itemdata).ToString, 0)
        If cmbPat.Items.Count > 0 Then cmbPat.SelectedIndex = 0

        Dim Sql As String
        ' Declared as Object so that the same late-bound calls (Open, ExecuteReader, read, item,
        ' close) work on whichever of the SQLite, OleDb or SqlClient classes is created below.
        Dim cn As Object
        Dim Dr As Object
        Dim DS As DataSet
        Dim cm As Object
        Dim kNo As Integer
        Dim ix As Integer
        Dim flgFound As Boolean

        Sql = "SELECT * FROM mst_Section"
        Sql = Sql & " WHERE SectionID = " & CLng(cmbSection.SelectedItem.itemdata).ToString

        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLiteConnection
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection
            Case Else
                cn = New SqlClient.SqlConnection
        End Select
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()

        Select Case DBType
            Case DBTypes.SQLite
                cm = New SQLiteCommand(Sql, cn)
            Case DBTypes.Access
                cm = New OleDb.OleDbCommand(Sql, cn)
            Case Else
                cm = New SqlClient.SqlCommand(Sql, cn)
        End Select
        Dr = cm.ExecuteReader
        ' Only the first row is read; if the section has no row, every field below keeps the value
        ' from the section selected before.
        If Dr.read Then
            ClosingDate = Dr.item("closingDate")
            MidnightHour = Dr.item("MidNightHour")
            zangyouJudgeTime = Dr.item("zangyouJudgeTime")
            doKyukeiEveryRound = Dr.item("everyRound")
            useDetailUpPat = Dr.item("useDetailUpPat")
            upNomalDayWithHoliday = Dr.item("addUsualUpWithHoliday")
            holydayUpPatSec = Dr.item("holydayUpPat")
            saturdayUpPatSec = Dr.item("SaturdayUpPat")
            holydayUpValueSec = Dr.item("holydayUpValue")
            saturdayUpValueSec = Dr.item("SaturdayUpValue")

            zangyouUpPat = Dr.item("zangyouUpPat")
            zangyouUpValue = Dr.item("zangyouUpValue")
        End If
        ' Each reader is closed before the next command runs on the same connection, since an open
        ' reader keeps that connection busy.
        Dr.close()

        Sql = "SELECT ClassifyID, ClassifyName, abbreviation, symbolNo"
        Sql = Sql & " FROM mst_Classify"
        Sql = Sql & " WHERE SectionID = " & CLng(cmbSection.SelectedItem.itemdata).ToString
        Select Case DBType
            Case DBTypes.SQLite
                cm = New SQLiteCommand(Sql, cn)
            Case DBTypes.Access
                cm = New OleDb.OleDbCommand(Sql, cn)
            Case Else
                cm = New SqlClient.SqlCommand(Sql, cn)
        End Select
        Dr = cm.ExecuteReader

        kNo = 0
        ' Erase drops the previous section's entries. The array then grows with ReDim Preserve
        ' only when a larger ClassifyID arrives, so it ends up sized to the largest ID, and IDs
        ' the query does not return leave empty slots. Rows may come in any order, because a
        ' smaller ID read after a larger one already has room.
        Erase mapJuugyouAbr
        Do While Dr.read
            If kNo < Dr.item("ClassifyID") Then
                kNo = Dr.item("ClassifyID")
                ReDim Preserve mapJuugyouAbr(kNo)
            End If
            If Dr.item("abbreviation").ToString.Trim <> "" Then
                mapJuugyouAbr(Dr.item("ClassifyID")) = Dr.item("abbreviation").ToString.Trim
            Else
                ' When the abbreviation is blank or only whitespace, the entry of patSymbol at
                ' index symbolNo is used instead.
                mapJuugyouAbr(Dr.item("ClassifyID")) = patSymbol(Dr.item("symbolNo"))
            End If
        Loop
        Dr.close()

        Sql = "SELECT WorkPatID, StartTime, OutTime, InTime, EndTime"
        Sql = Sql & " FROM mst_WorkPat"
        Sql = Sql & " WHERE SectionID = " & CLng(cmbSection.SelectedItem.itemdata).ToString

        Select Case DBType
            Case DBTypes.SQLite
                cm = New SQLiteCommand(Sql, cn)
            Case DBTypes.Access
                cm = New OleDb.OleDbCommand(Sql, cn)
            Case Else
                cm = New SqlClient.SqlCommand(Sql, cn)
        End Select
        Dr = cm.ExecuteReader
        kNo = 0

        ' Same ID-indexed scheme as mapJuugyouAbr; the four arrays are resized together so that
        ' one WorkPatID index holds its start, out, in and end times in all four.
        Erase wpStt
        Erase wpOut
        Erase wpIn
        Erase wpEnd

        Do While Dr.read
            If kNo < Dr.item("WorkPatID") Then
                kNo = Dr.item("WorkPatID")
                ReDim Preserve wpStt(kNo)
                ReDim Preserve wpOut(kNo)
                ReDim Preserve wpIn(kNo)
                ReDim Preserve wpEnd(kNo)
            End If
            wpStt(Dr.item("WorkPatID")) = Dr.item("StartTime")
            wpOut(Dr.item("WorkPatID")) = Dr.item("OutTime")
            wpIn(Dr.item("WorkPatID")) = Dr.item("InTime")
            wpEnd(Dr.item("WorkPatID")) = Dr.item("EndTime")
        Loop
        Dr.close()

        ' Only staff with notIndicate = 0 are loaded, so other staff get no weekday patterns.
        Sql = "SELECT StaffID, SundayPat, MondayPat, TuesdayPat, WednesdayPat, ThirthdayPat, FridayPat, SaturdayPat"
        Sql = Sql & " FROM mst_Staff "
        Sql = Sql & " WHERE SectionID = " & CLng(cmbSection.SelectedItem.itemdata).ToString
        Sql = Sql & " AND notIndicate = 0"

        Select Case DBType
            Case DBTypes.SQLite
                cm = New SQLiteCommand(Sql, cn)
            Case DBTypes.Access
                cm = New OleDb.OleDbCommand(Sql, cn)
            Case Else
                cm = New SqlClient.SqlCommand(Sql, cn)
        End Select
        Dr = cm.ExecuteReader
        kNo = 0

        ' Seven weekday arrays indexed by StaffID, cleared and then grown together whenever a
        ' larger ID is read.
        Erase patSunday
        Erase patMonday
        Erase patTuesday
        Erase patWednesDay
        Erase patThursDay
        Erase patFriday
        Erase patSaturday
        Do While Dr.read
            If kNo < Dr.item("StaffID") Then
                kNo = Dr.item("StaffID")
                ReDim Preserve patSunday(kNo)
                ReDim Preserve patMonday(kNo)
                ReDim Preserve patTuesday(kNo)
                ReDim Preserve patWednesDay(kNo)
                ReDim Preserve patThursDay(kNo)
                ReDim Preserve patFriday(kNo)
                ReDim Preserve patSaturday(kNo)

            End If
            patSunday(Dr.item("StaffID")) = Dr.item("SundayPat")
            patMonday(Dr.item("StaffID")) = Dr.item("MondayPat")
            patTuesday(Dr.item("StaffID")) = Dr.item("TuesdayPat")
            patWednesDay(Dr.item("StaffID")) = Dr.item("WednesdayPat")
            patThursDay(Dr.item("StaffID")) = Dr.item("ThirthdayPat")
            patFriday(Dr.item("StaffID")) = Dr.item("FridayPat")
            patSaturday(Dr.item("StaffID")) = Dr.item("SaturdayPat")
        Loop

        Dr.close()
        ' The adapter below opens and closes its own connection from pbl_strConnectionString, so
        ' this one is no longer needed.
        cn.close()

        Sql = "SELECT CloseDay FROM data_SectionDate "
        Sql = Sql & " WHERE SectionID = " & CLng(cmbSection.SelectedItem.itemdata).ToString
        Sql = Sql & " ORDER BY CloseDay"

        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLiteDataAdapter(Sql, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New System.Data.OleDb.OleDbDataAdapter(Sql, pbl_strConnectionString)
            Case Else
                dataAdapter = New System.Data.SqlClient.SqlDataAdapter(Sql, pbl_strConnectionString)
        End Select
        DS = New DataSet
        dataAdapter.fill(DS)
        ' The table is passed on before sorting, so any rows addOwnCloseDay adds are included in
        ' the ordering below.
        addOwnCloseDay(DS.Tables(0), ClosingDate)

        ' An empty filter returns all rows, sorted ascending by CloseDay; the search below depends
        ' on that order.
        DrCloseDay = DS.Tables(0).Select("", "CloseDay")
        flgFound = False
        ' Finds the first close day on or after today's day of the month; the period then starts
        ' the day after the close day before it. With close days 10 and 20 on the 15th, ix is 1,
        ' the start is the 11th of this month and indicateDateNo is 0.
        For ix = 0 To DrCloseDay.Length - 1
            If Now.Day <= DrCloseDay(ix)("CloseDay") Then

                If ix = 0 Then
                    kNo = DrCloseDay.Length - 1
                    ' A last close day above 28 is treated as month end, so the period starts on
                    ' the 1st of the current month.
                    If DrCloseDay(kNo)("CloseDay") > 28 Then
                        indicateData = (Now.Year.ToString & "/" & Now.Month.ToString & "/" & "1")
                    Else
                        ' Year and month come from Now.AddMonths(-1), so January rolls back to
                        ' December of the prior year. With days 10 and 20 on the 5th, the start is
                        ' the 21st of last month and indicateDateNo is 1.
                        indicateData = (Now.AddMonths(-1).Year.ToString & "/" & Now.AddMonths(-1).Month.ToString & "/") & DrCloseDay(kNo)("CloseDay")
                        indicateData = indicateData.AddDays(1)
                    End If
                    indicateDateNo = kNo
                Else
                    kNo = ix - 1
                    indicateData = (Now.Year.ToString & "/" & Now.Month.ToString & "/") & DrCloseDay(kNo)("CloseDay")
                    indicateData = indicateData.AddDays(1)
                    indicateDateNo = kNo
                End If
                flgFound = True
                Exit For
            End If
        Next
        ' Today is past every close day, so the period began the day after this month's last close
        ' day; with days 10 and 20 on the 25th, the start is the 21st and indicateDateNo is 1.
        If flgFound = False Then
            indicateData = (Now.Year.ToString & "/" & Now.Month.ToString & "/") & DrCloseDay(DrCloseDay.Length - 1)("CloseDay")
            indicateData = indicateData.AddDays(1)
            indicateDateNo = DrCloseDay.Length - 1
        End If

        ' The computed period start also becomes the selected schedule date.
        selectedSchedDate = indicateData

        SyokaiSumType = False

        ' The class combo is refilled last, with the same SectionID condition, after all of the
        ' section's data above has been loaded.
        Call ComboSET(cmbClass, "mst_Classify", "ClassifyName", "ClassifyID", True, True, 1, _
            "SectionID = " & CLng(cmbSection.SelectedItem.itemdata).ToString, 0)

    End Sub

End Class
