' Imports one section's data from files a child unit exported into this database, merging each
' file's rows into the table named by the file. Before the file loop the method loads IDs from the
' staff, classify, work pattern and salary item masters, plus this section's existing salary item,
' holiday and data_ReciptSaraly keys, into DataSets. Those caches carry the mapping from child IDs
' to IDs in this database, so IDs created by a master file are seen by the files after it. One
' connection runs the section check and every delete, insert and update, and on SQLite it also
' holds the transaction. Values are collected through bindValue and attached as parameters by
' addBoundValues. A final pass then adds default salary items and removes holidays that the export
' no longer contains.
Imports System.IO


Partial Public Class Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only when every file has been merged, both final passes have run and, on
    ''' SQLite, the commit has succeeded. Every early exit and every caught exception returns False.
    ''' importSectionID is the target section. strToken(1) is the export mode, where 2 offers a
    ''' master sync. Each drFile row gives a file path in its ファイル名 column. judgeDay is the cut-off
    ''' for the deletes and holiday matching that are limited by date. Everything before the Try
    ''' block is unguarded, so a failed connection, Fill or CInt raises to the caller instead of
    ''' returning False.
    ''' </summary>
    Private Function getChildDataFromChild(ByVal importSectionID As Integer, ByVal strToken() As String, ByVal drFile() As DataRow, ByVal judgeDay As Date) As Boolean

        ' 読み込み
        Dim cn

        ' cn, rs, cm and da have no declared type, so they are late-bound. Each one holds
        ' whichever provider object the DBType switch created, and members such as Open,
        ' ExecuteReader and Fill are resolved at run time. A misspelled member therefore fails
        ' only when that line runs.
        Dim rs
        Dim strSQL As String

        ' Assigned only when DBType is SQLite. Commit and Rollback below are guarded by the same
        ' test, so the other providers never use it.
        Dim tr As SQLite.SQLiteTransaction
        Dim cm

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim dr As DataRow
        ' Holds the result of each cache lookup. It is reused for staff, classify, work pattern,
        ' salary item, holiday and data_ReciptSaraly matches, so it is only valid until the next
        ' Select.
        Dim dr3() As DataRow

        Dim da

        ' Tokenizes one text line at a time: GetToken returns the token count and TokenStr(i)
        ' returns token i. The same instance serves the header and data lines of every file.
        Dim p As clsDataSplit

        ' These DataSets are caches filled once before the loop. The merge adds rows to them as it
        ' creates records, so an ID created for one row is found by later rows and later files
        ' without querying again.
        Dim dsStaff As DataSet
        Dim dsClassify As DataSet
        Dim dsWorkPat As DataSet
        Dim dsSalaryItem As DataSet
        Dim dsSalaryForItem As DataSet
        Dim dsHoliDay As DataSet
        Dim dsReciptSaraly As DataSet

        Dim f As frm3Progress

        ' Holds the trimmed header token for each position of the current file. Data token i is
        ' stored in the column named dcStr(i).
        Dim dcStr() As String

        Dim cP As String

        ' True only when the export includes masters and the user accepted the sync. It gates the
        ' section, classify, work pattern, section date, time band, auto balance, salary item and
        ' holiday merges. Staff, data_Salary, data_ReciptSaraly, data_RecordTime and data_Schedule
        ' rows are merged whether or not it is set.
        Dim bChild As Boolean
        ' Copied from bChild only when a data_Holyday file appears in the list, so the
        ' unmatched-holiday delete at the end needs both a master sync and a holiday file.
        Dim bHolyday As Boolean = False

        Dim iStaffID As Integer

        ' Set to False first, so that each Exit Function before the end reports failure.
        getChildDataFromChild = False

        p = New clsDataSplit

        ' A zero section ID stops the import before any connection opens. The message says the
        ' base information is missing, or that the files came from a parent export.
        If importSectionID = 0 Then
            MsgBox("基本情報が不足しています。もしくは親機から書き出したデータを読み込もうとしています。")
            Exit Function
        End If

        bChild = False
        ' Only mode 2 asks about the master sync, and a No answer keeps bChild False for the whole
        ' run. CInt is outside the Try block, so a non-numeric token raises to the caller.
        If CInt(strToken(1)) = 2 Then
            If MsgBox("子機からマスタも書き出されていますが、それらも取り込みますか？マスタ関係や給料計算の設定などが全て子機の設定に同期されます。", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                bChild = True
            End If
        End If


        ' The section name is read back so the user can confirm the target. A section ID with no
        ' row in mst_Section ends the import.
        strSQL = "SELECT SectionName FROM mst_Section WHERE SectionID = " & importSectionID.ToString

        ' Any DBType other than SQLite or Access falls to SqlClient, so SQL Server is the default
        ' branch of every provider switch in this method.
        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection
            Case Else
                cn = New SqlClient.SqlConnection
        End Select

        ' SECTION
        cn.ConnectionString = pbl_strConnectionString
        ' This connection stays open for the whole merge. The exits below close it themselves
        ' because they leave before the Try block can do so.
        cn.Open()
        Select Case DBType
            Case DBTypes.SQLite
                cm = New SQLite.SQLiteCommand(strSQL, cn)
            Case DBTypes.Access
                cm = New OleDb.OleDbCommand(strSQL, cn)
            Case Else
                cm = New SqlClient.SqlCommand(strSQL, cn)
        End Select

        rs = cm.ExecuteReader()
        ' The reader is closed on every path before another command runs on cn.
        If rs.read() Then

            ' Answering No leaves the function with its False result and nothing written.
            If MsgBox(rs.item("SectionName") & "の取り込みでよろしいですか？", vbYesNo) = MsgBoxResult.No Then
                rs.close()
                cn.close()
                Exit Function
            End If
        Else
            MsgBox("基本情報が不足しています")
            rs.close()
            cn.close()
            Exit Function
        End If
        rs.close()

        ' The staff cache covers every section, not only the import section. The max-ID search
        ' used for SQLite inserts therefore sees every StaffID in the table, and the masterID
        ' lookup can reach staff of any section.
        strSQL = "SELECT SectionID, StaffID, InChildID FROM mst_Staff"
        Select Case DBType
            Case DBTypes.SQLite
                ' Each adapter gets the connection string, not cn, so Fill opens and closes its
                ' own connection. All caches are read before the SQLite transaction begins.
                da = New SQLite.SQLiteDataAdapter(strSQL, pbl_strConnectionString)
            Case DBTypes.Access
                da = New OleDb.OleDbDataAdapter(strSQL, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(strSQL, pbl_strConnectionString)
        End Select
        dsStaff = New DataSet
        da.Fill(dsStaff)

        ' CLASSIFY
        strSQL = "SELECT SectionID, ClassifyID, InChildID FROM mst_Classify"
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(strSQL, pbl_strConnectionString)
            Case DBTypes.Access
                da = New OleDb.OleDbDataAdapter(strSQL, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(strSQL, pbl_strConnectionString)
        End Select
        dsClassify = New DataSet
        da.Fill(dsClassify)

        'WORKPAT
        strSQL = "SELECT SectionID, WorkPatID, InChildID FROM mst_WorkPat"
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(strSQL, pbl_strConnectionString)
            Case DBTypes.Access
                da = New OleDb.OleDbDataAdapter(strSQL, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(strSQL, pbl_strConnectionString)
        End Select
        dsWorkPat = New DataSet
        da.Fill(dsWorkPat)

        'SALARYITEM
        strSQL = "SELECT SalaryItemID FROM mst_SalaryItem"
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(strSQL, pbl_strConnectionString)
            Case DBTypes.Access
                da = New OleDb.OleDbDataAdapter(strSQL, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(strSQL, pbl_strConnectionString)
        End Select
        dsSalaryItem = New DataSet
        da.Fill(dsSalaryItem)

        'SALARYFORITEM
        strSQL = "SELECT data_SalaryForItem.StaffID AS StaffID, data_SalaryForItem.SalaryItemID AS SalaryItemID, data_SalaryForItem.appDate AS appDate FROM data_SalaryForItem"
        strSQL = strSQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_SalaryForItem.StaffID"
        strSQL = strSQL & " WHERE mst_Staff.SectionID = " & importSectionID.ToString
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(strSQL, pbl_strConnectionString)
            Case DBTypes.Access
                da = New OleDb.OleDbDataAdapter(strSQL, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(strSQL, pbl_strConnectionString)
        End Select
        dsSalaryForItem = New DataSet
        da.Fill(dsSalaryForItem)

        'HOLIDAY
        strSQL = "SELECT holyday FROM data_Holyday WHERE SectionID = " & importSectionID.ToString
        ' The holiday filter compares text in yyyy/MM/dd form, as the calendar stores it. That form
        ' is fixed-width with the year first, so text order matches date order. Holidays before
        ' judgeDay are never loaded and so never deleted below.
        strSQL = strSQL & " AND holyday >= '" & judgeDay.ToString("yyyy/MM/dd") & "'"
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(strSQL, pbl_strConnectionString)
            Case DBTypes.Access
                da = New OleDb.OleDbDataAdapter(strSQL, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(strSQL, pbl_strConnectionString)
        End Select
        dsHoliDay = New DataSet
        ' Holidays are filled before the marker column exists, so the column is not part of the
        ' SELECT and starts as DBNull on every loaded row.
        da.Fill(dsHoliDay)
        ' The marker is set to 1 when a file row matches a cached holiday. Rows still DBNull after
        ' the loop are the ones the final pass may delete.
        dsHoliDay.Tables(0).Columns.Add("あり", Type.GetType("System.Int32"))

        'RECIPT
        strSQL = "SELECT data_ReciptSaraly.StaffID AS StaffID, data_ReciptSaraly.SaralyCloseDate AS SaralyCloseDate FROM data_ReciptSaraly"
        strSQL = strSQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_ReciptSaraly.StaffID"
        strSQL = strSQL & " WHERE mst_Staff.SectionID = " & importSectionID.ToString
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(strSQL, pbl_strConnectionString)
            Case DBTypes.Access
                da = New OleDb.OleDbDataAdapter(strSQL, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(strSQL, pbl_strConnectionString)
        End Select
        dsReciptSaraly = New DataSet
        da.Fill(dsReciptSaraly)


        ' Only SQLite gets an explicit transaction. With SqlClient and OleDb each statement here
        ' is applied as it executes, and the Catch cannot undo statements that have already run.
        If DBType = DBTypes.SQLite Then
            tr = cn.BeginTransaction()
        End If

        f = New frm3Progress

        ' sql holds the statement being built. prm collects the values handed to bindValue while
        ' that text is built, and addBoundValues attaches them and empties the list. Each
        ' statement therefore needs its addBoundValues call before the next statement starts
        ' collecting values.
        Dim sql As String = ""
        Dim prm As New System.Collections.Generic.List(Of Object)

        Try

            f.Show()

            ' Maximum is Length + 1 while the loop runs Length - 1 times. For example, with 5
            ' files the maximum is 6 and Value climbs to 4.
            f.ProgressBar3.Maximum = drFile.Length + 1
            f.ProgressBar3.Value = 0

            f.Refresh()

            ' The loop starts at index 1, so drFile(0) is not read here. The label shows k + 1,
            ' which means the first file processed appears as number 2 of Length.
            For k = 1 To drFile.Length - 1

                f.ProgressBar3.Value = f.ProgressBar3.Value + 1
                f.Label1.Text = (k + 1) & "件目処理中 (全" & drFile.Length.ToString & "件)"
                f.Refresh()

                ' Files are decoded with code page 932 (Shift_JIS), so an export must be written
                ' in that encoding for its Japanese text to read correctly.
                Dim sr As New StreamReader(drFile(k)("ファイル名").ToString(), System.Text.Encoding.GetEncoding(932))

                ' The table name is the file name up to its first dot. For example, a path ending
                ' in data_Salary.txt gives data_Salary, and a name with more dots keeps only the
                ' part before the first one.
                Dim splt() As String = Split(drFile(k)("ファイル名").ToString, IO.Path.DirectorySeparatorChar)
                Dim str() As String = Split(splt(UBound(splt)), ".")
                Dim tableStr As String = str(0)

                ' A file named zmst_Classify is merged exactly like mst_Classify; both reach the
                ' same Case below.
                If tableStr = "zmst_Classify" Then
                    tableStr = "mst_Classify"
                End If

                ' This first pass clears the section's old rows for tables that are rebuilt by
                ' insert. It runs before the file is parsed and whatever bChild is. The matching
                ' inserts for data_SectionDate, data_TimeBand and data_AutoBalance run only when
                ' bChild is True.
                Select Case tableStr
                    ' These names are recognised here but cause no delete. They also have no Case
                    ' in the row merge below, so their rows are parsed and dropped.
                    Case "base_Basic"

                    Case "base_holyday"

                    ' Holidays are not deleted here. Old ones are removed only in the final pass,
                    ' after every file row has had a chance to match, and bHolyday records whether
                    ' that pass may run.
                    Case "data_Holyday"
                        bHolyday = bChild
                    Case "data_SectionDate"
                        sql = "DELETE FROM data_SectionDate WHERE SectionID = " & importSectionID.ToString
                        Select Case DBType
                            Case DBTypes.SQLite
                                cm = New SQLite.SQLiteCommand(sql, cn)
                            Case DBTypes.Access
                                cm = New OleDb.OleDbCommand(sql, cn)
                            Case Else
                                cm = New SqlClient.SqlCommand(sql, cn)
                        End Select
                        cm.ExecuteNonQuery()
                    Case "data_TimeBand"
                        ' Covers both shapes the insert below writes: section-wide bands stored
                        ' under this SectionID, and staff bands stored under the StaffIDs of this
                        ' section's staff.
                        sql = "DELETE FROM data_TimeBand WHERE SectionID = " & importSectionID.ToString
                        sql = sql & " OR StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString & ")"
                        Select Case DBType
                            Case DBTypes.SQLite
                                cm = New SQLite.SQLiteCommand(sql, cn)
                            Case DBTypes.Access
                                cm = New OleDb.OleDbCommand(sql, cn)
                            Case Else
                                cm = New SqlClient.SqlCommand(sql, cn)
                        End Select
                        cm.ExecuteNonQuery()
                    Case "data_AutoBalance"
                        sql = "DELETE FROM data_AutoBalance WHERE SectionID = " & importSectionID.ToString
                        Select Case DBType
                            Case DBTypes.SQLite
                                cm = New SQLite.SQLiteCommand(sql, cn)
                            Case DBTypes.Access
                                cm = New OleDb.OleDbCommand(sql, cn)
                            Case Else
                                cm = New SqlClient.SqlCommand(sql, cn)
                        End Select
                        cm.ExecuteNonQuery()
                    Case "data_Salary"
                        ' Every salary row of the section's staff is removed, with no date limit,
                        ' and the file's rows are inserted for mapped staff only.
                        sql = "DELETE FROM data_Salary WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString & ")"
                        Select Case DBType
                            Case DBTypes.SQLite
                                cm = New SQLite.SQLiteCommand(sql, cn)
                            Case DBTypes.Access
                                cm = New OleDb.OleDbCommand(sql, cn)
                            Case Else
                                cm = New SqlClient.SqlCommand(sql, cn)
                        End Select
                        cm.ExecuteNonQuery()
                    Case "data_RecordTime"
                        ' Only rows from judgeDay on are replaced; earlier records stay. SQL
                        ' Server compares against judgeDay as text in the current culture format.
                        ' The other providers compare it as an OLE Automation number, where whole
                        ' days are the integer part and the time of day is the fraction, so 6:00
                        ' adds 0.25.
                        sql = "DELETE FROM data_RecordTime WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString & ")"
                        Select Case DBType
                            Case DBTypes.SQLServer
                                sql = sql & " AND recordTime >= '" & judgeDay.ToString & "'"
                            Case Else
                                sql = sql & " AND recordTime >=" & judgeDay.ToOADate.ToString
                        End Select
                        Select Case DBType
                            Case DBTypes.SQLite
                                cm = New SQLite.SQLiteCommand(sql, cn)
                            Case DBTypes.Access
                                cm = New OleDb.OleDbCommand(sql, cn)
                            Case Else
                                cm = New SqlClient.SqlCommand(sql, cn)
                        End Select
                        cm.ExecuteNonQuery()
                    Case "data_Schedule"
                        ' The same judgeDay cut-off as data_RecordTime, applied to entryDate.
                        sql = "DELETE FROM data_Schedule WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString & ")"
                        Select Case DBType
                            Case DBTypes.SQLServer
                                sql = sql & " AND entryDate >= '" & judgeDay.ToString & "'"
                            Case Else
                                sql = sql & " AND entryDate >=" & judgeDay.ToOADate.ToString
                        End Select
                        Select Case DBType
                            Case DBTypes.SQLite
                                cm = New SQLite.SQLiteCommand(sql, cn)
                            Case DBTypes.Access
                                cm = New OleDb.OleDbCommand(sql, cn)
                            Case Else
                                cm = New SqlClient.SqlCommand(sql, cn)
                        End Select
                        cm.ExecuteNonQuery()
                End Select

                ' Every column of the parsed table is a string, so each value reaches bindValue as
                ' the text read from the file.
                Dim dt As New DataTable
                dt.Columns.Clear()

                cP = sr.ReadLine()

                ' The header line names the columns. ReDim dcStr(j) makes j + 1 slots, and the
                ' last slot stays Nothing. A blank header token keeps its slot but gets no column,
                ' so the data in that position is dropped.
                j = p.GetToken(cP)
                dcStr = Nothing
                ReDim dcStr(j)
                For i = 0 To j - 1
                    dcStr(i) = p.TokenStr(i).Trim
                    If p.TokenStr(i).Trim = "" Then
                    Else
                        dt.Columns.Add(p.TokenStr(i).Trim, Type.GetType("System.String"))
                    End If
                Next i

                cP = sr.ReadLine()

                ' Reading stops at the first empty line or at end of file. ReadLine returns
                ' Nothing at the end, and Nothing compares equal to "" in Visual Basic, so any
                ' lines after a blank line are never read.
                Do Until cP = ""

                    j = p.GetToken(cP)

                    ' Lines with one token or none are skipped. A line may have one token more
                    ' than the header, because that slot of dcStr is Nothing and counts as blank.
                    ' More tokens index past dcStr, raise, and end the import through the Catch.
                    If j > 1 Then
                        dr = dt.NewRow
                        For i = 0 To j - 1
                            If dcStr(i) = "" Then
                            Else
                                ' The export writes a line break inside a value as <br>, and it is
                                ' turned back into CR LF here.
                                dr(dcStr(i)) = p.TokenStr(i).Replace("<br>", vbCrLf)
                            End If
                        Next i
                        dt.Rows.Add(dr)
                    End If
                    cP = sr.ReadLine()
                Loop

                sr.Close()

                ' MASTER CHECK

                Dim iSectionID As Integer
                ' These hold the next or resolved ID for the master being merged. iSectionID is
                ' reused as the resolved master ID for staff, classify and work pattern rows, and
                ' 0 means not yet resolved.
                Dim iClassifyID As Integer
                Dim iWorkPatID As Integer
                Dim iSalaryItemID As Integer


                ' Each parsed row is merged according to the table name. A table with no Case here
                ' is read but not written.
                For i = 0 To dt.Rows.Count - 1

                    Select Case tableStr
                        Case "mst_Section"
                            ' Every row of the file updates the single section row chosen by
                            ' importSectionID, so with several rows the last one wins. InChildID
                            ' stores the child's own SectionID for this section.
                            If bChild = True Then
                                sql = "UPDATE mst_Section "
                                sql = sql & " SET InChildID = " & bindValue(prm, dt.Rows(i).Item("SectionID"))
                                sql = sql & ", SectionName = " & bindValue(prm, dt.Rows(i).Item("SectionName"))
                                sql = sql & ", LoginID = " & bindValue(prm, dt.Rows(i).Item("LoginID"))
                                ' On Access the password column is named dbname_PassWord; the
                                ' other providers use PassWord.
                                If DBType = DBTypes.Access Then
                                    sql = sql & ", dbname_PassWord = " & bindValue(prm, dt.Rows(i).Item("PassWord"))
                                Else
                                    sql = sql & ", PassWord = " & bindValue(prm, dt.Rows(i).Item("PassWord"))
                                End If
                                sql = sql & ", closingDate = " & bindValue(prm, dt.Rows(i).Item("closingDate"))
                                sql = sql & ", salaryDate = " & bindValue(prm, dt.Rows(i).Item("salaryDate"))
                                sql = sql & ", baseHowtoCalcSalary = " & bindValue(prm, dt.Rows(i).Item("baseHowtoCalcSalary"))
                                sql = sql & ", useInTimeCut = " & bindValue(prm, dt.Rows(i).Item("useInTimeCut"))
                                sql = sql & ", cutInTime = " & bindValue(prm, dt.Rows(i).Item("cutInTime"))
                                sql = sql & ", useOutTimeCut = " & bindValue(prm, dt.Rows(i).Item("useOutTimeCut"))
                                sql = sql & ", cutOutTime = " & bindValue(prm, dt.Rows(i).Item("cutOutTime"))
                                sql = sql & ", useInTimeCutBySched = " & bindValue(prm, dt.Rows(i).Item("useInTimeCutBySched"))
                                sql = sql & ", useOutTimeCutBySched = " & bindValue(prm, dt.Rows(i).Item("useOutTimeCutBySched"))
                                sql = sql & ", useDetailUpPat = " & bindValue(prm, dt.Rows(i).Item("useDetailUpPat"))
                                sql = sql & ", addUsualUpWithHoliday = " & bindValue(prm, dt.Rows(i).Item("addUsualUpWithHoliday"))
                                sql = sql & ", holydayUpPat = " & bindValue(prm, dt.Rows(i).Item("holydayUpPat"))
                                sql = sql & ", holydayUpValue = " & bindValue(prm, dt.Rows(i).Item("holydayUpValue"))
                                sql = sql & ", SaturdayUpPat = " & bindValue(prm, dt.Rows(i).Item("SaturdayUpPat"))
                                sql = sql & ", SaturdayUpValue = " & bindValue(prm, dt.Rows(i).Item("SaturdayUpValue"))
                                sql = sql & ", zangyouUpPat = " & bindValue(prm, dt.Rows(i).Item("zangyouUpPat"))
                                sql = sql & ", zangyouJudgeTime = " & bindValue(prm, dt.Rows(i).Item("zangyouJudgeTime"))
                                sql = sql & ", zangyouUpValue = " & bindValue(prm, dt.Rows(i).Item("zangyouUpValue"))
                                sql = sql & ", doCalcTax = " & bindValue(prm, dt.Rows(i).Item("doCalcTax"))
                                sql = sql & ", MidNightHour = " & bindValue(prm, dt.Rows(i).Item("MidNightHour"))
                                sql = sql & ", everyRound = " & bindValue(prm, dt.Rows(i).Item("everyRound"))
                                sql = sql & ", printeachPaper = " & bindValue(prm, dt.Rows(i).Item("printeachPaper"))
                                sql = sql & " WHERE SectionID = " & importSectionID.ToString
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                ' Parameters are attached after the whole text is built, in the
                                ' order the values were collected, which leaves prm empty for the
                                ' next statement.
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If
                        ' Staff rows are merged whether or not masters are synced. The child
                        ' StaffID is resolved to a StaffID here in three steps: an existing link,
                        ' then the masterID named in the file, then a new staff record.
                        Case "mst_Staff"

                            iSectionID = 0
                            ' Step one finds a staff of this section already linked to the child's
                            ' StaffID through InChildID. The child value is put into the filter
                            ' text as it stands, so a non-numeric StaffID makes Select raise.
                            dr3 = dsStaff.Tables(0).Select("InChildID = " & dt.Rows(i).Item("StaffID") & " AND SectionID = " & importSectionID.ToString)
                            If dr3.Length > 0 Then
                                iSectionID = dr3(0).Item("StaffID")
                            End If

                            If iSectionID = 0 Then
                                ' Step two treats the child's masterID as a StaffID here, and this
                                ' lookup is not limited to the import section. The link is written
                                ' to InChildID both in the database and in the cache, so later
                                ' rows and files resolve this child ID through step one.
                                dr3 = dsStaff.Tables(0).Select("StaffID = " & dt.Rows(i).Item("masterID"))
                                If dr3.Length > 0 Then
                                    iSectionID = dr3(0).Item("StaffID")
                                    sql = "UPDATE mst_Staff SET InChildID = " & bindValue(prm, dt.Rows(i).Item("StaffID")) & " WHERE StaffID = " & bindValue(prm, dt.Rows(i).Item("masterID"))
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            cm = New SQLite.SQLiteCommand(sql, cn)
                                        Case DBTypes.Access
                                            cm = New OleDb.OleDbCommand(sql, cn)
                                        Case Else
                                            cm = New SqlClient.SqlCommand(sql, cn)
                                    End Select
                                    addBoundValues(cm, prm)
                                    cm.ExecuteNonQuery()
                                    dr3(0).Item("InChildID") = dt.Rows(i).Item("StaffID")
                                End If
                            End If

                            ' Step three creates a staff record when neither link exists.
                            If iSectionID = 0 Then
                                iStaffID = 0
                                ' The highest cached StaffID plus one becomes the new ID, and only
                                ' the SQLite insert uses it. For example, cached IDs 3, 7 and 12
                                ' give 13, and an empty cache gives 1. The cache spans all
                                ' sections and gains each row inserted in this run, so two new
                                ' staff in one file get consecutive IDs.
                                dr3 = dsStaff.Tables(0).Select("", "StaffID DESC")
                                If dr3.Length > 0 Then
                                    iStaffID = dr3(0).Item("StaffID")
                                End If
                                iStaffID = iStaffID + 1

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        sql = "INSERT INTO mst_Staff (SectionID, StaffID, InChildID) VALUES (" & _
                                            importSectionID.ToString & "," & iStaffID.ToString & "," & bindValue(prm, dt.Rows(i).Item("StaffID")) & ") "
                                    ' On Access and SQL Server the database assigns StaffID, and
                                    ' the value is read back below.
                                    Case DBTypes.Access
                                        sql = "INSERT INTO mst_Staff (SectionID, InChildID) VALUES (" & _
                                                importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("StaffID")) & ") "
                                    Case Else
                                        sql = "INSERT INTO mst_Staff (SectionID, InChildID) VALUES (" & _
                                                importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("StaffID")) & ") SELECT @StaffID=SCOPE_IDENTITY();"
                                End Select
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                        addBoundValues(cm, prm)
                                        cm.ExecuteNonQuery()
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                        addBoundValues(cm, prm)
                                        cm.ExecuteNonQuery()
                                        ' @@IDENTITY returns the last autonumber created on this
                                        ' connection. No other insert runs on cn between the two
                                        ' commands, so that value is the staff row just inserted.
                                        strSQL = "Select @@IDENTITY;"
                                        cm = New OleDb.OleDbCommand(strSQL, cn)
                                        rs = cm.ExecuteReader()
                                        If rs.HasRows = True Then
                                            rs.Read()
                                            iStaffID = rs.Item(0)
                                        End If
                                        rs.close()
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                        addBoundValues(cm, prm)
                                        ' SCOPE_IDENTITY is read in the same batch into the output
                                        ' parameter. It is added after the bound values, so the @p
                                        ' numbering of those values is unchanged.
                                        cm.Parameters.Add(New SqlClient.SqlParameter("@StaffID", SqlDbType.Int, 4, "StaffID"))
                                        cm.Parameters("@StaffID").Direction = ParameterDirection.Output
                                        cm.ExecuteNonQuery()
                                        iStaffID = cm.Parameters("@StaffID").Value
                                End Select

                                ' The new staff joins the cache with its child ID, so step one
                                ' finds it for the rest of the run, including data files that come
                                ' after this one.
                                iSectionID = iStaffID
                                dr = dsStaff.Tables(0).NewRow
                                dr("StaffID") = iSectionID
                                dr("InChildID") = dt.Rows(i).Item("StaffID")
                                dr("SectionID") = importSectionID
                                dsStaff.Tables(0).Rows.Add(dr)

                                ' Records the staff's entry into the section, with the current
                                ' moment in OLE Automation form.
                                sql = "INSERT INTO data_StaffSection2 (SectionID,StaffID,InDate)"
                                sql = sql & " VALUES (" & importSectionID.ToString & "," & iStaffID.ToString & "," & Now().ToOADate & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                cm.ExecuteNonQuery()

                            End If

                            ' The details update runs for every resolved staff, whether it was
                            ' found, linked or just created, and overwrites the fields with the
                            ' child's values.
                            sql = "UPDATE mst_Staff"
                            sql = sql & " SET permission = " & bindValue(prm, dt.Rows(i).Item("permission"))

                            ' ClassifyID is set only when the child's classify ID maps to a
                            ' classify of this section in the cache; otherwise the staff keeps its
                            ' current classify. A classify created by an mst_Classify file earlier
                            ' in this run is already in the cache.
                            dr3 = dsClassify.Tables(0).Select("InChildID = " & dt.Rows(i).Item("ClassifyID") & " AND SectionID = " & importSectionID.ToString)
                            If dr3.Length > 0 Then
                                sql = sql & ", ClassifyID = " & dr3(0).Item("ClassifyID")
                            End If

                            sql = sql & ", StaffCode = " & bindValue(prm, dt.Rows(i).Item("StaffCode"))
                            sql = sql & ", StaffName = " & bindValue(prm, dt.Rows(i).Item("StaffName"))
                            sql = sql & ", StaffNameKana = " & bindValue(prm, dt.Rows(i).Item("StaffNameKana"))
                            sql = sql & ", LoginID = " & bindValue(prm, dt.Rows(i).Item("LoginID"))
                            If DBType = DBTypes.Access Then
                                sql = sql & ", dbname_PassWord = " & bindValue(prm, dt.Rows(i).Item("PassWord"))
                            Else
                                sql = sql & ", PassWord = " & bindValue(prm, dt.Rows(i).Item("PassWord"))
                            End If

                            sql = sql & ", SaralyType = " & bindValue(prm, dt.Rows(i).Item("SaralyType"))
                            sql = sql & ", SinkokuType = " & bindValue(prm, dt.Rows(i).Item("SinkokuType"))
                            sql = sql & ", FuyouSuu = " & bindValue(prm, dt.Rows(i).Item("FuyouSuu"))
                            sql = sql & ", SundayPat = " & bindValue(prm, dt.Rows(i).Item("SundayPat"))
                            sql = sql & ", MondayPat = " & bindValue(prm, dt.Rows(i).Item("MondayPat"))
                            sql = sql & ", TuesdayPat = " & bindValue(prm, dt.Rows(i).Item("TuesdayPat"))
                            sql = sql & ", WednesdayPat = " & bindValue(prm, dt.Rows(i).Item("WednesdayPat"))
                            sql = sql & ", ThirthdayPat = " & bindValue(prm, dt.Rows(i).Item("ThirthdayPat"))
                            sql = sql & ", FridayPat = " & bindValue(prm, dt.Rows(i).Item("FridayPat"))
                            sql = sql & ", SaturdayPat = " & bindValue(prm, dt.Rows(i).Item("SaturdayPat"))

                            sql = sql & ", PostCode = " & bindValue(prm, dt.Rows(i).Item("PostCode"))
                            sql = sql & ", Pref = " & bindValue(prm, dt.Rows(i).Item("Pref"))
                            sql = sql & ", City = " & bindValue(prm, dt.Rows(i).Item("City"))
                            sql = sql & ", Address = " & bindValue(prm, dt.Rows(i).Item("Address"))
                            sql = sql & ", Building = " & bindValue(prm, dt.Rows(i).Item("Building"))
                            sql = sql & ", Tel = " & bindValue(prm, dt.Rows(i).Item("Tel"))
                            sql = sql & ", Mobile = " & bindValue(prm, dt.Rows(i).Item("Mobile"))

                            sql = sql & ", incomeDate = " & bindValue(prm, dt.Rows(i).Item("incomeDate"))
                            sql = sql & ", tellPost = " & bindValue(prm, dt.Rows(i).Item("tellPost"))
                            sql = sql & ", tellPref = " & bindValue(prm, dt.Rows(i).Item("tellPref"))
                            sql = sql & ", tellCity = " & bindValue(prm, dt.Rows(i).Item("tellCity"))
                            sql = sql & ", tellAddress = " & bindValue(prm, dt.Rows(i).Item("tellAddress"))
                            sql = sql & ", tellBuilding = " & bindValue(prm, dt.Rows(i).Item("tellBuilding"))
                            sql = sql & ", tellTell = " & bindValue(prm, dt.Rows(i).Item("tellTell"))
                            sql = sql & ", HowToComeNo = " & bindValue(prm, dt.Rows(i).Item("HowToComeNo"))
                            sql = sql & ", ComeTime = " & bindValue(prm, dt.Rows(i).Item("ComeTime"))
                            sql = sql & ", tellMemo = " & bindValue(prm, dt.Rows(i).Item("tellMemo"))
                            sql = sql & ", station = " & bindValue(prm, dt.Rows(i).Item("station"))
                            sql = sql & ", HowToComeMemo = " & bindValue(prm, dt.Rows(i).Item("HowToComeMemo"))

                            sql = sql & ", BirthDay = " & bindValue(prm, dt.Rows(i).Item("BirthDay"))
                            sql = sql & ", sex = " & bindValue(prm, dt.Rows(i).Item("sex"))
                            sql = sql & ", eto = " & bindValue(prm, dt.Rows(i).Item("eto"))
                            sql = sql & ", Email = " & bindValue(prm, dt.Rows(i).Item("Email"))
                            ' On Access the memo column is named dbname_memo.
                            If DBType = DBTypes.Access Then
                                sql = sql & ", dbname_memo = " & bindValue(prm, dt.Rows(i).Item("memo"))
                            Else
                                sql = sql & ", memo = " & bindValue(prm, dt.Rows(i).Item("memo"))
                            End If

                            sql = sql & ", notIndicate = " & bindValue(prm, dt.Rows(i).Item("notIndicate"))
                            sql = sql & ", UseStaffTimeZone = " & bindValue(prm, dt.Rows(i).Item("UseStaffTimeZone"))
                            sql = sql & ", addUsualUpWithHoliday = " & bindValue(prm, dt.Rows(i).Item("addUsualUpWithHoliday"))

                            sql = sql & ", baseJikyuu = " & bindValue(prm, dt.Rows(i).Item("baseJikyuu"))
                            sql = sql & ", NoZoneUp = " & bindValue(prm, dt.Rows(i).Item("NoZoneUp"))
                            sql = sql & ", NoHolydayUp = " & bindValue(prm, dt.Rows(i).Item("NoHolydayUp"))
                            sql = sql & ", DoFurikomi = " & bindValue(prm, dt.Rows(i).Item("DoFurikomi"))
                            sql = sql & ", sortOrder = " & bindValue(prm, dt.Rows(i).Item("sortOrder"))

                            ' Uses the StaffID resolved by whichever of the three steps succeeded.
                            sql = sql & " WHERE StaffID = " & iSectionID.ToString

                            Select Case DBType
                                Case DBTypes.SQLite
                                    cm = New SQLite.SQLiteCommand(sql, cn)
                                Case DBTypes.Access
                                    cm = New OleDb.OleDbCommand(sql, cn)
                                Case Else
                                    cm = New SqlClient.SqlCommand(sql, cn)
                            End Select
                            addBoundValues(cm, prm)
                            cm.ExecuteNonQuery()

                        ' Classifies are merged only during a master sync. They use the same three
                        ' steps as staff, with iSectionID holding the resolved ClassifyID.
                        Case "mst_Classify"

                            If bChild = True Then
                                iSectionID = 0
                                dr3 = dsClassify.Tables(0).Select("InChildID = " & dt.Rows(i).Item("ClassifyID") & " AND SectionID = " & importSectionID.ToString)
                                If dr3.Length > 0 Then
                                    iSectionID = dr3(0).Item("ClassifyID")
                                End If
                                If iSectionID = 0 Then
                                    ' As for staff, the masterID lookup is not limited to the
                                    ' import section, and the new link is written to the database
                                    ' and to the cache.
                                    dr3 = dsClassify.Tables(0).Select("ClassifyID = " & dt.Rows(i).Item("masterID"))
                                    If dr3.Length > 0 Then
                                        iSectionID = dr3(0).Item("ClassifyID")
                                        sql = "UPDATE mst_Classify SET InChildID = " & bindValue(prm, dt.Rows(i).Item("ClassifyID")) & " WHERE ClassifyID = " & bindValue(prm, dt.Rows(i).Item("masterID"))
                                        Select Case DBType
                                            Case DBTypes.SQLite
                                                cm = New SQLite.SQLiteCommand(sql, cn)
                                            Case DBTypes.Access
                                                cm = New OleDb.OleDbCommand(sql, cn)
                                            Case Else
                                                cm = New SqlClient.SqlCommand(sql, cn)
                                        End Select
                                        addBoundValues(cm, prm)
                                        cm.ExecuteNonQuery()
                                        dr3(0).Item("InChildID") = dt.Rows(i).Item("ClassifyID")
                                    End If
                                End If

                                ' The new ID is the highest cached ClassifyID plus one, and only
                                ' the SQLite insert uses it. For example, IDs 1 to 4 give 5.
                                If iSectionID = 0 Then
                                    iClassifyID = 0
                                    dr3 = dsClassify.Tables(0).Select("", "ClassifyID DESC")
                                    If dr3.Length > 0 Then
                                        iClassifyID = dr3(0).Item("ClassifyID")
                                    End If
                                    iClassifyID = iClassifyID + 1

                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            sql = "INSERT INTO mst_Classify (SectionID, ClassifyID, InChildID) VALUES (" & _
                                                importSectionID.ToString & "," & iClassifyID.ToString & "," & bindValue(prm, dt.Rows(i).Item("ClassifyID")) & ") "
                                        Case DBTypes.Access
                                            sql = "INSERT INTO mst_Classify (SectionID, InChildID) VALUES (" & _
                                                    importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("ClassifyID")) & ");"
                                        Case Else
                                            sql = "INSERT INTO mst_Classify (SectionID, InChildID) VALUES (" & _
                                                    importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("ClassifyID")) & ") SELECT @ClassifyID=SCOPE_IDENTITY();"
                                    End Select
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            cm = New SQLite.SQLiteCommand(sql, cn)
                                            addBoundValues(cm, prm)
                                            cm.ExecuteNonQuery()
                                        Case DBTypes.Access
                                            cm = New OleDb.OleDbCommand(sql, cn)
                                            addBoundValues(cm, prm)
                                            cm.ExecuteNonQuery()
                                            ' Reads the autonumber just assigned on this
                                            ' connection, in the same way as the staff insert.
                                            strSQL = "Select @@IDENTITY;"
                                            cm = New OleDb.OleDbCommand(strSQL, cn)
                                            rs = cm.ExecuteReader()
                                            If rs.HasRows = True Then
                                                rs.Read()
                                                iClassifyID = rs.Item(0)
                                            End If
                                            rs.close()
                                        Case Else
                                            cm = New SqlClient.SqlCommand(sql, cn)
                                            addBoundValues(cm, prm)
                                            cm.Parameters.Add(New SqlClient.SqlParameter("@ClassifyID", SqlDbType.Int, 4, "ClassifyID"))
                                            cm.Parameters("@ClassifyID").Direction = ParameterDirection.Output
                                            cm.ExecuteNonQuery()
                                            iClassifyID = cm.Parameters("@ClassifyID").Value
                                    End Select

                                    ' Caching the new classify lets later staff rows in this run
                                    ' set their ClassifyID through it.
                                    iSectionID = iClassifyID
                                    dr = dsClassify.Tables(0).NewRow
                                    dr("ClassifyID") = iSectionID
                                    dr("InChildID") = dt.Rows(i).Item("ClassifyID")
                                    dr("SectionID") = importSectionID
                                    dsClassify.Tables(0).Rows.Add(dr)
                                End If

                                ' The details update is keyed on the resolved ClassifyID, so a
                                ' linked classify takes the child's name, abbreviation, symbol and
                                ' sort order.
                                sql = "UPDATE mst_Classify"
                                sql = sql & " SET ClassifyName = " & bindValue(prm, dt.Rows(i).Item("ClassifyName"))
                                sql = sql & ", abbreviation = " & bindValue(prm, dt.Rows(i).Item("abbreviation"))
                                sql = sql & ", symbolNo = " & bindValue(prm, dt.Rows(i).Item("symbolNo"))
                                sql = sql & ", sortOrder = " & bindValue(prm, dt.Rows(i).Item("sortOrder"))
                                sql = sql & " WHERE ClassifyID = " & iSectionID.ToString
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If

                        ' Work patterns use the same three steps during a master sync, with
                        ' iSectionID holding the resolved WorkPatID.
                        Case "mst_WorkPat"
                            If bChild = True Then
                                iSectionID = 0
                                dr3 = dsWorkPat.Tables(0).Select("InChildID = " & dt.Rows(i).Item("WorkPatID") & " AND SectionID = " & importSectionID.ToString)
                                If dr3.Length > 0 Then
                                    iSectionID = dr3(0).Item("WorkPatID")
                                End If
                                If iSectionID = 0 Then
                                    dr3 = dsWorkPat.Tables(0).Select("WorkPatID = " & dt.Rows(i).Item("masterID"))
                                    If dr3.Length > 0 Then
                                        iSectionID = dr3(0).Item("WorkPatID")
                                        sql = "UPDATE mst_WorkPat SET InChildID = " & bindValue(prm, dt.Rows(i).Item("WorkPatID")) & " WHERE WorkPatID = " & bindValue(prm, dt.Rows(i).Item("masterID"))
                                        Select Case DBType
                                            Case DBTypes.SQLite
                                                cm = New SQLite.SQLiteCommand(sql, cn)
                                            Case DBTypes.Access
                                                cm = New OleDb.OleDbCommand(sql, cn)
                                            Case Else
                                                cm = New SqlClient.SqlCommand(sql, cn)
                                        End Select
                                        addBoundValues(cm, prm)
                                        cm.ExecuteNonQuery()
                                        dr3(0).Item("InChildID") = dt.Rows(i).Item("WorkPatID")
                                    End If
                                End If

                                If iSectionID = 0 Then
                                    iWorkPatID = 0
                                    ' The next WorkPatID is the cached maximum plus one, and only
                                    ' SQLite uses it. For example, IDs 2 and 9 give 10.
                                    dr3 = dsWorkPat.Tables(0).Select("", "WorkPatID DESC")
                                    If dr3.Length > 0 Then
                                        iWorkPatID = dr3(0).Item("WorkPatID")
                                    End If
                                    iWorkPatID = iWorkPatID + 1

                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            sql = "INSERT INTO mst_WorkPat (SectionID, WorkPatID, InChildID) VALUES (" & _
                                                importSectionID.ToString & "," & iWorkPatID.ToString & "," & bindValue(prm, dt.Rows(i).Item("WorkPatID")) & ") "
                                        Case DBTypes.Access
                                            sql = "INSERT INTO mst_WorkPat (SectionID, InChildID) VALUES (" & _
                                                    importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("WorkPatID")) & ");"
                                        Case Else
                                            sql = "INSERT INTO mst_WorkPat (SectionID, InChildID) VALUES (" & _
                                                    importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("WorkPatID")) & ") SELECT @WorkPatID=SCOPE_IDENTITY();"
                                    End Select
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            cm = New SQLite.SQLiteCommand(sql, cn)
                                            addBoundValues(cm, prm)
                                            cm.ExecuteNonQuery()
                                        Case DBTypes.Access
                                            cm = New OleDb.OleDbCommand(sql, cn)
                                            addBoundValues(cm, prm)
                                            cm.ExecuteNonQuery()
                                            ' Reads back the Access autonumber for the work
                                            ' pattern just inserted.
                                            strSQL = "Select @@IDENTITY;"
                                            cm = New OleDb.OleDbCommand(strSQL, cn)
                                            rs = cm.ExecuteReader()
                                            If rs.HasRows = True Then
                                                rs.Read()
                                                iWorkPatID = rs.Item(0)
                                            End If
                                            rs.close()
                                        Case Else
                                            cm = New SqlClient.SqlCommand(sql, cn)
                                            addBoundValues(cm, prm)
                                            cm.Parameters.Add(New SqlClient.SqlParameter("@WorkPatID", SqlDbType.Int, 4, "WorkPatID"))
                                            cm.Parameters("@WorkPatID").Direction = ParameterDirection.Output
                                            cm.ExecuteNonQuery()
                                            iWorkPatID = cm.Parameters("@WorkPatID").Value
                                    End Select

                                    ' The cache row makes the same child WorkPatID resolve through
                                    ' step one for the rest of the run.
                                    iSectionID = iWorkPatID
                                    dr = dsWorkPat.Tables(0).NewRow
                                    dr("WorkPatID") = iSectionID
                                    dr("InChildID") = dt.Rows(i).Item("WorkPatID")
                                    dr("SectionID") = importSectionID
                                    dsWorkPat.Tables(0).Rows.Add(dr)
                                End If

                                ' Copies the pattern's name, symbol and time fields onto the
                                ' resolved WorkPatID.
                                sql = "UPDATE mst_WorkPat"
                                sql = sql & " SET WorkPatName = " & bindValue(prm, dt.Rows(i).Item("WorkPatName"))
                                sql = sql & ", abbreviation = " & bindValue(prm, dt.Rows(i).Item("abbreviation"))
                                sql = sql & ", symbolNo = " & bindValue(prm, dt.Rows(i).Item("symbolNo"))
                                sql = sql & ", StartTime = " & bindValue(prm, dt.Rows(i).Item("StartTime"))
                                sql = sql & ", OutTime = " & bindValue(prm, dt.Rows(i).Item("OutTime"))
                                sql = sql & ", InTime = " & bindValue(prm, dt.Rows(i).Item("InTime"))
                                sql = sql & ", EndTime = " & bindValue(prm, dt.Rows(i).Item("EndTime"))
                                sql = sql & ", sortOrder = " & bindValue(prm, dt.Rows(i).Item("sortOrder"))
                                sql = sql & " WHERE WorkPatID = " & iSectionID.ToString
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If

                        Case "data_SectionDate"
                            If bChild = True Then
                                ' Rows are appended after the delete made when this file was
                                ' opened, so the section's dates end up as the file's rows.
                                sql = "INSERT INTO data_SectionDate (SectionID, CloseDay, SaralyDay) VALUES (" & _
                                    importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("CloseDay")) & "," & bindValue(prm, dt.Rows(i).Item("SaralyDay")) & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If

                        Case "data_TimeBand"
                            ' A StaffID of 0 marks a section-wide band, stored under the import
                            ' section with StaffID 0. Any other row becomes a staff band stored
                            ' with SectionID 0 and the resolved StaffID. A row whose staff has no
                            ' mapping goes to the next row through Continue For, before any value
                            ' reaches prm.
                            If bChild = True Then
                                sql = "INSERT INTO data_TimeBand (SectionID, StaffID, startTime, TimeZoneName, upPat, upValue, holydayUpPat, holydayUpValue, SaturdayUpPat, SaturdayUpValue) VALUES("
                                If CInt(dt.Rows(i).Item("StaffID")) = 0 Then
                                    sql = sql & importSectionID.ToString & ",0"
                                Else
                                    dr3 = dsStaff.Tables(0).Select("InChildID = " & dt.Rows(i).Item("StaffID") & " AND SectionID = " & importSectionID.ToString)
                                    If dr3.Length > 0 Then
                                        sql = sql & "0," & dr3(0).Item("StaffID")
                                    Else
                                        Continue For
                                    End If
                                End If
                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("startTime"))
                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("TimeZoneName"))
                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("upPat"))
                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("upValue"))

                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("holydayUpPat"))
                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("holydayUpValue"))

                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("SaturdayUpPat"))
                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("SaturdayUpValue"))
                                sql = sql & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If

                        Case "data_AutoBalance"
                            If bChild = True Then
                                ' Like the section dates, these rows replace the ones deleted when
                                ' the file was opened.
                                sql = "INSERT INTO data_AutoBalance (SectionID, judgeMinute, balanceMinute) VALUES(" & _
                                    importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("judgeMinute")) & "," & bindValue(prm, dt.Rows(i).Item("balanceMinute")) & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If

                        Case "data_Salary"
                            ' Salary rows are merged whether or not masters are synced. A row
                            ' whose staff has no mapping is dropped, so a data_Salary file read
                            ' before the staff it names were created loses those rows.
                            sql = "INSERT INTO data_Salary (StaffID, appDate, salary) VALUES("
                            dr3 = dsStaff.Tables(0).Select("InChildID = " & dt.Rows(i).Item("StaffID") & " AND SectionID = " & importSectionID.ToString)
                            If dr3.Length > 0 Then
                                sql = sql & dr3(0).Item("StaffID")
                                sql = sql & "," & bindValue(prm, dt.Rows(i).Item("appDate")) & "," & bindValue(prm, dt.Rows(i).Item("salary")) & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If

                        Case "data_SalaryForItem"

                            ' Salary items per staff are merged only during a master sync.
                            If bChild = True Then
                                dr3 = dsStaff.Tables(0).Select("InChildID = " & dt.Rows(i).Item("StaffID") & " AND SectionID = " & importSectionID.ToString)
                                If dr3.Length > 0 Then
                                    iStaffID = dr3(0).Item("StaffID")

                                    ' The item must exist here under the same SalaryItemID,
                                    ' because item IDs are not remapped. A row naming an unknown
                                    ' item is dropped.
                                    dr3 = dsSalaryItem.Tables(0).Select("SalaryItemID = " & dt.Rows(i).Item("SalaryItemID"))
                                    If dr3.Length > 0 Then
                                        iSalaryItemID = dr3(0).Item("SalaryItemID")
                                        ' The cache is searched on staff, item and appDate
                                        ' compared as text, with single quotes doubled for the
                                        ' filter expression. A hit updates and a miss inserts.
                                        dr3 = dsSalaryForItem.Tables(0).Select("StaffID = " & iStaffID.ToString & " AND SalaryItemID = " & iSalaryItemID.ToString & " AND appDate = '" & dt.Rows(i).Item("appDate").ToString.Replace("'", "''") & "'")
                                        If dr3.Length > 0 Then
                                            sql = "UPDATE data_SalaryForItem "
                                            sql = sql & " SET salary = " & bindValue(prm, dt.Rows(i).Item("salary"))
                                            sql = sql & ", forBaseFlg = " & bindValue(prm, dt.Rows(i).Item("forBaseFlg"))
                                            sql = sql & " WHERE StaffID = " & iStaffID.ToString & " AND SalaryItemID = " & iSalaryItemID.ToString
                                            ' On Access appDate is matched as a number, so the
                                            ' file's value goes through CDbl, and a non-numeric
                                            ' appDate raises here.
                                            If DBType = DBTypes.Access Then
                                                sql = sql & " AND appDate = " & bindValue(prm, CDbl(dt.Rows(i).Item("appDate"))) & ";"
                                            Else
                                                sql = sql & " AND appDate = " & bindValue(prm, dt.Rows(i).Item("appDate")) & ";"
                                            End If
                                        Else
                                            sql = "INSERT INTO data_SalaryForItem (salary, forBaseFlg, StaffID, SalaryItemID, appDate) VALUES (" & bindValue(prm, dt.Rows(i).Item("salary")) & "," & bindValue(prm, dt.Rows(i).Item("forBaseFlg")) & "," & iStaffID.ToString & "," & iSalaryItemID.ToString & "," & bindValue(prm, dt.Rows(i).Item("appDate")) & ");"
                                            ' Caching the inserted key turns a repeat of the same
                                            ' staff, item and date later in the file into an
                                            ' update.
                                            dr = dsSalaryForItem.Tables(0).NewRow
                                            dr("StaffID") = iStaffID
                                            dr("SalaryItemID") = iSalaryItemID
                                            dr("appDate") = dt.Rows(i).Item("appDate")
                                            dsSalaryForItem.Tables(0).Rows.Add(dr)
                                        End If

                                        Select Case DBType
                                            Case DBTypes.SQLite
                                                cm = New SQLite.SQLiteCommand(sql, cn)
                                            Case DBTypes.Access
                                                cm = New OleDb.OleDbCommand(sql, cn)
                                            Case Else
                                                cm = New SqlClient.SqlCommand(sql, cn)
                                        End Select
                                        addBoundValues(cm, prm)
                                        cm.ExecuteNonQuery()
                                    End If
                                End If
                            End If

                        ' Holidays are merged only during a master sync. A matching date marks the
                        ' cached row as seen and writes nothing, and a new date is inserted. Only
                        ' dates from judgeDay on are cached, so an earlier date in the file takes
                        ' the insert branch.
                        Case "data_Holyday"
                            If bChild = True Then
                                dr3 = dsHoliDay.Tables(0).Select("holyday = '" & dt.Rows(i).Item("holyday").ToString.Replace("'", "''") & "'")
                                If dr3.Length > 0 Then
                                    ' An empty sql is the signal to skip execution for this row.
                                    sql = ""
                                    dr3(0).Item("あり") = 1
                                Else
                                    sql = "INSERT INTO data_Holyday (SectionID, holyday, holydayName) VALUES (" & _
                                        importSectionID.ToString & "," & bindValue(prm, dt.Rows(i).Item("holyday")) & "," & bindValue(prm, dt.Rows(i).Item("holydayName")) & ");"
                                End If
                                If sql <> "" Then
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            cm = New SQLite.SQLiteCommand(sql, cn)
                                        Case DBTypes.Access
                                            cm = New OleDb.OleDbCommand(sql, cn)
                                        Case Else
                                            cm = New SqlClient.SqlCommand(sql, cn)
                                    End Select
                                    addBoundValues(cm, prm)
                                    cm.ExecuteNonQuery()
                                End If
                            End If

                        Case "data_ReciptSaraly"
                            ' data_ReciptSaraly rows are merged whether or not masters are synced,
                            ' keyed on the resolved StaffID and SaralyCloseDate.
                            dr3 = dsStaff.Tables(0).Select("InChildID = " & dt.Rows(i).Item("StaffID") & " AND SectionID = " & importSectionID.ToString)
                            If dr3.Length > 0 Then
                                iStaffID = dr3(0).Item("StaffID")
                                ' The close date is compared as text in the cache filter, with
                                ' single quotes doubled.
                                dr3 = dsReciptSaraly.Tables(0).Select("StaffID = " & iStaffID.ToString & " AND SaralyCloseDate = '" & dt.Rows(i).Item("SaralyCloseDate").ToString.Replace("'", "''") & "'")
                                If dr3.Length > 0 Then
                                    sql = "UPDATE data_ReciptSaraly"
                                    sql = sql & " SET BaseSaraly = " & bindValue(prm, dt.Rows(i).Item("BaseSaraly"))
                                    sql = sql & ", ZoneUpSaraly = " & bindValue(prm, dt.Rows(i).Item("ZoneUpSaraly"))
                                    sql = sql & ", HolydayUpSaraly = " & bindValue(prm, dt.Rows(i).Item("HolydayUpSaraly"))
                                    sql = sql & ", ZangyouSaraly = " & bindValue(prm, dt.Rows(i).Item("ZangyouSaraly"))
                                    sql = sql & ", Kazeigaku = " & bindValue(prm, dt.Rows(i).Item("Kazeigaku"))
                                    sql = sql & ", SyotokuTax = " & bindValue(prm, dt.Rows(i).Item("SyotokuTax"))
                                    sql = sql & ", totalTeateAll = " & bindValue(prm, dt.Rows(i).Item("totalTeateAll"))
                                    sql = sql & ", totalTeateForTax = " & bindValue(prm, dt.Rows(i).Item("totalTeateForTax"))
                                    sql = sql & ", totalKoujoAll = " & bindValue(prm, dt.Rows(i).Item("totalKoujoAll"))
                                    sql = sql & ", totalKoujoForTax = " & bindValue(prm, dt.Rows(i).Item("totalKoujoForTax"))
                                    sql = sql & ", totalKoutuuHi = " & bindValue(prm, dt.Rows(i).Item("totalKoutuuHi"))
                                    sql = sql & ", totalDays = " & bindValue(prm, dt.Rows(i).Item("totalDays"))
                                    sql = sql & ", totalHours = " & bindValue(prm, dt.Rows(i).Item("totalHours"))
                                    sql = sql & ", totalKyukei = " & bindValue(prm, dt.Rows(i).Item("totalKyukei"))

                                    sql = sql & " WHERE StaffID = " & iStaffID.ToString
                                    ' On Access the close date is matched as a number through
                                    ' CDbl, in the same way as appDate above.
                                    If DBType = DBTypes.Access Then
                                        sql = sql & " AND SaralyCloseDate = " & bindValue(prm, CDbl(dt.Rows(i).Item("SaralyCloseDate"))) & ";"
                                    Else
                                        sql = sql & " AND SaralyCloseDate = " & bindValue(prm, dt.Rows(i).Item("SaralyCloseDate")) & ";"
                                    End If
                                Else

                                    sql = "INSERT INTO data_ReciptSaraly (StaffID, SaralyCloseDate"
                                    sql = sql & ", BaseSaraly"
                                    sql = sql & ", ZoneUpSaraly"
                                    sql = sql & ", HolydayUpSaraly"
                                    sql = sql & ", ZangyouSaraly"
                                    sql = sql & ", Kazeigaku"
                                    sql = sql & ", SyotokuTax"
                                    sql = sql & ", totalTeateAll"
                                    sql = sql & ", totalTeateForTax"
                                    sql = sql & ", totalKoujoAll"
                                    sql = sql & ", totalKoujoForTax"
                                    sql = sql & ", totalKoutuuHi"
                                    sql = sql & ", totalDays"
                                    sql = sql & ", totalHours"
                                    sql = sql & ", totalKyukei"

                                    sql = sql & ") VALUES (" & iStaffID.ToString & "," & bindValue(prm, dt.Rows(i).Item("SaralyCloseDate"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("BaseSaraly"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("ZoneUpSaraly"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("HolydayUpSaraly"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("ZangyouSaraly"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("Kazeigaku"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("SyotokuTax"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalTeateAll"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalTeateForTax"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalKoujoAll"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalKoujoForTax"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalKoutuuHi"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalDays"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalHours"))
                                    sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("totalKyukei"))
                                    sql = sql & ");"
                                    ' The inserted key joins the cache, so a repeat of it later in
                                    ' the file becomes an update.
                                    dr = dsReciptSaraly.Tables(0).NewRow
                                    dr.Item("StaffID") = iStaffID
                                    dr.Item("SaralyCloseDate") = dt.Rows(i).Item("SaralyCloseDate")
                                    dsReciptSaraly.Tables(0).Rows.Add(dr)
                                End If
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()
                            End If

                        Case "data_RecordTime"
                            ' Time records are plain inserts, following the delete from judgeDay
                            ' made when the file was opened. Only rows whose staff resolves are
                            ' written, under this section's ID.
                            dr3 = dsStaff.Tables(0).Select("InChildID = " & dt.Rows(i).Item("StaffID") & " AND SectionID = " & importSectionID.ToString)
                            If dr3.Length > 0 Then
                                iStaffID = dr3(0).Item("StaffID")

                                sql = "INSERT INTO data_RecordTime (StaffID"
                                sql = sql & ", SectionID"
                                sql = sql & ", recordTime"
                                sql = sql & ", recordType"
                                sql = sql & ", flgRevision"
                                sql = sql & ", flgDelete"
                                sql = sql & ", recordDate"

                                sql = sql & ") VALUES (" & iStaffID.ToString
                                sql = sql & ", " & importSectionID.ToString
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("recordTime"))
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("recordType"))
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("flgRevision"))
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("flgDelete"))
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("recordDate"))
                                sql = sql & ");"

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()

                            End If

                        Case "data_Schedule"
                            ' Schedule rows follow the same pattern: resolved staff only, inserted
                            ' after the delete from judgeDay.
                            dr3 = dsStaff.Tables(0).Select("InChildID = " & dt.Rows(i).Item("StaffID") & " AND SectionID = " & importSectionID.ToString)
                            If dr3.Length > 0 Then
                                iStaffID = dr3(0).Item("StaffID")

                                sql = "INSERT INTO data_Schedule (StaffID"
                                sql = sql & ", SectionID"
                                sql = sql & ", entryDate"
                                sql = sql & ", WorkPatID"
                                sql = sql & ", startTime"
                                sql = sql & ", endTime"

                                sql = sql & ") VALUES (" & iStaffID.ToString
                                sql = sql & ", " & importSectionID.ToString
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("entryDate"))
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("WorkPatID"))
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("startTime"))
                                sql = sql & ", " & bindValue(prm, dt.Rows(i).Item("endTime"))
                                sql = sql & ");"

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cm = New SQLite.SQLiteCommand(sql, cn)
                                    Case DBTypes.Access
                                        cm = New OleDb.OleDbCommand(sql, cn)
                                    Case Else
                                        cm = New SqlClient.SqlCommand(sql, cn)
                                End Select
                                addBoundValues(cm, prm)
                                cm.ExecuteNonQuery()

                            End If


                    End Select

                Next i

            Next k

            ' StaffID()がなければデフォルトを入れる

            For i = 0 To dsStaff.Tables(0).Rows.Count - 1
                ' Runs for every staff in the cache, from all sections, including staff added in
                ' this run. Each gets one row for every salary item with flgDelete = 0 that it has
                ' no row for, with forBaseFlg 1. The NOT IN test means a repeated run adds nothing
                ' new.
                iStaffID = dsStaff.Tables(0).Rows(i).Item("StaffID")
                sql = "INSERT INTO data_SalaryForItem (StaffID,forBaseFlg,appDate,SalaryItemID) "
                sql = sql & " SELECT " & iStaffID.ToString
                sql = sql & ",1"
                ' SQL Server takes a date literal. The other providers store dates as OLE
                ' Automation numbers, where 0 is the start of that numbering.
                If DBType = DBTypes.SQLServer Then
                    sql = sql & ",'1900/01/01'"
                Else
                    sql = sql & ",0"
                End If
                sql = sql & " , SalaryItemID"
                sql = sql & "  FROM mst_SalaryItem"
                sql = sql & "  WHERE flgDelete = 0"
                sql = sql & "  AND SalaryItemID NOT IN (SELECT SalaryItemID FROM data_SalaryForItem WHERE StaffID = " & iStaffID.ToString & ")"
                Select Case DBType
                    Case DBTypes.SQLite
                        cm = New SQLite.SQLiteCommand(sql, cn)
                    Case DBTypes.Access
                        cm = New OleDb.OleDbCommand(sql, cn)
                    Case Else
                        cm = New SqlClient.SqlCommand(sql, cn)
                End Select
                cm.ExecuteNonQuery()
            Next i


            ' Rows still DBNull in the marker column were not matched during this run. Matching
            ' only happens when masters are synced, so only a synced holiday file deletes them,
            ' for this section from judgeDay on.
            For i = 0 To dsHoliDay.Tables(0).Rows.Count - 1
                If bHolyday AndAlso IsDBNull(dsHoliDay.Tables(0).Rows(i).Item("あり")) Then
                    ' The date to delete is bound from the cached value, so it keeps the type the
                    ' database returned.
                    sql = "DELETE FROM data_Holyday WHERE holyday = " & bindValue(prm, dsHoliDay.Tables(0).Rows(i).Item("holyday")) & " AND SectionID = " & importSectionID.ToString
                    Select Case DBType
                        Case DBTypes.SQLite
                            cm = New SQLite.SQLiteCommand(sql, cn)
                        Case DBTypes.Access
                            cm = New OleDb.OleDbCommand(sql, cn)
                        Case Else
                            cm = New SqlClient.SqlCommand(sql, cn)
                    End Select
                    addBoundValues(cm, prm)
                    cm.ExecuteNonQuery()
                End If
            Next i

            ' Commit runs only after every file and both final passes have succeeded. On SQLite
            ' either all of this run's changes are kept or, through the Catch, none are.
            If DBType = DBTypes.SQLite Then
                tr.Commit()
            End If
            cn.Close()
            f.Close()

            ' Reached only when no statement raised.
            getChildDataFromChild = True

        Catch ex As Exception
            ' The exception is swallowed without a message, so the caller sees only False. On
            ' SQLite the rollback also undoes the deletes made when files were opened.
            getChildDataFromChild = False
            If DBType = DBTypes.SQLite Then
                tr.Rollback()
            End If
            f.Close()
            cn.Close()
        End Try

    End Function

    Private Sub addBoundValues(ByVal cm As Object, ByVal prm As System.Collections.Generic.List(Of Object))
        For n As Integer = 0 To prm.Count - 1
            Select Case DBType
                Case DBTypes.SQLite
                    ' The parameter type must match the command type, so the same DBType test used
                    ' to create cm chooses it here.
                    cm.Parameters.Add(New SQLite.SQLiteParameter("@p" & n.ToString, prm(n)))
                Case DBTypes.Access
                    cm.Parameters.Add(New OleDb.OleDbParameter("@p" & n.ToString, prm(n)))
                Case Else
                    cm.Parameters.Add(New SqlClient.SqlParameter("@p" & n.ToString, prm(n)))
            End Select
        Next n
        ' Clearing the list is what allows one list to be shared. Without it, the next statement
        ' would receive this statement's values as extra parameters and its own would be
        ' misnumbered.
        prm.Clear()
    End Sub


End Class
