' Exports this office's records to a ZIP of CSV files and reads such a ZIP back in. DBtoParent and
' CSVFromChild share a working folder, bcup\csv under custumFolder, which each of them wipes and
' recreates before use. DBtoParent picks tables, writes a header file and one CSV per table, then
' zips the folder. CSVFromChild unzips into the same folder, reads the header from the file that
' sorts first, and passes the file list to getChildDataFromParent or getChildDataFromChild. Both
' paths depend on the header layout and the Shift_JIS encoding being the same on each side.
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "親に対してやること"

    ''' <summary>
    ''' sqliteのデータをzipにしてデータベース以外のフォルダを作成してそこに移した後圧縮
    ''' </summary>
    ''' <param name="strSectionName">事業所名</param>
    Private Function DBtoParent(ByVal intSectionID As Integer, ByVal strSectionName As String) As Boolean
        ' Left untyped so the SQLite, OleDb or SqlClient connection chosen from DBType can be used
        ' late-bound by the rest of the method.
        Dim dbCon
        Dim strTableNames() As String
        Select Case DBType
            Case DBTypes.SQLite
                dbCon = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                dbCon = New System.Data.OleDb.OleDbConnection()
            Case Else
                dbCon = New System.Data.SqlClient.SqlConnection()
        End Select
        dbCon.ConnectionString = pbl_strConnectionString
        dbCon.Open()
        ' This Try has no Catch, so an error before the inner Try reaches the caller, but the
        ' Finally still closes the connection.
        Try

        Dim sfd As New SaveFileDialog
        Dim fext As String = "ZIP"
        sfd.Filter = "(*." & fext & ")|*." & fext

        ' Any result other than Cancel carries on, so closing the dialog another way still counts
        ' as a choice.
        If sfd.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            '「ファイル名」に選択されたファイル名が表示される
            If sfd.FileName = "" Then
                MsgBox("処理を中断します")
                Return False
            End If

            'フォーマット選択フォーム
            Dim f As New frmSelectOutputType
            ' The export format is chosen here, and outPutType decides both which tables are
            ' picked and the type field in the header.
            f.ShowDialog()
            f.Dispose()
            ' Exit Function leaves the Boolean result at its default, so a cancelled format choice
            ' returns False without a message.
            If f.yameta Then
                Exit Function
            End If


            Dim filename As String = sfd.FileName
            Dim ret As Boolean = False
            Dim f3 As frm3Progress = Nothing
            Try

                '対象ディレクトリ(PriveDexフォルダの中の)にダミーのbcupフォルダを作る
                If Directory.Exists(IO.Path.Combine(custumFolder, "bcup")) = False Then
                    Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup"))
                End If
                ' Deleting and recreating csv removes CSV files from an earlier run, so the zip
                ' holds only this export.
                If Directory.Exists(IO.Path.Combine(custumFolder, "bcup", "csv")) Then
                    Directory.Delete(IO.Path.Combine(custumFolder, "bcup", "csv"), True)
                End If

                Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup", "csv"))
                'お知らせは親に送らない
                Dim i As Integer = 0
                Dim sql As String
                Dim cnt As Integer = 0
                Dim flg As Boolean = False

                ' Access is read through the OleDb schema table, because the sqlite_master query
                ' below is for SQLite and the other branch uses sysobjects.
                If DBType = DBTypes.Access Then
                    Dim strTN As DataTable = dbCon.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                    For i = 0 To strTN.Rows.Count - 1
                        flg = False
                        ' Type 2 takes every table whose name starts with mst_ or data, while any
                        ' other type takes only the five fixed tables listed below.
                        If f.outPutType = 2 Then
                            Select Case Mid(strTN.Rows(i)("TABLE_NAME"), 1, 4)
                                Case "mst_"
                                    flg = True
                                Case "data"
                                    flg = True
                                Case Else
                                    flg = False
                            End Select
                        Else
                            Select Case strTN.Rows(i)("TABLE_NAME")
                                Case "mst_Staff"
                                    flg = True
                                Case "data_RecordTime"
                                    flg = True
                                Case "data_Schedule"
                                    flg = True
                                Case "data_ReciptSaraly"
                                    flg = True
                                Case "data_Salary"
                                    flg = True
                            End Select
                        End If

                        If flg Then
                            ' The name array grows by one slot for each match and cnt counts them.
                            ' With no match, cnt stays 0, the array is never allocated, and the
                            ' export loop runs no times, so the zip holds only zzzz.csv.
                            ReDim Preserve strTableNames(cnt)
                            strTableNames(cnt) = strTN.Rows(i)("TABLE_NAME")
                            cnt += 1
                        End If
                    Next
                Else
                    Select Case DBType
                        Case DBTypes.SQLServer
                            sql = " SELECT NAME "
                            sql = sql & " FROM sysobjects "
                            sql = sql & " ORDER BY NAME DESC"
                        Case Else
                            sql = "select name from sqlite_master where type='table' order by name;"
                    End Select
                    ' Late-bound like dbCon, so one loop can read from any of the three reader
                    ' types.
                    Dim drSql
                    Select Case DBType
                        Case DBTypes.SQLite
                            drSql = (New System.Data.SQLite.SQLiteCommand(sql, dbCon)).ExecuteReader
                        Case DBTypes.Access
                            drSql = (New System.Data.OleDb.OleDbCommand(sql, dbCon)).ExecuteReader
                        Case Else
                            drSql = (New System.Data.SqlClient.SqlCommand(sql, dbCon)).ExecuteReader
                    End Select

                    If drSql.HasRows = True Then
                        While drSql.Read
                            flg = False

                            If f.outPutType = 2 Then
                                '親へ送る(データ取り込み)のみの場合
                                Select Case Mid(drSql.Item("NAME"), 1, 4)
                                    Case "mst_"
                                        flg = True
                                    Case "data"
                                        flg = True
                                    Case Else
                                        flg = False
                                End Select
                                ' This second check runs after the prefix check, so mst_SalaryItem
                                ' is left out even though it matches mst_.
                                Select Case drSql.Item("NAME")
                                    Case "mst_SalaryItem"
                                        flg = False
                                End Select

                            Else
                                ' アウトプットのフォーマットが「親への連携」の場合は子から親へ送る際されるデータ
                                'それ以外はすべてのデータが同期されるようにする
                                Select Case drSql.Item("NAME")
                                    Case "mst_Staff"
                                        flg = True
                                    Case "data_RecordTime"
                                        flg = True
                                    Case "data_Schedule"
                                        flg = True
                                    Case "data_ReciptSaraly"
                                        flg = True
                                    Case "data_Salary"
                                        flg = True
                                End Select

                            End If

                            If flg Then
                                ReDim Preserve strTableNames(cnt)
                                strTableNames(cnt) = drSql.Item("NAME")
                                cnt += 1
                            End If
                        End While
                    End If
                    drSql.Close()
                End If

                ' The schema connection is closed before export because each table is filled later
                ' through its own adapter built from the connection string.
                dbCon.Close()

                f3 = New frm3Progress
                f3.Show()

                'ProgressBar  の初期化 
                f3.ProgressBar3.Maximum = cnt
                f3.ProgressBar3.Value = 0
                f3.Refresh()

                ' The header goes in zzzz.csv so that it sorts first when the import lists the
                ' files by name in descending order. The import reads only files(0) for this line.
                ' The header and the tables are written in Shift_JIS (code page 932), as the import
                ' reads them.
                Dim sw As New StreamWriter(IO.Path.Combine(custumFolder, "bcup", "csv", "zzzz.csv"), False, System.Text.Encoding.GetEncoding(932))
                ' Converting the short date string back to Date drops the time, so d is midnight
                ' of the same calendar day six months back. Both the header and the date filters
                ' below use it.
                Dim d As Date = Now.AddMonths(-6).ToShortDateString
                ' The header has four fields: the fromParent marker, the office name, the output
                ' type and the cutoff date. CSVFromChild reads them as tokens 0 to 3.
                sw.Write("fromParent," & strSectionName & "," & f.outPutType.ToString() & "," & d.ToString("yyyy/MM/dd"))
                sw.Close()

                For i = 0 To cnt - 1
                    f3.ProgressBar3.Value += 1
                    f3.Label1.Text = (i + 1) & "件目処理中 (全" & cnt.ToString & "件)"
                    f3.Refresh()
                    ' Each table is filtered to this office. Tables holding StaffID but not
                    ' SectionID are matched through a subquery on mst_Staff, and the dated tables
                    ' also keep only rows on or after d.
                    sql = "SELECT * FROM " & strTableNames(i)
                    Select Case strTableNames(i)

                        Case "data_SalaryForItem"    'sectionIDを直接持っていないので条件が違ってくる
                            sql = sql & " WHERE (forBaseFlg = 1 "
                            sql = sql & " OR "
                            Select Case DBType
                                Case DBTypes.SQLServer
                                    ' On SQL Server the cutoff is sent as a quoted short date
                                    ' string. The other branch compares the column to d as an OLE
                                    ' Automation number instead.
                                    sql = sql & " appDate >= '" & d.ToShortDateString & "'"
                                Case Else
                                    sql = sql & " appDate >=" & d.ToOADate.ToString
                            End Select
                            sql = sql & ")"
                            sql = sql & " AND StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"

                        Case "data_Holyday"    'sectionIDを直接持っていないので条件が違ってくる
                            ' holyday is compared as a yyyy/MM/dd string, as the calendar stores it. This
                            ' ordering only works because that format sorts the same way as the dates.
                            sql = sql & " WHERE holyday >= '" & d.ToString("yyyy/MM/dd") & "'"
                            sql = sql & " AND SectionID = " & intSectionID.ToString

                        Case "data_RecordTime"   'sectionIDを直接持っていないので条件が違ってくる
                            Select Case DBType
                                Case DBTypes.SQLServer
                                    sql = sql & " WHERE recordDate >= '" & d.ToShortDateString & "'"
                                Case Else
                                    sql = sql & " WHERE recordDate >=" & d.ToOADate.ToString
                            End Select
                            sql = sql & " AND StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"

                        Case "data_Schedule"     'sectionIDを直接持っていないので条件が違ってくる
                            Select Case DBType
                                Case DBTypes.SQLServer
                                    sql = sql & " WHERE entryDate >= '" & d.ToShortDateString & "'"
                                Case Else
                                    sql = sql & " WHERE entryDate >=" & d.ToOADate.ToString
                            End Select
                            sql = sql & " AND StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"

                        Case "data_ReciptSaraly"     'sectionIDを直接持っていないので条件が違ってくる
                            Select Case DBType
                                Case DBTypes.SQLServer
                                    sql = sql & " WHERE SaralyCloseDate >= '" & d.ToShortDateString & "'"
                                Case Else
                                    sql = sql & " WHERE SaralyCloseDate >=" & d.ToOADate.ToString
                            End Select
                            sql = sql & " AND StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"

                        ' Rows are kept if they belong to one of the office's staff or carry the
                        ' office's SectionID directly.
                        Case "data_TimeBand"  'sectionIDを直接持っていないので条件が違ってくる
                            sql = sql & " WHERE (StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"
                            sql = sql & " OR SectionID = " & intSectionID.ToString & ")"

                        Case "data_Salary"    'sectionIDを直接持っていないので条件が違ってくる
                            sql = sql & " WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"

                        Case "data_SalaryForItem"    'sectionIDを直接持っていないので条件が違ってくる
                            sql = sql & " WHERE StaffID IN (SELECT StaffID FROM mst_Staff WHERE SectionID = " & intSectionID.ToString & ")"

                        ' Any table not named above must have a SectionID column, or this query
                        ' fails and the outer Catch ends the export.
                        Case Else
                            sql = sql & " WHERE SectionID = " & intSectionID.ToString
                    End Select


                    ' Each adapter opens and closes its own connection from the connection string
                    ' when Fill runs.
                    Dim da
                    Select Case DBType
                        Case DBTypes.SQLite
                            da = (New System.Data.SQLite.SQLiteDataAdapter(sql, pbl_strConnectionString))
                        Case DBTypes.Access
                            da = (New System.Data.OleDb.OleDbDataAdapter(sql, pbl_strConnectionString))
                        Case Else
                            da = (New System.Data.SqlClient.SqlDataAdapter(sql, pbl_strConnectionString))
                    End Select

                    Dim ds As New DataSet()
                    da.Fill(ds)

                    Dim c As Integer
                    Dim r As Integer
                    Dim t As String = ""
                    'テーブル定義をCSVに書く
                    If strTableNames(i) = "mst_Classify" Then
                        ' Printing the empty t to file number 1 creates or empties the CSV, so the
                        ' StreamWriter below that appends with True starts from an empty file.
                        FileOpen(1, IO.Path.Combine(custumFolder, "bcup", "csv", "z" & strTableNames(i) & ".csv"), OpenMode.Output)
                    Else
                        FileOpen(1, IO.Path.Combine(custumFolder, "bcup", "csv", strTableNames(i) & ".csv"), OpenMode.Output)
                    End If

                    Print(1, t)
                    FileClose(1)

                    'データをCSVに書く
                    If strTableNames(i) = "mst_Classify" Then
                        sw = New StreamWriter(IO.Path.Combine(custumFolder, "bcup", "csv", "z" & strTableNames(i) & ".csv"), True, System.Text.Encoding.GetEncoding(932))
                    Else
                        sw = New StreamWriter(IO.Path.Combine(custumFolder, "bcup", "csv", strTableNames(i) & ".csv"), True, System.Text.Encoding.GetEncoding(932))
                    End If
                    ' The first line holds the column captions, each quoted and followed by a
                    ' comma, with any dbname_ text removed.
                    For c = 0 To ds.Tables(0).Columns.Count - 1
                        t = t & """" & ds.Tables(0).Columns(c).Caption.Replace("dbname_", "") & ""","
                    Next
                    t = t & vbCrLf
                    sw.Write(t)
                    t = ""

                    f3.ProgressBar2.Maximum = ds.Tables(0).Rows.Count
                    f3.ProgressBar2.Value = 0
                    f3.Refresh()
                    ' Every value is written with ToString, so nulls become empty quoted fields
                    ' and dates use the current culture format.
                    For r = 0 To ds.Tables(0).Rows.Count - 1
                        f3.ProgressBar2.Value += 1
                        'ProgressBar  の初期化 
                        f3.ProgressBar1.Maximum = ds.Tables(0).Columns.Count
                        f3.ProgressBar1.Value = 0
                        f3.Refresh()
                        For c = 0 To ds.Tables(0).Columns.Count - 1
                            f3.ProgressBar1.Value += 1
                            f3.Refresh()
                            ' Line breaks inside a value (CRLF, or a lone CR or LF) become <br>, so
                            ' each record stays on one physical line. Every field is quoted and
                            ' followed by a comma, including the last one.
                            t = t & """" & ds.Tables(0).Rows(r)(c).ToString().Replace(vbCrLf, "<br>").Replace(vbCr, "<br>").Replace(vbLf, "<br>") & ""","
                        Next
                        ' The CRLF is added by hand because Write writes none.
                        t = t & vbCrLf
                        sw.Write(t)
                        t = ""
                    Next
                    ' Closing the writer for each table flushes the file before the next table
                    ' reuses sw.
                    sw.Close()

                Next

                ' The progress form is closed before zipping, so no progress is shown during
                ' compression.
                f3.Close()


                Dim fileOrFolder As String = IO.Path.Combine(custumFolder, "bcup", "csv")
                'フォルダ下すべてをzipするのでOK
                Dim recurse As Boolean = True

                Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip

                '空ディレクトリを圧縮する
                fz.CreateEmptyDirectories = True
                ' FastZip adds everything under bcup\csv to the chosen file. The two Nothing
                ' arguments apply no file or folder filter.
                fz.CreateZip(filename, fileOrFolder, recurse, Nothing, Nothing)


                ret = True

            Catch ex As Exception
                ' On failure the progress form is closed if still open, the full exception is
                ' shown, and ret stays False.
                If f3 IsNot Nothing AndAlso Not f3.IsDisposed Then f3.Close()
                MsgBox(ex.ToString)
            End Try
            Return ret
        End If

        Return False
        Finally
            ' This runs on every exit, including after the explicit Close above, and closing an
            ' ADO.NET connection again does nothing.
            dbCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Runs only after the user confirms that the import will overwrite the time and schedule data.
    ''' </summary>
    Private Sub btnGetFromChild_Click(sender As System.Object, e As System.EventArgs) Handles btnGetFromChild.Click
        If MsgBox("子機からのデータを取り込むと打刻データや予定データが全て子機のデータに同期されます。よろしいですか？", vbYesNo) = MsgBoxResult.Yes Then
            If CSVFromChild() Then
                ' After a successful import the staff list is reloaded for the office now chosen
                ' in cmbSection, leaving out rows with notIndicate set.
                listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString & " AND notIndicate = 0", selectedStaffID)
                MsgBox("取り込み完了しました")
            Else
                MsgBox("取り込みを中断しました")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when one of the two import routines returns True. Cancelling either
    ''' dialog, or a header with too few fields, returns False.
    ''' </summary>
    Private Function CSVFromChild() As Boolean

        Dim ofd As New OpenFileDialog
        Dim fext As String = "ZIP"
        ofd.Filter = "(*." & fext & ")|*." & fext

        ' Like the export, any result other than Cancel goes on to the import.
        If ofd.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            '「ファイル名」に選択されたファイルパス名が表示される
            If ofd.FileName = "" Then
                MsgBox("処理を中断します")
                Return False
            End If

            Dim flgRet As Boolean = False
            If Directory.Exists(IO.Path.Combine(custumFolder, "bcup")) = False Then
                Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup"))
            End If
            ' The folder is cleared before extracting, so only files from this archive are listed
            ' below.
            If Directory.Exists(IO.Path.Combine(custumFolder, "bcup", "csv")) Then
                Directory.Delete(IO.Path.Combine(custumFolder, "bcup", "csv"), True)
            End If

            Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup", "csv"))

            Dim zipName As String = IO.Path.Combine(custumFolder, "bcup", "csv")
            Dim fileSpec As String = ""
            Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip

            ' The empty file spec applies no filter, so every entry in the archive is extracted.
            fz.ExtractZip(ofd.FileName, zipName, fileSpec)

            '解凍したファイル見る
            Dim dtukeList As New DataTable
            'csv一覧
            Dim fileName As String

            'dataSetに保存
            dtukeList.Columns.Add("ファイル名", Type.GetType("System.String"))
            dtukeList.Columns.Add("ファイル保存日時", Type.GetType("System.DateTime"))

            Dim row As DataRow

            ' Only CSV files directly in the folder are listed. The full path is stored, and the
            ' save time is recorded but not used for sorting.
            For Each fileName In My.Computer.FileSystem.GetFiles(IO.Path.Combine(custumFolder, "bcup", "csv"), FileIO.SearchOption.SearchTopLevelOnly, "*.csv")
                fileName = System.IO.Path.GetFileName(fileName)
                row = dtukeList.NewRow
                row("ファイル名") = IO.Path.Combine(custumFolder, "bcup", "csv", fileName)
                row("ファイル保存日時") = FileDateTime(IO.Path.Combine(custumFolder, "bcup", "csv", fileName))
                dtukeList.Rows.Add(row)
            Next

            Dim files() As DataRow
            ' Sorting the full paths in descending order puts zzzz.csv first for an archive made
            ' by DBtoParent. With no CSV in the archive, files is empty and files(0) throws.
            files = dtukeList.Select("", "ファイル名 DESC")

            Dim sr As New StreamReader(files(0)("ファイル名").ToString, System.Text.Encoding.GetEncoding(932))

            Dim tok As New clsDataSplit
            Dim SectionID As Integer = 0
            ' Only the first line of the first file is read, and GetToken returns how many fields
            ' it holds.
            Dim str As String = sr.ReadLine
            Dim lng As Integer = tok.GetToken(str)
            sr.Close()


            ' A header with fewer than three fields is ignored, and the method returns False.
            If lng > 2 Then
                ' The fromParent marker shows the archive came from DBtoParent. Any other first
                ' field is taken as a section ID from a child file.
                If tok.TokenStr(0) = "fromParent" Then
                    Dim f As New frmSelectInputSection
                    ' The office name from the header is given to the dialog, which lets the user
                    ' pick the target office.
                    f.strSectionName = tok.TokenStr(1)
                    f.ShowDialog()
                    f.Dispose()
                    ' The section combo is refreshed before the cancel check, so it is reloaded
                    ' even when the dialog is cancelled.
                    ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", selectedSectionID)
                    If f.flgCancel Then
                        Exit Function
                    Else
                        ' The cutoff is read from field 3 and cut to midnight by formatting it
                        ' with a zero time and parsing it again.
                        Dim yesterday As Date = CDate(CDate(tok.TokenStr(3)).ToString("yyyy/MM/dd 00:00:00"))
                        ' The whole token array and the sorted file list are passed on, so the
                        ' callee can see the header fields and the order of the files.
                        flgRet = getChildDataFromParent(f.intSectionID, tok.TokenStr, files, yesterday)
                    End If
                Else
                    ' The section ID comes from field 0 and the cutoff from field 2, so a child
                    ' header puts its date one field earlier than a fromParent header.
                    SectionID = tok.TokenStr(0)
                    ''事業所
                    Dim yesterday As Date = CDate(CDate(tok.TokenStr(2)).ToString("yyyy/MM/dd 00:00:00"))
                    flgRet = getChildDataFromChild(SectionID, tok.TokenStr, files, yesterday)
                End If
            End If

            Return flgRet
        End If

        Return False
    End Function



#End Region

End Class
