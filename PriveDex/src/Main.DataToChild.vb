' Exports one section's data into a ZIP of CSV files that the user picks, from an Access, SQL
' Server or SQLite database. DBtoChild first lists the database's tables and keeps those whose
' names match a fixed set of prefixes and exact names. It then writes a marker file holding a
' cutoff date six months back and the section ID. Each kept table is queried with a section
' filter, and for some tables also the cutoff, and its rows are written as quoted CSV in Shift_JIS
' into a scratch folder under custumFolder. The scratch folder is then zipped into the chosen
' file, while a progress form reports tables, rows and columns.
Imports PriveDex.mdlStd
Imports PriveDex.mdlMessage
Imports PriveDex.mdlFileControl
Imports ZaltaVik
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports ICSharpCode.SharpZipLib

Partial Public Class Main
    Inherits Form

    ''' <summary>
    ''' Returns True only after the ZIP has been written; a cancelled dialog, an empty file name or
    ''' any exception leaves the result False. The database kind comes from DBType and the
    ''' connection from pbl_strConnectionString.
    ''' </summary>
    Private Function DBtoChild(ByVal intSectionID As Integer) As Boolean

        Dim dlgSave As New SaveFileDialog
        Dim _filter As String
        Dim tbl() As String

        _filter = "ZIP"

        dlgSave.Filter = "(*." & _filter & ")|*." & _filter


        ' On Cancel nothing is done and the function falls through with its default value, False.
        If dlgSave.ShowDialog() <> DialogResult.Cancel Then
            If dlgSave.FileName = "" Then
                MsgBox("処理を中断します")
                Exit Function
            End If

            Dim filename As String = dlgSave.FileName

            '本メソッドのリターン値を何はともあれFalseで初期化
            DBtoChild = False

            ' Both are declared outside Try so the Catch block can close whatever was opened.
            Dim frmProgress As frm3Progress = Nothing
            Dim objCon As Object = Nothing

            Try
                ' These are untyped, so they bind late: the same calls drive the OleDb, SqlClient
                ' or SQLite objects. objDa holds a data reader while tables are listed and a data
                ' adapter during the export.
                Dim objCmd
                Dim objDa

                ' The csv folder is deleted and rebuilt on every run so that files left by an
                ' earlier export are not zipped with this one.
                If Not Directory.Exists(IO.Path.Combine(custumFolder, "bcup")) Then
                    Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup"))
                End If

                If Directory.Exists(IO.Path.Combine(custumFolder, "bcup", "csv")) Then
                    Directory.Delete(IO.Path.Combine(custumFolder, "bcup", "csv"), True)
                End If

                Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup", "csv"))

                ' idx2 counts the tables kept in tbl and later sets the number of export passes.
                Dim idx2 As Integer = 0
                Dim flgExport As Boolean = False

                '''''''''''''''''''''
                'テーブル一覧取得
                '''''''''''''''''''''
                If DBType = DBTypes.Access Then
                    objCon = New OleDbConnection
                    objCon.ConnectionString = pbl_strConnectionString
                    objCon.open()
                    Dim dtTbl As System.Data.DataTable
                    ' The restriction array filters on TABLE_TYPE only, so the list holds ordinary
                    ' tables and no views or system tables.
                    dtTbl = objCon.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                    Dim idx As Integer = 0
                    Dim strTableName As String

                    For idx = 0 To dtTbl.Rows.Count - 1
                        ' Only the first four characters decide the prefix test; "mst_Staff" gives
                        ' "mst_" and is kept, while a name shorter than four characters cannot
                        ' match either prefix.
                        strTableName = Mid(dtTbl.Rows(idx).Item("TABLE_NAME"), 1, 4)
                        If strTableName = "base" Then
                            flgExport = True
                        ElseIf strTableName = "mst_" Then
                            flgExport = True
                        Else

                            ' Outside the two prefixes, only these exact data_ names are exported.
                            Select Case dtTbl.Rows(idx).Item("TABLE_NAME")
                                Case "data_SectionDate"
                                    flgExport = True
                                Case "data_TimeBand"
                                    flgExport = True
                                Case "data_AutoBalance"
                                    flgExport = True
                                Case "data_Salary"
                                    flgExport = True
                                Case "data_SalaryForItem"
                                    flgExport = True
                                Case "data_Holyday"
                                    flgExport = True
                                Case "data_ReciptSaraly"
                                    flgExport = True
                                Case Else
                                    flgExport = False
                            End Select
                        End If

                        If flgExport Then
                            ' tbl grows by one slot per kept table. If nothing matches, it stays
                            ' Nothing and the export loop below runs zero times, so it is never
                            ' indexed.
                            ReDim Preserve tbl(idx2)
                            tbl(idx2) = dtTbl.Rows(idx).Item("TABLE_NAME")
                            idx2 = idx2 + 1
                        End If
                    Next
                    objCon.close()
                Else
                    Dim strSQL As String
                    If DBType = DBTypes.SQLServer Then
                        ' sysobjects lists every kind of object, so only the name rules below
                        ' decide what is exported.
                        strSQL = " SELECT NAME "
                        strSQL = strSQL & " FROM sysobjects "
                        strSQL = strSQL & " ORDER BY NAME DESC"
                    Else
                        strSQL = "select name from sqlite_master where type='table' order by name;"
                    End If

                    '-- 既存テーブルを列挙する
                    Select Case DBType
                        Case DBTypes.SQLite
                            objCon = New SQLiteConnection()
                        Case DBTypes.Access
                            objCon = New OleDbConnection()
                        Case Else
                            objCon = New SqlConnection()
                    End Select
                    objCon.ConnectionString = pbl_strConnectionString
                    objCon.Open()

                    Select Case DBType
                        Case DBTypes.SQLite
                            objCmd = New SQLiteCommand(strSQL, objCon)
                        Case DBTypes.Access
                            objCmd = New OleDbCommand(strSQL, objCon)
                        Case Else
                            objCmd = New SqlCommand(strSQL, objCon)
                    End Select
                    objDa = objCmd.ExecuteReader()

                    Dim strTableName As String

                    ' The same name rules as the Access branch are applied to each row of the
                    ' reader.
                    If objDa.HasRows = True Then
                        Do While objDa.Read()
                            strTableName = Mid(objDa.Item("NAME"), 1, 4)
                            If strTableName = "base" Then
                                flgExport = True
                            ElseIf strTableName = "mst_" Then
                                flgExport = True
                            Else
                                Select Case objDa.item("NAME")
                                    Case "data_SectionDate"
                                        flgExport = True
                                    Case "data_TimeBand"
                                        flgExport = True
                                    Case "data_AutoBalance"
                                        flgExport = True
                                    Case "data_Salary"
                                        flgExport = True
                                    Case "data_SalaryForItem"
                                        flgExport = True
                                    Case "data_Holyday"
                                        flgExport = True
                                    Case "data_ReciptSaraly"
                                        flgExport = True
                                    Case Else
                                        flgExport = False
                                End Select
                            End If

                            If flgExport Then
                                ReDim Preserve tbl(idx2)
                                tbl(idx2) = objDa.Item("NAME")
                                idx2 = idx2 + 1
                            End If
                        Loop
                    End If

                    objDa.Close()
                    objCon.Close()

                End If

                ' ProgressBar3 counts tables, ProgressBar2 counts rows of the current table and
                ' ProgressBar1 counts columns of the current row.
                frmProgress = New frm3Progress()
                frmProgress.Show()
                frmProgress.ProgressBar3.Maximum = idx2
                frmProgress.ProgressBar3.Value = 0
                frmProgress.Refresh()

                ' zzzz.csv goes into the ZIP with the table files and carries the cutoff date and
                ' section ID on one line.
                FileOpen(1, IO.Path.Combine(custumFolder, "bcup", "csv", "zzzz.csv"), OpenMode.Output)

                Dim dtAppDate As Date
                ' Going through the short date string drops the time of day, so the cutoff is
                ' midnight on the same calendar day six months back. AddMonths moves a day that
                ' does not exist in the target month to that month's last day.
                dtAppDate = Now.AddMonths(-6).ToShortDateString
                ' The line holds the date as yyyy/MM/dd, a comma and the section ID; for section
                ' 12 it ends in ",12".
                Print(1, dtAppDate.ToString("yyyy/MM/dd") & "," & intSectionID.ToString)

                FileClose(1)


                Dim i As Integer
                Dim ds As DataSet
                ' Each pass builds one query for tbl(i), fills a DataSet and writes one CSV file.
                For i = 0 To idx2 - 1

                    '進捗状況を描画する
                    frmProgress.ProgressBar3.Value += 1
                    frmProgress.Label1.Text = CStr(i + 1) & "件目処理中 (全" & idx2.ToString & "件)"
                    frmProgress.Refresh()

                    Dim strSQL As String

                    ' This is the default query; the branches below replace or extend it, and a
                    ' table matched by none of them is exported whole.
                    strSQL = "SELECT * FROM " & tbl(i)

                    ' These tables carry SectionID themselves, so a plain WHERE keeps only the
                    ' chosen section.
                    If tbl(i) = "mst_Staff" Or tbl(i) = "mst_Section" Or tbl(i) = "mst_Classify" Or tbl(i) = "mst_WorkPat" Then
                        strSQL = strSQL & " WHERE SectionID = " & intSectionID.ToString

                    ElseIf tbl(i) = "data_SectionDate" Or tbl(i) = "data_AutoBalance" Then
                        strSQL = strSQL & " WHERE SectionID = " & intSectionID.ToString

                    ElseIf tbl(i) = "data_Salary" Then

                        ' data_Salary rows are tied to a section through the staff member, so the
                        ' join keeps only rows whose StaffID belongs to a staff record of that
                        ' section.
                        strSQL = "SELECT data_Salary.* FROM " & tbl(i)
                        strSQL = strSQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Salary.StaffID"
                        strSQL = strSQL & " WHERE mst_Staff.SectionID = " & intSectionID.ToString

                    ElseIf tbl(i) = "data_SalaryForItem" Then

                        strSQL = "SELECT data_SalaryForItem.* FROM " & tbl(i)
                        strSQL = strSQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_SalaryForItem.StaffID"
                        strSQL = strSQL & " WHERE mst_Staff.SectionID = " & intSectionID.ToString
                        ' Rows with forBaseFlg = 1 are kept whatever their appDate; the others are
                        ' kept only from the cutoff on.
                        strSQL = strSQL & " AND (forBaseFlg = 1 "
                        strSQL = strSQL & " OR "
                        ' SQL Server gets the date as quoted text in the current culture's format.
                        ' The other databases get the OLE Automation serial number (a Double day
                        ' count), so the column must store that same form for the comparison to
                        ' hold.
                        Select Case DBType
                            Case DBTypes.SQLServer
                                strSQL = strSQL & " appDate >= '" & dtAppDate.ToString & "'"
                            Case Else
                                strSQL = strSQL & " appDate >=" & dtAppDate.ToOADate.ToString
                        End Select
                        strSQL = strSQL & ")"

                    ElseIf tbl(i) = "data_Holyday" Then

                        strSQL = "SELECT data_Holyday.* FROM " & tbl(i)
                        strSQL = strSQL & " WHERE SectionID = " & intSectionID.ToString
                        ' holyday is compared as fixed-width yyyy/MM/dd text, as the calendar stores
                        ' it. Text order matches date order only because every value has the same length.
                        strSQL = strSQL & " AND holyday >= '" & dtAppDate.ToString("yyyy/MM/dd") & "'"

                    ElseIf tbl(i) = "data_RecordTime" Then

                        strSQL = "SELECT data_RecordTime.* FROM " & tbl(i)
                        strSQL = strSQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_RecordTime.StaffID"
                        strSQL = strSQL & " WHERE mst_Staff.SectionID = " & intSectionID.ToString
                        Select Case DBType
                            Case DBTypes.SQLServer
                                strSQL = strSQL & " AND data_RecordTime.recordDate >= '" & dtAppDate.ToString & "'"
                            Case Else
                                strSQL = strSQL & " AND data_RecordTime.recordDate >=" & dtAppDate.ToOADate.ToString
                        End Select

                    ElseIf tbl(i) = "data_Schedule" Then

                        strSQL = "SELECT data_Schedule.* FROM " & tbl(i)
                        strSQL = strSQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID"
                        strSQL = strSQL & " WHERE mst_Staff.SectionID = " & intSectionID.ToString
                        Select Case DBType
                            Case DBTypes.SQLServer
                                strSQL = strSQL & " AND data_Schedule.entryDate >= '" & dtAppDate.ToString & "'"
                            Case Else
                                strSQL = strSQL & " AND data_Schedule.entryDate >=" & dtAppDate.ToOADate.ToString
                        End Select

                    ElseIf tbl(i) = "data_ReciptSaraly" Then

                        strSQL = "SELECT data_ReciptSaraly.* FROM " & tbl(i)
                        strSQL = strSQL & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_ReciptSaraly.StaffID"
                        strSQL = strSQL & " WHERE mst_Staff.SectionID = " & intSectionID.ToString
                        Select Case DBType
                            Case DBTypes.SQLServer
                                strSQL = strSQL & " AND SaralyCloseDate >= '" & dtAppDate.ToString & "'"
                            Case Else
                                strSQL = strSQL & " AND SaralyCloseDate >=" & dtAppDate.ToOADate.ToString
                        End Select

                    ElseIf tbl(i) = "data_TimeBand" Then

                        strSQL = "SELECT data_TimeBand.* FROM " & tbl(i)
                        strSQL = strSQL & " WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"
                        ' Rows with StaffID 0 are not tied to a staff member and are kept by their
                        ' own SectionID.
                        strSQL = strSQL & " OR (StaffID = 0 AND SectionID = " & intSectionID.ToString & ")"

                    Else
                        strSQL = "SELECT * FROM " & tbl(i)
                    End If


                    Select Case DBType
                        Case DBTypes.SQLite
                            ' The adapter receives the connection string rather than objCon, so
                            ' Fill opens and closes its own connection.
                            objDa = New SQLiteDataAdapter(strSQL, pbl_strConnectionString)
                        Case DBTypes.Access
                            objDa = New OleDbDataAdapter(strSQL, pbl_strConnectionString)
                        Case Else
                            objDa = New SqlDataAdapter(strSQL, pbl_strConnectionString)
                    End Select

                    '-- データセット生成
                    ds = New DataSet

                    ' Fill puts the query result in ds.Tables(0), which all the writing below
                    ' reads.
                    objDa.Fill(ds)

                    Dim ColNum As Integer
                    Dim RowNum As Integer
                    Dim RT As String = ""

                    ' mst_Classify is written as zmst_Classify.csv, and the StreamWriter below
                    ' must use the same name.
                    If tbl(i) = "mst_Classify" Then
                        FileOpen(1, IO.Path.Combine(custumFolder, "bcup", "csv", "z" & tbl(i) & ".csv"), OpenMode.Output)
                    Else
                        FileOpen(1, IO.Path.Combine(custumFolder, "bcup", "csv", tbl(i) & ".csv"), OpenMode.Output)
                    End If

                    ' Opening in Output mode creates or empties the file, and printing the empty
                    ' RT adds nothing, so the StreamWriter appends to an empty file. File number 1
                    ' is free again because zzzz.csv was closed above.
                    Print(1, RT)
                    FileClose(1)

                    ' The rows are appended in Shift_JIS (code page 932), as the import reads them.
                    Dim sw As StreamWriter
                    If tbl(i) = "mst_Classify" Then
                        sw = New StreamWriter(IO.Path.Combine(custumFolder, "bcup", "csv", "z" & tbl(i) & ".csv"), True, System.Text.Encoding.GetEncoding(932))
                    Else
                        sw = New StreamWriter(IO.Path.Combine(custumFolder, "bcup", "csv", tbl(i) & ".csv"), True, System.Text.Encoding.GetEncoding(932))
                    End If

                    ' The header row puts every caption in double quotes with "dbname_" removed,
                    ' each followed by a comma, the last one included. Columns StaffID and Name
                    ' give "StaffID","Name", followed by a line break.
                    For ColNum = 0 To ds.Tables(0).Columns.Count - 1
                        RT = RT + """" + ds.Tables(0).Columns(ColNum).Caption.Replace("dbname_", "") + ""","
                    Next

                    RT = RT + vbNewLine

                    sw.Write(RT)
                    RT = ""

                    ' A table with no rows sets Maximum to 0 and skips the row loop, leaving a
                    ' file that holds only the header.
                    frmProgress.ProgressBar2.Maximum = ds.Tables(0).Rows.Count
                    frmProgress.ProgressBar2.Value = 0
                    frmProgress.Refresh()

                    For RowNum = 0 To ds.Tables(0).Rows.Count - 1

                        frmProgress.ProgressBar2.Value += 1
                        frmProgress.ProgressBar1.Maximum = ds.Tables(0).Columns.Count
                        frmProgress.ProgressBar1.Value = 0
                        frmProgress.Refresh()

                        ' Each value is quoted like the header, and a DBNull value becomes ""
                        ' through ToString.
                        For ColNum = 0 To ds.Tables(0).Columns.Count - 1
                            frmProgress.ProgressBar1.Value += 1
                            frmProgress.Refresh()
                            ' Line breaks inside a value (CRLF, or a lone CR or LF) become "<br>" so
                            ' each record stays on one line of the CSV.
                            RT = RT + """" + ds.Tables(0).Rows(RowNum).Item(ColNum).ToString.Replace(vbNewLine, "<br>").Replace(vbCr, "<br>").Replace(vbLf, "<br>") + ""","
                        Next

                        ' Each record takes one line ended by vbNewLine and is written before RT
                        ' is cleared for the next row.
                        RT = RT + vbNewLine
                        sw.Write(RT)
                        RT = ""
                    Next

                    ' Closing flushes the buffered rows; each file must be complete before the
                    ' folder is zipped.
                    sw.Close()

                Next


                ' The progress form is closed before zipping, so the ZIP step shows no progress.
                frmProgress.Close()

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'ZIPファイルの作成
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                Dim strTargetFolder As String = IO.Path.Combine(custumFolder, "bcup", "csv")
                Dim blnRecurse As Boolean = True
                ' With Nothing for both filters, FastZip takes every file and folder under csv,
                ' and CreateEmptyDirectories keeps empty subfolders as entries too.
                Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip
                fz.CreateEmptyDirectories = True

                ' ZIP圧縮してファイルを作成する
                ' 同一ファイルが存在する場合上書きされます
                fz.CreateZip(filename, strTargetFolder, blnRecurse, Nothing, Nothing)

                '正常終了をセット
                DBtoChild = True
            Catch ex As Exception
                ' The form may never have been created or may already be closed, which is why it
                ' is checked before Close.
                If frmProgress IsNot Nothing AndAlso Not frmProgress.IsDisposed Then
                    frmProgress.Close()
                End If
                ' objCon is the connection used to list tables, since the adapters close their
                ' own. Closing an ADO.NET connection that is already closed does nothing.
                If objCon IsNot Nothing Then objCon.Close()
                ' The full exception text is shown, and the function returns False, the value set
                ' just before Try.
                MsgBox(ex.ToString)
            End Try
        End If
    End Function

End Class
