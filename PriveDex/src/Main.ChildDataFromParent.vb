Imports System.IO
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imports CSV files exported by the parent into the local section importSectionID, and returns
    ''' True only when the whole run finishes. It first caches local ID mappings and existing keys.
    ''' For each file from index 1 of drFile, it clears the target table's section rows, parses the
    ''' CSV into a string DataTable, then inserts or updates row by row, translating parent IDs into
    ''' local IDs through the InChildID columns. At the end it adds default salary-item rows for
    ''' each cached staff member and deletes holidays from judgeDay on that the file did not list.
    ''' </summary>
    Private Function getChildDataFromParent(ByVal importSectionID As Integer, ByVal strToken As String(), _
                                            ByVal drFile As DataRow(), ByVal judgeDay As Date) As Boolean
        ' Tokenizer for the CSV lines: GetToken returns the number of fields in a line, and
        ' TokenStr(0) to TokenStr(n-1) then hold them, which is what every loop bound below relies
        ' on.
        Dim work1 As New clsDataSplit
        ' Late-bound connection: its concrete type is chosen from DBType below, and the same
        ' object is cast back with CType to the matching connection class each time a command is
        ' built.
        Dim cn As Object
        ' Assigned only for SQLite; the Commit and Rollback calls are guarded by the same DBType
        ' test, so the variable is never touched for Access or SQL Server.
        Dim tr As SQLiteTransaction
        Dim strSQL As String
        Dim strTable As String
        Dim i As Integer
        Dim j As Integer
        Dim n As Integer
        Dim dtIndata As DataTable
        Dim tmpRow As DataRow
        Dim dtStaff As DataSet
        Dim dtSalaryForItem As DataSet
        Dim dtClassify As DataSet
        Dim dtWorkPat As DataSet
        Dim dtSalaryItem As DataSet
        Dim drWork() As DataRow
        Dim sr As StreamReader
        Dim dr As Object 'as SqlDataReader
        Dim StaffID As Integer
        Dim SalaryItemID As Integer
        Dim dtHoliday As DataSet
        Dim dtReciptSalary As DataSet
        ' True when the import type token equals 2; it gates the branches that rewrite section
        ' settings, categories, work patterns, time bands, auto balance, salary items and
        ' holidays.
        Dim flgOwner As Boolean
        Dim strCSVData As String
        Dim saf As Integer
        Dim intChildCode As Integer
        Dim intNewID As Integer
        Dim strSplit() As String
        Dim sql As String
        Dim frmP As frm3Progress
        ' Late-bound holder that first receives the data adapters for the caches and then each
        ' command, so members such as Fill, ExecuteNonQuery and Parameters are resolved at run
        ' time against the provider chosen by DBType.
        Dim cmd As Object 'as SqlCommand
        ' One parameter list shared by every statement built here: bindValue takes it with each
        ' value and returns the text spliced into the SQL, and each statement built that way has
        ' applyValues(cmd, prms) run on its command before it executes.
        Dim prms As New List(Of Object)

        ' The result stays False on every early exit and on the Catch path; it becomes True only
        ' after the commit, the close and the progress form's closing.
        getChildDataFromParent = False

        ' A section ID of 0 means there is no local section to import into, so a message box is
        ' shown and the function returns False before any connection is opened.
        If importSectionID = 0 Then
            MsgBox("基本情報が不足しています。もしくは親機から書き出したデータを読み込もうとしています。")
            Exit Function
        End If

        flgOwner = False
        ' Only strToken(2) is read from the token array. The CInt conversion runs before the Try,
        ' so a missing or non-numeric token throws to the caller instead of yielding False.
        If CInt(strToken(2)) = 2 Then
            flgOwner = True
        End If

        ' Case Else covers SQL Server and any other DBType value, so SqlClient is the fallback
        ' provider here and in every command-building Select below.
        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLiteConnection
            Case DBTypes.Access
                cn = New OleDbConnection
            Case Else
                cn = New SqlConnection
        End Select
        ' The connection is opened, and the cache queries below run, before the Try, so a
        ' connection or query failure propagates to the caller rather than returning False.
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()

        '**
        sql = "SELECT SectionID, StaffID, InChildID FROM mst_Staff"
        ' Caches every local staff row across all sections together with its InChildID, the
        ' parent's StaffID. The adapter gets the connection string rather than cn, so it fills
        ' through its own connection and the snapshot reflects the database before any import
        ' statement runs.
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                cmd = New OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                cmd = New SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        dtStaff = New DataSet
        ' Fill puts the result in Tables(0) of the new DataSet; every lookup below reads that
        ' first table.
        cmd.Fill(dtStaff)

        '**
        sql = "SELECT SectionID, ClassifyID, InChildID FROM mst_Classify"
        ' Category mapping cache, covering all sections: ClassifyID is the local key and InChildID
        ' the parent's key. Staff rows use it to translate their ClassifyID.
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                cmd = New OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                cmd = New SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        dtClassify = New DataSet
        cmd.Fill(dtClassify)

        '**
        sql = "SELECT SectionID, WorkPatID, InChildID FROM mst_WorkPat"
        ' Work-pattern mapping cache for all sections; the mst_WorkPat branch resolves and extends
        ' it, and its highest WorkPatID seeds the next SQLite key.
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                cmd = New OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                cmd = New SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        dtWorkPat = New DataSet
        cmd.Fill(dtWorkPat)

        '**
        sql = "SELECT SalaryItemID FROM mst_SalaryItem"
        ' The full list of local salary item IDs; data_SalaryForItem rows are imported only when
        ' their SalaryItemID appears here unchanged.
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                cmd = New OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                cmd = New SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        dtSalaryItem = New DataSet
        cmd.Fill(dtSalaryItem)

        ' Existing salary-item keys (StaffID, SalaryItemID, appDate) for staff of this section;
        ' the data_SalaryForItem branch uses it to choose between UPDATE and INSERT and appends to
        ' it after each insert.
        sql = "SELECT data_SalaryForItem.StaffID AS StaffID, data_SalaryForItem.SalaryItemID AS SalaryItemID, data_SalaryForItem.appDate AS appDate FROM data_SalaryForItem"
        sql += " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_SalaryForItem.StaffID"
        sql += " WHERE mst_Staff.SectionID = " & importSectionID.ToString()
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                cmd = New OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                cmd = New SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        dtSalaryForItem = New DataSet
        cmd.Fill(dtSalaryForItem)

        '**
        sql = "SELECT holyday FROM data_Holyday WHERE SectionID = " & importSectionID.ToString()
        ' Only holidays of this section dated from judgeDay on are cached, with judgeDay written
        ' as yyyy/MM/dd text; older holidays stay outside the mark-and-delete handling at the end.
        sql += " AND holyday >= '" & judgeDay.ToString("yyyy/MM/dd") & "'"
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                cmd = New OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                cmd = New SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        dtHoliday = New DataSet
        cmd.Fill(dtHoliday)

        ' The added あり column stays DBNull for every cached holiday until the data_Holyday branch
        ' sets it to 1 for a matching file row; the loop after the file loop deletes the rows
        ' still DBNull.
        dtHoliday.Tables(0).Columns.Add("あり", System.Type.GetType("System.Int32"))

        '**
        sql = "SELECT data_ReciptSaraly.StaffID AS StaffID, data_ReciptSaraly.SaralyCloseDate AS SaralyCloseDate FROM data_ReciptSaraly"
        ' Existing pay-slip keys (StaffID, SaralyCloseDate) for this section's staff; the
        ' data_ReciptSaraly branch upserts against it and adds each inserted key so a repeat in
        ' the file becomes an update.
        sql += " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_ReciptSaraly.StaffID"
        sql += " WHERE mst_Staff.SectionID = " & importSectionID.ToString()
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteDataAdapter(sql, pbl_strConnectionString)
            Case DBTypes.Access
                cmd = New OleDbDataAdapter(sql, pbl_strConnectionString)
            Case Else
                cmd = New SqlDataAdapter(sql, pbl_strConnectionString)
        End Select
        dtReciptSalary = New DataSet
        cmd.Fill(dtReciptSalary)

        ' A transaction is begun only for SQLite. For Access and SQL Server, no transaction is
        ' begun here, so each statement already executed stays applied if a later one throws.
        If DBType = DBTypes.SQLite Then
            tr = cn.BeginTransaction
        End If

        ' The progress form is shown inside the Try, and both the success path and the Catch close
        ' it.
        frmP = New frm3Progress
        strSQL = ""
        Try

            'マスター取込み
            frmP.Show()
            ' With drFile.Length = 5 the bar's Maximum is 6, and the loop below runs for i = 1 to
            ' 4. So four files are processed, the bar stops at 4, and the label counts from 2件目 to
            ' 5件目 of 全5件.
            frmP.ProgressBar3.Maximum = drFile.Length + 1
            frmP.ProgressBar3.Value = 0
            frmP.Refresh()
            ' The loop starts at index 1, so the drFile row at index 0 is never opened by this
            ' method.
            For i = 1 To drFile.Length - 1
                frmP.ProgressBar3.Value += 1
                frmP.Label1.Text = (i + 1) & "件目処理中 (全" & drFile.Length.ToString() & "件)"
                frmP.Refresh()

                ' The path comes from the ファイル名 column of the current drFile row, and the text is
                ' decoded with code page 932. The reader is closed once the whole CSV is in
                ' dtIndata, before any per-row statement runs.
                sr = New StreamReader(drFile(i)("ファイル名").ToString, System.Text.Encoding.GetEncoding(932))

                strSplit = Split(drFile(i)("ファイル名").ToString, IO.Path.DirectorySeparatorChar)
                strSplit = Split(strSplit(UBound(strSplit)), ".")
                strTable = strSplit(0)
                'zmst_Classify
                If strTable = "zmst_Classify" Then
                    ' A zmst_Classify file is treated exactly like mst_Classify from here on, so
                    ' it goes through the category find-or-insert branch.
                    strTable = "mst_Classify"
                End If

                ' Before the file's rows are read, tables that are reimported wholesale lose this
                ' section's existing rows. This happens whether or not flgOwner is set, and even
                ' when the file has no data rows.
                Select Case strTable
                    ' base_Basic and base_holyday match here with no action, and no per-row branch
                    ' below handles them, so such files are parsed and then discarded.
                    Case "base_Basic"
                    Case "base_holyday"
                    ' Every data_SectionDate row of the section is removed; the per-row branch
                    ' re-inserts the file's rows only for an owner import.
                    Case "data_SectionDate"
                        'すべて消す
                        strSQL = "DELETE FROM data_SectionDate WHERE SectionID = " & importSectionID.ToString()
                        Select Case DBType
                            Case DBTypes.SQLite
                                cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                            Case DBTypes.Access
                                cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                            Case Else
                                cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                        End Select
                        cmd.ExecuteNonQuery()
                    ' Both kinds of time band are removed: section-wide bands stored under
                    ' SectionID, and per-staff bands stored under a StaffID of this section. These
                    ' are the two shapes the per-row branch writes back.
                    Case "data_TimeBand"
                        'すべて消す
                        strSQL = "DELETE FROM data_TimeBand WHERE SectionID = " & importSectionID.ToString()
                        strSQL += " OR StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString() & ")"
                        Select Case DBType
                            Case DBTypes.SQLite
                                cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                            Case DBTypes.Access
                                cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                            Case Else
                                cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                        End Select
                        cmd.ExecuteNonQuery()
                    Case "data_AutoBalance"
                        'すべて消す
                        strSQL = "DELETE FROM data_AutoBalance WHERE SectionID = " & importSectionID.ToString()
                        Select Case DBType
                            Case DBTypes.SQLite
                                cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                            Case DBTypes.Access
                                cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                            Case Else
                                cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                        End Select
                        cmd.ExecuteNonQuery()
                    ' data_Salary has no SectionID column in this statement, so the section's rows
                    ' are found through the staff subquery; all salary history for those staff is
                    ' replaced by the file.
                    Case "data_Salary"
                        'すべて消す
                        strSQL = "DELETE FROM data_Salary WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString() & ")"
                        Select Case DBType
                            Case DBTypes.SQLite
                                cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                            Case DBTypes.Access
                                cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                            Case Else
                                cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                        End Select
                        cmd.ExecuteNonQuery()
                    ' Only records from judgeDay on are removed, so earlier attendance stays and
                    ' the file's rows refill the later period.
                    Case "data_RecordTime"
                        'judgeDay以降を消す
                        strSQL = "DELETE FROM data_RecordTime WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString() & ")"
                        ' SQL Server compares recordTime with judgeDay as quoted text in the
                        ' current culture's format. SQLite and Access compare it with
                        ' judgeDay.ToOADate(), a day count whose fraction is the time of day, so
                        ' noon adds .5 to midnight's whole number.
                        Select Case DBType
                            Case DBTypes.SQLServer
                                strSQL += " AND recordTime >= '" & judgeDay.ToString() & "'"
                            Case Else
                                strSQL += " AND recordTime >=" & judgeDay.ToOADate.ToString()
                        End Select
                        Select Case DBType
                            Case DBTypes.SQLite
                                cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                            Case DBTypes.Access
                                cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                            Case Else
                                cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                        End Select
                        cmd.ExecuteNonQuery()
                    ' Schedules of this section's staff are removed from judgeDay on, using
                    ' entryDate and the same per-database date form as data_RecordTime above.
                    Case "data_Schedule"
                        'judgeDay以降を消す
                        strSQL = "DELETE FROM data_Schedule WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & importSectionID.ToString() & ")"
                        Select Case DBType
                            Case DBTypes.SQLServer
                                strSQL += " AND entryDate >= '" & judgeDay.ToString() & "'"
                            Case Else
                                strSQL += " AND entryDate >=" & judgeDay.ToOADate.ToString()
                        End Select
                        Select Case DBType
                            Case DBTypes.SQLite
                                cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                            Case DBTypes.Access
                                cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                            Case Else
                                cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                        End Select
                        cmd.ExecuteNonQuery()

                End Select

                ' A fresh table per file holds the CSV. Every column is typed String and named by
                ' the header, so any cell read below is either a String or DBNull.
                dtIndata = New DataTable
                dtIndata.Columns.Clear()
                ' The first line is the header; it is tokenized once to build the column list that
                ' names the data fields.
                strCSVData = sr.ReadLine()

                n = work1.GetToken(strCSVData)
                Dim setCol() As String = Nothing
                ' ReDim setCol(n) gives indices 0 to n. setCol(j) keeps the trimmed header name,
                ' or an empty string where the header field is blank, so data fields under a blank
                ' header are dropped below.
                ReDim setCol(n)
                For j = 0 To n - 1
                    setCol(j) = work1.TokenStr(j).Trim
                    ' A blank header name creates no column. A duplicate name makes Columns.Add
                    ' throw, which ends the whole import through the Catch.
                    If work1.TokenStr(j).Trim <> "" Then
                        dtIndata.Columns.Add(work1.TokenStr(j).Trim, System.Type.GetType("System.String"))
                    End If
                Next
                strCSVData = sr.ReadLine()

                ' ReadLine returns Nothing at end of file, and in Visual Basic Nothing compares
                ' equal to "". So the loop ends at end of file or at the first empty line, and any
                ' lines after an empty line are not read.
                Do Until strCSVData = ""
                    n = work1.GetToken(strCSVData)

                    ' Lines that split into one field or none are skipped, so a data row needs at
                    ' least two fields to be stored.
                    If n > 1 Then
                        tmpRow = dtIndata.NewRow()
                        For j = 0 To n - 1
                            If setCol(j) <> "" Then
                                ' A literal <br> in a field is turned back into a CR LF pair, so
                                ' text that held line breaks is restored while the CSV keeps one
                                ' row per line.
                                tmpRow(setCol(j)) = work1.TokenStr(j).Replace("<br>", vbCrLf)
                            End If

                        Next
                        dtIndata.Rows.Add(tmpRow)
                    End If

                    strCSVData = sr.ReadLine()
                Loop
                ' The file is fully read into dtIndata here, so the reader does not stay open
                ' while the database statements for its rows run.
                sr.Close()

                '親コードごとに読込み
                For j = 0 To dtIndata.Rows.Count - 1

                    ' Each parsed row is dispatched by table name. Branches gated by flgOwner skip
                    ' all their rows for a non-owner import, while mst_Staff, data_Salary,
                    ' data_ReciptSaraly, data_RecordTime and data_Schedule run for both kinds.
                    Select Case strTable
                        Case "mst_Section"
                            ' Section settings are rewritten only for an owner import; a non-owner
                            ' import leaves mst_Section as it is.
                            If flgOwner = True Then
                                strSQL = "UPDATE mst_Section "
                                ' InChildID receives the parent's SectionID from the file, while
                                ' the WHERE clause targets the local importSectionID. Each data
                                ' row therefore updates the same local section row, and a later
                                ' row overwrites an earlier one.
                                strSQL &= " SET InChildID = " & bindValue(prms, dtIndata.Rows(j)("SectionID"))
                                strSQL &= ", LoginID = " & bindValue(prms, dtIndata.Rows(j)("LoginID").ToString())
                                ' The Access schema names the password column dbname_PassWord, and
                                ' other databases name it PassWord; mst_Staff and its memo column
                                ' below follow the same split.
                                If DBType = DBTypes.Access Then
                                    strSQL &= ", dbname_PassWord = " & bindValue(prms, dtIndata.Rows(j)("PassWord").ToString())
                                Else
                                    strSQL &= ", PassWord = " & bindValue(prms, dtIndata.Rows(j)("PassWord").ToString())
                                End If
                                ' Every dtIndata column is String, so passing the cell itself
                                ' hands bindValue either the text or DBNull when the file left it
                                ' unset. The calls ending in ToString() turn DBNull into an empty
                                ' string instead.
                                strSQL &= ", closingDate = " & bindValue(prms, dtIndata.Rows(j)("closingDate"))
                                strSQL &= ", salaryDate = " & bindValue(prms, dtIndata.Rows(j)("salaryDate"))
                                strSQL &= ", baseHowtoCalcSalary = " & bindValue(prms, dtIndata.Rows(j)("baseHowtoCalcSalary"))
                                strSQL &= ", useInTimeCut = " & bindValue(prms, dtIndata.Rows(j)("useInTimeCut"))
                                strSQL &= ", cutInTime = " & bindValue(prms, dtIndata.Rows(j)("cutInTime").ToString())
                                strSQL &= ", useOutTimeCut = " & bindValue(prms, dtIndata.Rows(j)("useOutTimeCut"))
                                strSQL &= ", cutOutTime = " & bindValue(prms, dtIndata.Rows(j)("cutOutTime").ToString())
                                strSQL &= ", useInTimeCutBySched = " & bindValue(prms, dtIndata.Rows(j)("useInTimeCutBySched"))
                                strSQL &= ", useOutTimeCutBySched = " & bindValue(prms, dtIndata.Rows(j)("useOutTimeCutBySched"))
                                strSQL &= ", useDetailUpPat = " & bindValue(prms, dtIndata.Rows(j)("useDetailUpPat"))
                                strSQL &= ", addUsualUpWithHoliday = " & bindValue(prms, dtIndata.Rows(j)("addUsualUpWithHoliday"))
                                strSQL &= ", holydayUpPat = " & bindValue(prms, dtIndata.Rows(j)("holydayUpPat"))
                                strSQL &= ", holydayUpValue = " & bindValue(prms, dtIndata.Rows(j)("holydayUpValue"))
                                strSQL &= ", SaturdayUpPat = " & bindValue(prms, dtIndata.Rows(j)("SaturdayUpPat"))
                                strSQL &= ", SaturdayUpValue = " & bindValue(prms, dtIndata.Rows(j)("SaturdayUpValue"))
                                strSQL &= ", zangyouUpPat = " & bindValue(prms, dtIndata.Rows(j)("zangyouUpPat"))
                                strSQL &= ", zangyouJudgeTime = " & bindValue(prms, dtIndata.Rows(j)("zangyouJudgeTime"))
                                strSQL &= ", zangyouUpValue = " & bindValue(prms, dtIndata.Rows(j)("zangyouUpValue"))
                                strSQL &= ", doCalcTax = " & bindValue(prms, dtIndata.Rows(j)("doCalcTax"))
                                strSQL &= ", MidNightHour = " & bindValue(prms, dtIndata.Rows(j)("MidNightHour"))
                                strSQL &= ", everyRound = " & bindValue(prms, dtIndata.Rows(j)("everyRound"))
                                strSQL &= ", printeachPaper = " & bindValue(prms, dtIndata.Rows(j)("printeachPaper"))
                                ' The target row is chosen by the local section ID concatenated
                                ' into the text, not by a bound value.
                                strSQL += " WHERE SectionID = " & importSectionID.ToString()

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                ' The values collected by the bindValue calls while strSQL was
                                ' built are applied to this command just before it runs; the same
                                ' pairing precedes every ExecuteNonQuery whose text used
                                ' bindValue.
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If
                        ' Staff are imported for owners and non-owners alike, by a find-or-insert
                        ' on the parent StaffID followed by an UPDATE of all fields.
                        Case "mst_Staff"
                            intChildCode = 0
                            ' DataTable.Select on the cached staff finds the local staff already
                            ' linked to this parent StaffID in this section. The parent value is
                            ' spliced unquoted into the filter, so an empty or non-numeric value
                            ' makes Select throw and ends the import through the Catch.
                            drWork = dtStaff.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("StaffID") & _
                                                             " AND SectionID = " & importSectionID.ToString)
                            If drWork.Length > 0 Then
                                intChildCode = drWork(0)("StaffID")
                            End If

                            ' intChildCode stays 0 when no mapping exists, which marks a staff
                            ' member seen for the first time and triggers the insert.
                            If intChildCode = 0 Then
                                intNewID = 0
                                ' The empty filter with the StaffID DESC sort returns every cached
                                ' staff row, of all sections plus rows added during this run. So
                                ' the first row holds the highest StaffID known here.
                                drWork = dtStaff.Tables(0).Select("", "StaffID DESC")
                                If drWork.Length > 0 Then
                                    intNewID = drWork(0)("StaffID")
                                End If

                                ' With cached StaffIDs 3, 8 and 12 the sort puts 12 first and
                                ' intNewID becomes 13, or 1 when the cache is empty. Only SQLite
                                ' writes this key explicitly; Access and SQL Server let the
                                ' database assign it and overwrite intNewID with the result below.
                                intNewID += 1
                                ' The inserted row carries only the section, the key where SQLite
                                ' needs it, and InChildID. On SQL Server the batch ends with a
                                ' SELECT that assigns SCOPE_IDENTITY() to the @StaffID output
                                ' parameter.
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        strSQL = "INSERT INTO mst_Staff (SectionID, StaffID, InChildID) VALUES (" & importSectionID.ToString() & "," & intNewID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("StaffID")) & ") "
                                    Case DBTypes.Access
                                        strSQL = "INSERT INTO mst_Staff (SectionID, InChildID) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("StaffID")) & ") "
                                    Case Else
                                        strSQL = "INSERT INTO mst_Staff (SectionID, InChildID) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("StaffID")) & ") SELECT @StaffID=SCOPE_IDENTITY();"
                                End Select
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                        applyValues(cmd, prms)
                                        cmd.ExecuteNonQuery()
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                        applyValues(cmd, prms)
                                        cmd.ExecuteNonQuery()

                                        ' @@IDENTITY is queried on the same connection right after
                                        ' the insert to get the AutoNumber that Access assigned.
                                        ' If the reader returns no row, intNewID keeps the
                                        ' max-plus-one value.
                                        sql = "Select @@IDENTITY;"
                                        cmd = New OleDbCommand(sql, CType(cn, OleDbConnection))
                                        dr = cmd.ExecuteReader()
                                        If dr.HasRows = True Then
                                            dr.Read()
                                            intNewID = dr.Item(0)
                                        End If
                                        dr.close()
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                        applyValues(cmd, prms)
                                        ' The output parameter is added after applyValues. After
                                        ' ExecuteNonQuery it holds the key that SCOPE_IDENTITY()
                                        ' reported for the INSERT in the same batch, and that key
                                        ' becomes intNewID.
                                        cmd.Parameters.Add(New SqlParameter("@StaffID", SqlDbType.Int, 4, "StaffID"))
                                        cmd.Parameters("@StaffID").Direction = ParameterDirection.Output
                                        cmd.ExecuteNonQuery()
                                        intNewID = cmd.Parameters("@StaffID").Value
                                End Select
                                intChildCode = intNewID
                                '配列に新しい番号を追加
                                tmpRow = dtStaff.Tables(0).NewRow
                                ' Adding the new mapping to the cache lets later rows and later
                                ' files translate this parent StaffID without querying the
                                ' database. It also makes the next max-plus-one start above this
                                ' key, and the closing salary-item loop includes this staff
                                ' member.
                                tmpRow("StaffID") = intChildCode
                                tmpRow("InChildID") = dtIndata.Rows(j)("StaffID")
                                tmpRow("SectionID") = importSectionID
                                dtStaff.Tables(0).Rows.Add(tmpRow)
                                ' Only newly created staff get a data_StaffSection2 row. Its
                                ' InDate is Now as an OLE Automation double for every database
                                ' type, and no bound values are used, so applyValues is not
                                ' called.
                                strSQL = "INSERT INTO data_StaffSection2 (SectionID,StaffID,InDate)"
                                strSQL += " VALUES (" & importSectionID.ToString() & "," & intNewID.ToString() & "," & Now.ToOADate & ");"

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                cmd.ExecuteNonQuery()
                            End If

                            ' This UPDATE runs for existing and freshly inserted staff alike, so
                            ' the INSERT above needs only the key columns and every other field is
                            ' filled here.
                            strSQL = "UPDATE mst_Staff"
                            strSQL &= " SET permission = " & bindValue(prms, dtIndata.Rows(j)("permission"))

                            ' The parent's ClassifyID is translated through the cached category
                            ' mapping. Because mst_Classify rows are handled only for owners, a
                            ' non-owner import relies on mappings already in the database when the
                            ' cache was filled.
                            drWork = dtClassify.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("ClassifyID") & _
                                                                 " AND SectionID = " & importSectionID.ToString)
                            If drWork.Length > 0 Then
                                ' When no mapping is found, the ClassifyID assignment is left out
                                ' and the staff row keeps its current category. If the category
                                ' file comes later in drFile than the staff file, its new
                                ' categories are not yet in the cache at this point.
                                strSQL &= ", ClassifyID = " & drWork(0)("ClassifyID")
                            End If
                            strSQL &= ", StaffCode = " & bindValue(prms, dtIndata.Rows(j)("StaffCode").ToString())
                            strSQL &= ", StaffName = " & bindValue(prms, dtIndata.Rows(j)("StaffName").ToString())
                            strSQL &= ", StaffNameKana = " & bindValue(prms, dtIndata.Rows(j)("StaffNameKana").ToString())
                            strSQL &= ", LoginID = " & bindValue(prms, dtIndata.Rows(j)("LoginID").ToString())
                            If DBType = DBTypes.Access Then
                                strSQL &= ", dbname_PassWord = " & bindValue(prms, dtIndata.Rows(j)("PassWord").ToString())
                            Else
                                strSQL &= ", PassWord = " & bindValue(prms, dtIndata.Rows(j)("PassWord").ToString())
                            End If
                            strSQL &= ", SaralyType = " & bindValue(prms, dtIndata.Rows(j)("SaralyType"))
                            strSQL &= ", SinkokuType = " & bindValue(prms, dtIndata.Rows(j)("SinkokuType"))
                            strSQL &= ", FuyouSuu = " & bindValue(prms, dtIndata.Rows(j)("FuyouSuu"))
                            strSQL &= ", SundayPat = " & bindValue(prms, dtIndata.Rows(j)("SundayPat"))
                            strSQL &= ", MondayPat = " & bindValue(prms, dtIndata.Rows(j)("MondayPat"))
                            strSQL &= ", TuesdayPat = " & bindValue(prms, dtIndata.Rows(j)("TuesdayPat"))
                            strSQL &= ", WednesdayPat = " & bindValue(prms, dtIndata.Rows(j)("WednesdayPat"))
                            strSQL &= ", ThirthdayPat = " & bindValue(prms, dtIndata.Rows(j)("ThirthdayPat"))
                            strSQL &= ", FridayPat = " & bindValue(prms, dtIndata.Rows(j)("FridayPat"))
                            strSQL &= ", SaturdayPat = " & bindValue(prms, dtIndata.Rows(j)("SaturdayPat"))
                            strSQL &= ", PostCode = " & bindValue(prms, dtIndata.Rows(j)("PostCode").ToString())
                            strSQL &= ", Pref = " & bindValue(prms, dtIndata.Rows(j)("Pref").ToString())
                            strSQL &= ", City = " & bindValue(prms, dtIndata.Rows(j)("City").ToString())
                            strSQL &= ", Address = " & bindValue(prms, dtIndata.Rows(j)("Address").ToString())
                            strSQL &= ", Building = " & bindValue(prms, dtIndata.Rows(j)("Building").ToString())
                            strSQL &= ", Tel = " & bindValue(prms, dtIndata.Rows(j)("Tel").ToString())
                            strSQL &= ", Mobile = " & bindValue(prms, dtIndata.Rows(j)("Mobile").ToString())
                            strSQL &= ", incomeDate = " & bindValue(prms, dtIndata.Rows(j)("incomeDate").ToString())
                            strSQL &= ", tellPost = " & bindValue(prms, dtIndata.Rows(j)("tellPost").ToString())
                            strSQL &= ", tellPref = " & bindValue(prms, dtIndata.Rows(j)("tellPref").ToString())
                            strSQL &= ", tellCity = " & bindValue(prms, dtIndata.Rows(j)("tellCity").ToString())
                            strSQL &= ", tellAddress = " & bindValue(prms, dtIndata.Rows(j)("tellAddress").ToString())
                            strSQL &= ", tellBuilding = " & bindValue(prms, dtIndata.Rows(j)("tellBuilding").ToString())
                            strSQL &= ", tellTell = " & bindValue(prms, dtIndata.Rows(j)("tellTell").ToString())
                            strSQL &= ", HowToComeNo = " & bindValue(prms, dtIndata.Rows(j)("HowToComeNo"))
                            strSQL &= ", ComeTime = " & bindValue(prms, dtIndata.Rows(j)("ComeTime"))
                            strSQL &= ", tellMemo = " & bindValue(prms, dtIndata.Rows(j)("tellMemo").ToString())
                            strSQL &= ", station = " & bindValue(prms, dtIndata.Rows(j)("station").ToString())
                            strSQL &= ", HowToComeMemo = " & bindValue(prms, dtIndata.Rows(j)("HowToComeMemo").ToString())
                            ' BirthDay, incomeDate and the other date-like fields are passed as
                            ' their text from the file, so the database receives them in the form
                            ' the CSV holds.
                            strSQL &= ", BirthDay = " & bindValue(prms, dtIndata.Rows(j)("BirthDay").ToString())
                            strSQL &= ", sex = " & bindValue(prms, dtIndata.Rows(j)("sex"))
                            strSQL &= ", eto = " & bindValue(prms, dtIndata.Rows(j)("eto"))
                            strSQL &= ", Email = " & bindValue(prms, dtIndata.Rows(j)("Email").ToString())
                            If DBType = DBTypes.Access Then
                                strSQL &= ", dbname_memo = " & bindValue(prms, dtIndata.Rows(j)("memo").ToString())
                            Else
                                strSQL &= ", memo = " & bindValue(prms, dtIndata.Rows(j)("memo").ToString())
                            End If
                            strSQL &= ", notIndicate = " & bindValue(prms, dtIndata.Rows(j)("notIndicate"))
                            strSQL &= ", UseStaffTimeZone = " & bindValue(prms, dtIndata.Rows(j)("UseStaffTimeZone"))
                            strSQL &= ", addUsualUpWithHoliday = " & bindValue(prms, dtIndata.Rows(j)("addUsualUpWithHoliday"))
                            strSQL &= ", baseJikyuu = " & bindValue(prms, dtIndata.Rows(j)("baseJikyuu"))
                            strSQL &= ", NoZoneUp = " & bindValue(prms, dtIndata.Rows(j)("NoZoneUp"))
                            strSQL &= ", NoHolydayUp = " & bindValue(prms, dtIndata.Rows(j)("NoHolydayUp"))
                            strSQL &= ", DoFurikomi = " & bindValue(prms, dtIndata.Rows(j)("DoFurikomi"))
                            strSQL &= ", sortOrder = " & bindValue(prms, dtIndata.Rows(j)("sortOrder"))
                            ' The local key, either found in the cache or just created, selects
                            ' the row; the parent's StaffID is never used as a local key.
                            strSQL += " WHERE StaffID = " & intChildCode.ToString()

                            Select Case DBType
                                Case DBTypes.SQLite
                                    cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                Case DBTypes.Access
                                    cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                Case Else
                                    cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                            End Select
                            applyValues(cmd, prms)
                            cmd.ExecuteNonQuery()
                        ' Categories are created or updated only for an owner import. They follow
                        ' the same find-or-insert then UPDATE steps as staff, but against
                        ' dtClassify and ClassifyID.
                        Case "mst_Classify"
                            If flgOwner = True Then
                                intChildCode = 0
                                drWork = dtClassify.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("ClassifyID") & _
                                                                     " AND SectionID = " & importSectionID.ToString)
                                If drWork.Length > 0 Then
                                    intChildCode = drWork(0)("ClassifyID")
                                End If

                                If intChildCode = 0 Then
                                    intNewID = 0
                                    ' The highest ClassifyID in the cache, across all sections and
                                    ' this run's additions, plus one becomes the explicit key for
                                    ' SQLite; Access and SQL Server replace it with the key the
                                    ' database generated.
                                    drWork = dtClassify.Tables(0).Select("", "ClassifyID DESC")
                                    If drWork.Length > 0 Then
                                        intNewID = drWork(0)("ClassifyID")
                                    End If

                                    intNewID += 1
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            strSQL = "INSERT INTO mst_Classify (SectionID, ClassifyID, InChildID) VALUES (" & importSectionID.ToString() & "," & intNewID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("ClassifyID")) & ") "
                                        Case DBTypes.Access
                                            strSQL = "INSERT INTO mst_Classify (SectionID, InChildID) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("ClassifyID")) & ");"
                                        Case Else
                                            strSQL = "INSERT INTO mst_Classify (SectionID, InChildID) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("ClassifyID")) & ") SELECT @ClassifyID=SCOPE_IDENTITY();"
                                    End Select
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                            applyValues(cmd, prms)
                                            cmd.ExecuteNonQuery()
                                        Case DBTypes.Access
                                            cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                            applyValues(cmd, prms)
                                            cmd.ExecuteNonQuery()

                                            sql = "Select @@IDENTITY;"
                                            cmd = New OleDbCommand(sql, CType(cn, OleDbConnection))
                                            dr = cmd.ExecuteReader()
                                            If dr.HasRows = True Then
                                                dr.Read()
                                                intNewID = dr.Item(0)
                                            End If
                                            dr.close()
                                        Case Else
                                            cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                            applyValues(cmd, prms)
                                            cmd.Parameters.Add(New SqlParameter("@ClassifyID", SqlDbType.Int, 4, "ClassifyID"))
                                            cmd.Parameters("@ClassifyID").Direction = ParameterDirection.Output
                                            cmd.ExecuteNonQuery()
                                            intNewID = cmd.Parameters("@ClassifyID").Value
                                    End Select
                                    intChildCode = intNewID
                                    '配列に新しい番号を追加
                                    tmpRow = dtClassify.Tables(0).NewRow
                                    ' Caching the new mapping lets later rows in this file find it
                                    ' instead of inserting again, and lets a staff file processed
                                    ' after this one resolve the category.
                                    tmpRow("ClassifyID") = intChildCode
                                    tmpRow("InChildID") = dtIndata.Rows(j)("ClassifyID")
                                    tmpRow("SectionID") = importSectionID
                                    dtClassify.Tables(0).Rows.Add(tmpRow)
                                End If

                                ' The UPDATE writes the display fields for both found and newly
                                ' inserted categories, matched by the local ClassifyID.
                                strSQL = "UPDATE mst_Classify"
                                strSQL &= " SET ClassifyName = " & bindValue(prms, dtIndata.Rows(j)("ClassifyName").ToString())
                                strSQL &= ", abbreviation = " & bindValue(prms, dtIndata.Rows(j)("abbreviation").ToString())
                                strSQL &= ", symbolNo = " & bindValue(prms, dtIndata.Rows(j)("symbolNo"))
                                strSQL &= ", sortOrder = " & bindValue(prms, dtIndata.Rows(j)("sortOrder"))
                                strSQL += " WHERE ClassifyID = " & intChildCode.ToString()

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If
                        ' Work patterns are imported only for owners, with the same find-or-insert
                        ' then UPDATE steps, keyed by WorkPatID through dtWorkPat.
                        Case "mst_WorkPat"
                            If flgOwner = True Then
                                intChildCode = 0
                                drWork = dtWorkPat.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("WorkPatID") & _
                                                                     " AND SectionID = " & importSectionID.ToString)
                                If drWork.Length > 0 Then
                                    intChildCode = drWork(0)("WorkPatID")
                                End If

                                If intChildCode = 0 Then
                                    intNewID = 0
                                    ' The highest cached WorkPatID plus one is the explicit key
                                    ' for SQLite only; the other databases assign the key
                                    ' themselves and it is read back below.
                                    drWork = dtWorkPat.Tables(0).Select("", "WorkPatID DESC")
                                    If drWork.Length > 0 Then
                                        intNewID = drWork(0)("WorkPatID")
                                    End If

                                    intNewID += 1
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            strSQL = "INSERT INTO mst_WorkPat (SectionID, WorkPatID, InChildID) VALUES (" & importSectionID.ToString() & "," & intNewID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("WorkPatID")) & ") "
                                        Case DBTypes.Access
                                            strSQL = "INSERT INTO mst_WorkPat (SectionID, InChildID) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("WorkPatID")) & ");"
                                        Case Else
                                            strSQL = "INSERT INTO mst_WorkPat (SectionID, InChildID) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("WorkPatID")) & ") SELECT @WorkPatID=SCOPE_IDENTITY();"
                                    End Select
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                            applyValues(cmd, prms)
                                            cmd.ExecuteNonQuery()
                                        Case DBTypes.Access
                                            cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                            applyValues(cmd, prms)
                                            cmd.ExecuteNonQuery()

                                            sql = "Select @@IDENTITY;"
                                            cmd = New OleDbCommand(sql, CType(cn, OleDbConnection))
                                            dr = cmd.ExecuteReader()
                                            If dr.HasRows = True Then
                                                dr.Read()
                                                intNewID = dr.Item(0)
                                            End If
                                            dr.close()
                                        Case Else
                                            cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                            applyValues(cmd, prms)
                                            cmd.Parameters.Add(New SqlParameter("@WorkPatID", SqlDbType.Int, 4, "WorkPatID"))
                                            cmd.Parameters("@WorkPatID").Direction = ParameterDirection.Output
                                            cmd.ExecuteNonQuery()
                                            intNewID = cmd.Parameters("@WorkPatID").Value
                                    End Select
                                    intChildCode = intNewID
                                    '配列に新しい番号を追加
                                    tmpRow = dtWorkPat.Tables(0).NewRow
                                    ' The new mapping is cached so a repeated parent WorkPatID in
                                    ' this file updates the same local row.
                                    tmpRow("WorkPatID") = intChildCode
                                    tmpRow("InChildID") = dtIndata.Rows(j)("WorkPatID")
                                    tmpRow("SectionID") = importSectionID
                                    dtWorkPat.Tables(0).Rows.Add(tmpRow)
                                End If

                                strSQL = "UPDATE mst_WorkPat"
                                strSQL &= " SET WorkPatName = " & bindValue(prms, dtIndata.Rows(j)("WorkPatName").ToString())
                                strSQL &= ", abbreviation = " & bindValue(prms, dtIndata.Rows(j)("abbreviation").ToString())
                                strSQL &= ", symbolNo = " & bindValue(prms, dtIndata.Rows(j)("symbolNo"))
                                ' Start, out, in and end times are stored as the file's text,
                                ' without conversion here.
                                strSQL &= ", StartTime = " & bindValue(prms, dtIndata.Rows(j)("StartTime").ToString())
                                strSQL &= ", OutTime = " & bindValue(prms, dtIndata.Rows(j)("OutTime").ToString())
                                strSQL &= ", InTime = " & bindValue(prms, dtIndata.Rows(j)("InTime").ToString())
                                strSQL &= ", EndTime = " & bindValue(prms, dtIndata.Rows(j)("EndTime").ToString())
                                strSQL &= ", sortOrder = " & bindValue(prms, dtIndata.Rows(j)("sortOrder"))
                                strSQL += " WHERE WorkPatID = " & intChildCode.ToString()

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If
                        ' The clearing step removed this section's rows for every import type. So
                        ' an owner import ends with one row per CSV row, and a non-owner import
                        ' leaves the section with none.
                        Case "data_SectionDate"
                            If flgOwner = True Then
                                strSQL = "INSERT INTO data_SectionDate (SectionID, CloseDay, SaralyDay) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("CloseDay")) & "," & bindValue(prms, dtIndata.Rows(j)("SaralyDay")) & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If

                        ' Time bands are re-inserted only for owners into the table cleared
                        ' earlier; for a non-owner import both the section-wide and the per-staff
                        ' bands of this section stay removed.
                        Case "data_TimeBand"
                            If flgOwner = True Then
                                strSQL = "INSERT INTO data_TimeBand (SectionID, StaffID, startTime, TimeZoneName, upPat, upValue, holydayUpPat, holydayUpValue, SaturdayUpPat, SaturdayUpValue) VALUES("
                                ' A StaffID of 0 in the file marks a section-wide band stored as
                                ' (importSectionID, 0). Any other value is translated to the local
                                ' staff and stored as (0, local StaffID), so parent StaffID 5
                                ' mapped to local 21 gives VALUES(0,21,...). CInt throws on an
                                ' empty cell.
                                If CInt(dtIndata.Rows(j)("StaffID")) = 0 Then
                                    strSQL += importSectionID.ToString() & ",0"
                                Else
                                    '親の採番コードで子の採番コードを捜してセット
                                    drWork = dtStaff.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("StaffID") & _
                                                                      " AND SectionID = " & importSectionID.ToString)
                                    If drWork.Length > 0 Then
                                        strSQL &= "0," & drWork(0)("StaffID")
                                    Else
                                        ' A band for a staff member without a local mapping is
                                        ' skipped. No bindValue call has happened yet for this
                                        ' row, and strSQL is rebuilt before its next use.
                                        Continue For
                                    End If
                                End If
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("startTime"))
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("TimeZoneName").ToString())
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("upPat"))
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("upValue"))
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("holydayUpPat"))
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("holydayUpValue"))
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("SaturdayUpPat"))
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("SaturdayUpValue"))
                                strSQL += ");"

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If

                        ' Auto-balance rules are re-inserted only for owners into the table
                        ' cleared when the file was opened; each row carries this section's ID
                        ' with the file's judge and balance minutes.
                        Case "data_AutoBalance"
                            If flgOwner = True Then
                                strSQL = "INSERT INTO data_AutoBalance (SectionID, judgeMinute, balanceMinute) VALUES(" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("judgeMinute")) & "," & bindValue(prms, dtIndata.Rows(j)("balanceMinute")) & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If
                        ' Salary history is imported for owners and non-owners alike. The
                        ' section's rows were cleared when the file was opened, so each mapped row
                        ' is a plain INSERT.
                        Case "data_Salary"
                            strSQL = "INSERT INTO data_Salary (StaffID, appDate, salary) VALUES("
                            '親の採番コードで子の採番コードを捜してセット
                            drWork = dtStaff.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("StaffID") & _
                                                              " AND SectionID = " & importSectionID.ToString)
                            ' Rows for a parent StaffID with no local mapping are dropped
                            ' silently, so the staff file must come earlier in drFile than this
                            ' one for new staff to receive their salaries.
                            If drWork.Length > 0 Then
                                strSQL &= drWork(0)("StaffID")
                                strSQL &= "," & bindValue(prms, dtIndata.Rows(j)("appDate").ToString()) & "," & bindValue(prms, dtIndata.Rows(j)("salary")) & ");"
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If
                        ' Per-item salary amounts are merged only for owners; unlike data_Salary
                        ' this table was not cleared, so existing rows are updated and missing
                        ' ones inserted.
                        Case "data_SalaryForItem"
                            If flgOwner = True Then
                                drWork = dtStaff.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("StaffID") & _
                                                                  " AND SectionID = " & importSectionID.ToString)
                                If drWork.Length > 0 Then
                                    StaffID = drWork(0)("StaffID")

                                    ' SalaryItemID is not translated: the file's value must exist
                                    ' unchanged among the local mst_SalaryItem IDs, otherwise the
                                    ' row is skipped.
                                    drWork = dtSalaryItem.Tables(0).Select("SalaryItemID = " & dtIndata.Rows(j)("SalaryItemID"))
                                    If drWork.Length > 0 Then
                                        SalaryItemID = drWork(0)("SalaryItemID")

                                        ' The cached keys of this section's staff decide between
                                        ' UPDATE and INSERT. The appDate is compared as quoted
                                        ' text taken straight from the file.
                                        drWork = dtSalaryForItem.Tables(0).Select("StaffID = " & StaffID.ToString & _
                                                                                                         " AND SalaryItemID = " & SalaryItemID.ToString & _
                                                                                                         " AND appDate = '" & dtIndata.Rows(j)("appDate") & "'")
                                        If drWork.Length > 0 Then
                                            strSQL = "UPDATE data_SalaryForItem "
                                            strSQL &= " SET salary = " & bindValue(prms, dtIndata.Rows(j)("salary"))
                                            strSQL &= ", forBaseFlg = " & bindValue(prms, dtIndata.Rows(j)("forBaseFlg"))
                                            strSQL += " WHERE StaffID = " & StaffID.ToString & _
                                                                 " AND SalaryItemID = " & SalaryItemID.ToString()
                                            ' Because the dtIndata cell is a String or DBNull, the
                                            ' two branches differ only for an unset appDate:
                                            ' Access receives DBNull, and the other databases
                                            ' receive an empty string.
                                            If DBType = DBTypes.Access Then
                                                strSQL &= " AND appDate = " & bindValue(prms, dtIndata.Rows(j)("appDate")) & ";"
                                            Else
                                                strSQL &= " AND appDate = " & bindValue(prms, dtIndata.Rows(j)("appDate").ToString()) & ";"
                                            End If
                                        Else
                                            strSQL = "INSERT INTO data_SalaryForItem (salary, forBaseFlg, StaffID, SalaryItemID, appDate) VALUES (" & _
                                                     bindValue(prms, dtIndata.Rows(j)("salary")) & "," & bindValue(prms, dtIndata.Rows(j)("forBaseFlg")) & _
                                                     "," & StaffID.ToString & _
                                                     "," & SalaryItemID.ToString & _
                                                     "," & bindValue(prms, dtIndata.Rows(j)("appDate").ToString()) & ");"
                                            ' Recording the inserted key in the cache makes a
                                            ' repeated StaffID, SalaryItemID and appDate later in
                                            ' the file take the UPDATE path instead of inserting
                                            ' again.
                                            tmpRow = dtSalaryForItem.Tables(0).NewRow
                                            tmpRow("StaffID") = StaffID
                                            tmpRow("SalaryItemID") = SalaryItemID
                                            tmpRow("appDate") = dtIndata.Rows(j)("appDate")
                                            dtSalaryForItem.Tables(0).Rows.Add(tmpRow)
                                        End If
                                        Select Case DBType
                                            Case DBTypes.SQLite
                                                cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                            Case DBTypes.Access
                                                cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                            Case Else
                                                cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                        End Select
                                        applyValues(cmd, prms)
                                        cmd.ExecuteNonQuery()
                                    End If

                                End If
                            End If
                        ' Holidays are merged only for owners. The section's existing holidays are
                        ' not cleared here; instead, matches are marked and unmarked ones are
                        ' deleted after the file loop.
                        Case "data_Holyday"
                            If flgOwner = True Then
                                ' A file holiday found among the cached holidays from judgeDay on
                                ' is marked in the あり column and needs no statement. The mark is
                                ' what keeps that row from the deletion at the end.
                                drWork = dtHoliday.Tables(0).Select("holyday = '" & dtIndata.Rows(j)("holyday") & "'")
                                If drWork.Length > 0 Then
                                    strSQL = ""
                                    drWork(0)("あり") = 1
                                Else
                                    ' Holidays not in the cache are inserted, including ones dated
                                    ' before judgeDay, which were never cached. The cache is not
                                    ' extended here, so a date repeated in the file is inserted
                                    ' once per occurrence.
                                    strSQL = "INSERT INTO data_Holyday (SectionID, holyday, holydayName) VALUES (" & importSectionID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("holyday").ToString()) & "," & bindValue(prms, dtIndata.Rows(j)("holydayName").ToString()) & ");"
                                End If
                                If strSQL <> "" Then
                                    Select Case DBType
                                        Case DBTypes.SQLite
                                            cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                        Case DBTypes.Access
                                            cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                        Case Else
                                            cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                    End Select
                                    applyValues(cmd, prms)
                                    cmd.ExecuteNonQuery()
                                End If
                            End If
                        ' Pay-slip totals are upserted for owners and non-owners alike, keyed by
                        ' the local StaffID and SaralyCloseDate; rows for unmapped staff are
                        ' skipped.
                        Case "data_ReciptSaraly"
                            '親の採番コードで子の採番コードを捜してセット
                            drWork = dtStaff.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("StaffID") & _
                                                              " AND SectionID = " & importSectionID.ToString)
                            If drWork.Length > 0 Then
                                StaffID = drWork(0)("StaffID")

                                ' The cached keys decide between UPDATE and INSERT, and
                                ' SaralyCloseDate is compared as quoted text taken from the file.
                                drWork = dtReciptSalary.Tables(0).Select("StaffID = " & StaffID.ToString & _
                                                                         " AND SaralyCloseDate = '" & dtIndata.Rows(j)("SaralyCloseDate") & "'")
                                If drWork.Length > 0 Then
                                    strSQL = "UPDATE data_ReciptSaraly"
                                    strSQL &= " SET BaseSaraly = " & bindValue(prms, dtIndata.Rows(j)("BaseSaraly"))
                                    strSQL &= ", ZoneUpSaraly = " & bindValue(prms, dtIndata.Rows(j)("ZoneUpSaraly"))
                                    strSQL &= ", HolydayUpSaraly = " & bindValue(prms, dtIndata.Rows(j)("HolydayUpSaraly"))
                                    strSQL &= ", ZangyouSaraly = " & bindValue(prms, dtIndata.Rows(j)("ZangyouSaraly"))
                                    strSQL &= ", Kazeigaku = " & bindValue(prms, dtIndata.Rows(j)("Kazeigaku"))
                                    strSQL &= ", SyotokuTax = " & bindValue(prms, dtIndata.Rows(j)("SyotokuTax"))
                                    strSQL &= ", totalTeateAll = " & bindValue(prms, dtIndata.Rows(j)("totalTeateAll"))
                                    strSQL &= ", totalTeateForTax = " & bindValue(prms, dtIndata.Rows(j)("totalTeateForTax"))
                                    strSQL &= ", totalKoujoAll = " & bindValue(prms, dtIndata.Rows(j)("totalKoujoAll"))
                                    strSQL &= ", totalKoujoForTax = " & bindValue(prms, dtIndata.Rows(j)("totalKoujoForTax"))
                                    strSQL &= ", totalKoutuuHi = " & bindValue(prms, dtIndata.Rows(j)("totalKoutuuHi"))
                                    strSQL &= ", totalDays = " & bindValue(prms, dtIndata.Rows(j)("totalDays"))
                                    strSQL &= ", totalHours = " & bindValue(prms, dtIndata.Rows(j)("totalHours"))
                                    strSQL &= ", totalKyukei = " & bindValue(prms, dtIndata.Rows(j)("totalKyukei"))
                                    strSQL += " WHERE StaffID = " & StaffID.ToString()
                                    ' As with appDate above, Access receives the cell itself, so
                                    ' DBNull for an unset date, while other databases receive its
                                    ' text or an empty string.
                                    If DBType = DBTypes.Access Then
                                        strSQL &= " AND SaralyCloseDate = " & bindValue(prms, dtIndata.Rows(j)("SaralyCloseDate")) & ";"
                                    Else
                                        strSQL &= " AND SaralyCloseDate = " & bindValue(prms, dtIndata.Rows(j)("SaralyCloseDate").ToString()) & ";"
                                    End If
                                Else
                                    strSQL = "INSERT INTO data_ReciptSaraly (StaffID, SaralyCloseDate"
                                    strSQL += ", BaseSaraly"
                                    strSQL += ", ZoneUpSaraly"
                                    strSQL += ", HolydayUpSaraly"
                                    strSQL += ", ZangyouSaraly"
                                    strSQL += ", Kazeigaku"
                                    strSQL += ", SyotokuTax"
                                    strSQL += ", totalTeateAll"
                                    strSQL += ", totalTeateForTax"
                                    strSQL += ", totalKoujoAll"
                                    strSQL += ", totalKoujoForTax"
                                    strSQL += ", totalKoutuuHi"
                                    strSQL += ", totalDays"
                                    strSQL += ", totalHours"
                                    strSQL += ", totalKyukei"
                                    strSQL &= ") VALUES (" & StaffID.ToString() & "," & bindValue(prms, dtIndata.Rows(j)("SaralyCloseDate").ToString())
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("BaseSaraly"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("ZoneUpSaraly"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("HolydayUpSaraly"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("ZangyouSaraly"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("Kazeigaku"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("SyotokuTax"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalTeateAll"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalTeateForTax"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalKoujoAll"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalKoujoForTax"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalKoutuuHi"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalDays"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalHours"))
                                    strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("totalKyukei"))
                                    strSQL += ");"
                                    ' The new key is cached so a later row with the same staff and
                                    ' close date in this file becomes an UPDATE.
                                    tmpRow = dtReciptSalary.Tables(0).NewRow
                                    tmpRow("StaffID") = StaffID
                                    tmpRow("SaralyCloseDate") = dtIndata.Rows(j)("SaralyCloseDate")
                                    dtReciptSalary.Tables(0).Rows.Add(tmpRow)
                                End If
                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If
                        ' Attendance records are imported for every import type into the period
                        ' emptied by the clearing step, which kept only records before judgeDay.
                        ' Rows are inserted without checking their recordTime against judgeDay.
                        Case "data_RecordTime"
                            'judgeDay以降を消したところに入れる
                            '親の採番コードで子の採番コードを捜してセット
                            drWork = dtStaff.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("StaffID") & _
                                                              " AND SectionID = " & importSectionID.ToString)
                            ' Records of parent staff with no local mapping are dropped; the
                            ' record is stored under the local StaffID and this section's ID.
                            If drWork.Length > 0 Then
                                intChildCode = drWork(0)("StaffID")
                                strSQL = "INSERT INTO data_RecordTime (StaffID"
                                strSQL += ", SectionID"
                                strSQL += ", recordTime"
                                strSQL += ", recordType"
                                strSQL += ", flgRevision"
                                strSQL += ", flgDelete"
                                strSQL += ", recordDate"
                                strSQL += ") VALUES (" & intChildCode.ToString()
                                strSQL += ", " & importSectionID.ToString()
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("recordTime").ToString())
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("recordType"))
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("flgRevision"))
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("flgDelete"))
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("recordDate").ToString())
                                strSQL += ");"

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If

                        ' Schedules are inserted for every import type after the clearing step
                        ' removed this section's entries from judgeDay on; rows for unmapped staff
                        ' are skipped.
                        Case "data_Schedule"
                            'judgeDay以降を消したところに入れる
                            '親の採番コードで子の採番コードを捜してセット
                            drWork = dtStaff.Tables(0).Select("InChildID = " & dtIndata.Rows(j)("StaffID") & _
                                                              " AND SectionID = " & importSectionID.ToString)
                            If drWork.Length > 0 Then
                                intChildCode = drWork(0)("StaffID")
                                strSQL = "INSERT INTO data_Schedule (StaffID"
                                strSQL += ", SectionID"
                                strSQL += ", entryDate"
                                strSQL += ", WorkPatID"
                                strSQL += ", startTime"
                                strSQL += ", endTime"
                                strSQL += ") VALUES (" & intChildCode.ToString()
                                strSQL += ", " & importSectionID.ToString()
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("entryDate").ToString())
                                ' WorkPatID is written as read from the file, without translation
                                ' through dtWorkPat.
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("WorkPatID"))
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("startTime").ToString())
                                strSQL &= ", " & bindValue(prms, dtIndata.Rows(j)("endTime").ToString())
                                strSQL += ");"

                                Select Case DBType
                                    Case DBTypes.SQLite
                                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                                    Case DBTypes.Access
                                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                                    Case Else
                                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                                End Select
                                applyValues(cmd, prms)
                                cmd.ExecuteNonQuery()
                            End If

                    End Select

                Next j
            Next

            ' After all files are processed, each cached staff row is walked, including staff of
            ' other sections and those added in this run. Each receives a data_SalaryForItem row
            ' for every non-deleted salary item it lacks.
            For saf = 0 To dtStaff.Tables(0).Rows.Count - 1
                intNewID = dtStaff.Tables(0).Rows(saf)("StaffID")
                strSQL = "INSERT INTO data_SalaryForItem (StaffID,forBaseFlg,appDate,SalaryItemID) "
                strSQL += " SELECT " & intNewID.ToString()
                strSQL += ",1"
                ' The default appDate is the text 1900/01/01 on SQL Server and 0 elsewhere; 0 is
                ' the start of the OLE Automation date range that the other branches compare
                ' against. forBaseFlg is set to 1.
                If DBType = DBTypes.SQLServer Then
                    strSQL += ",'1900/01/01'"
                Else
                    strSQL += ",0"
                End If
                strSQL += " , SalaryItemID"
                strSQL += "  FROM mst_SalaryItem"
                strSQL += "  WHERE flgDelete = 0"
                ' The NOT IN subquery adds only missing items: with active items 1, 2 and 3 and
                ' staff 7 already holding item 2, rows for items 1 and 3 are inserted. Running
                ' this step again adds nothing.
                strSQL += "  AND SalaryItemID NOT IN (SELECT SalaryItemID FROM data_SalaryForItem WHERE StaffID = " & intNewID.ToString() & ")"
                Select Case DBType
                    Case DBTypes.SQLite
                        cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                    Case DBTypes.Access
                        cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                    Case Else
                        cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                End Select
                cmd.ExecuteNonQuery()
            Next

            ' Cached holidays from judgeDay on that the file did not mark are deleted. If no
            ' data_Holyday file was processed, or the import is not an owner import, none is
            ' marked, so every holiday of the section from judgeDay on is removed.
            For saf = 0 To dtHoliday.Tables(0).Rows.Count - 1
                ' A DBNull in あり means the holiday was absent from the file; marked rows hold 1
                ' and are kept.
                If IsDBNull(dtHoliday.Tables(0).Rows(saf)("あり")) = True Then
                    strSQL = "DELETE FROM data_Holyday WHERE holyday = '" & dtHoliday.Tables(0).Rows(saf)("holyday") & "' AND SectionID = " & importSectionID.ToString()
                    Select Case DBType
                        Case DBTypes.SQLite
                            cmd = New SQLiteCommand(strSQL, CType(cn, SQLiteConnection))
                        Case DBTypes.Access
                            cmd = New OleDbCommand(strSQL, CType(cn, OleDbConnection))
                        Case Else
                            cmd = New SqlCommand(strSQL, CType(cn, SqlConnection))
                    End Select
                    cmd.ExecuteNonQuery()
                End If
            Next

            ' SQLite work becomes visible only at this commit; an exception before it rolls
            ' everything back in the Catch.
            If DBType = DBTypes.SQLite Then
                tr.Commit()
            End If
            ' The connection is closed before the progress form, and the result becomes True only
            ' after both succeed.
            cn.Close()

            frmP.Close()
            getChildDataFromParent = True

        Catch exp As Exception

            ' Any exception in the import is absorbed here: the caller gets only False, with no
            ' message shown.
            getChildDataFromParent = False
            If DBType = DBTypes.SQLite Then
                ' Rollback undoes the SQLite statements of this run; for other databases the
                ' statements that already ran stay applied.
                tr.Rollback()
            End If
            frmP.Close()
            ' The connection is closed on the failure path as well, after the progress form has
            ' been closed.
            cn.Close()
        End Try
    End Function

End Class
