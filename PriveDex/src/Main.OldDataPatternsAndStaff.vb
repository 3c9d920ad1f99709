' Imports worked-pattern and staff data for each department from fixed-layout text files into the
' SQLite database, replacing the rows already there. Both methods loop over the parallel SecIDs
' and SectionNames arrays and open a per-department file under c:\bssift\<department name>\. They
' read each file strictly line by line, so every read must stay in step with the file layout or
' later fields land in the wrong columns. getWorkPat fills mst_WorkPat and the shared WorkPatIDs
' array, and getStaff fills the staff, section, salary and salary-item tables and the shared
' StaffIDs array. Each opens its own connection from pbl_strConnectionString and closes it, along
' with the current reader, in a Finally block.
Imports System.IO
Imports System.Data.SQLite

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------
    'Function 　:  Sub getWorkPat
    '
    'Parameter : なし
    '   戻り値  : なし
    '機能      : 勤務パターン設定データ
    '-----------------------------------------------------------------------------
    Private Sub getWorkPat()
        ' Rebuilds mst_WorkPat from kinmu.dat files. Each file holds a count N, then N eight-line
        ' pattern records, then a second block of N three-line entries that supply each pattern's
        ' in and end times. The second block is matched to the first by position, which is why
        ' startTime and WorkPatID are kept per record.
        Dim strCmd As String
        Dim objConnection As SQLiteConnection
        Dim objCommand As SQLiteCommand
        Dim strReadData As String
        Dim strSplitData As String
        Dim objRead As StreamReader = Nothing
        Dim objSplitData As clsDataSplit

        Dim i As Integer
        Dim nResult As Integer
        ' startTime holds the hour read as the eighth line of each record. It is later combined
        ' with a minute from the second block to form InTime.
        Dim startTime() As Integer
        Dim WorkPatID() As Integer

        'SQLiteの接続
        objConnection = New SQLiteConnection()
        objConnection.ConnectionString = pbl_strConnectionString
        objConnection.Open()
        ' The connection is opened before the Try, so Finally only runs on an open connection. No
        ' transaction wraps the statements, so each delete and insert is committed as it runs, and
        ' a conversion error part way through leaves the earlier rows in place.
        Try

        ' Every department's patterns are wiped up front, so a department whose kinmu.dat is
        ' missing has no patterns after the import.
        strCmd = "DELETE FROM mst_WorkPat ;"
        objCommand = New SQLiteCommand(strCmd, objConnection)
        nResult = objCommand.ExecuteNonQuery()

        'テキストファイル読み込み
        Dim nWorkPatID As Integer
        ' nWorkPatID runs across all departments, starting at 1. It indexes the shared WorkPatIDs
        ' array at position nWorkPatID - 1 and becomes sortOrder, so patterns sort in file order
        ' across departments.
        nWorkPatID = 1
        ' Index nCnt gives both the ID written to SectionID and the folder name used in the file
        ' path.
        For nCnt As Integer = 0 To UBound(SecIDs)
            If File.Exists("c:\bssift\" & SectionNames(nCnt) & "\kinmu.dat") = True Then
                ' The file is read with code page 932 encoding.
                objRead = New StreamReader("c:\bssift\" & SectionNames(nCnt) & "\kinmu.dat", System.Text.Encoding.GetEncoding(932))
                objSplitData = New clsDataSplit
                strReadData = objRead.ReadLine

                Dim intMax As Integer
                ' The first line is the record count. A non-numeric line throws here and ends the
                ' whole import.
                intMax = CType(strReadData, Integer)

                ReDim startTime(intMax)
                ReDim WorkPatID(intMax)
                ' Each record is eight lines: pattern ID, name, abbreviation, start hour, start
                ' minute, out hour, out minute, and the hour later used for InTime.
                For i = 0 To (intMax - 1)
                    strCmd = "INSERT INTO mst_WorkPat (SectionID,WorkPatID,WorkPatName,abbreviation,StartTime,OutTime,sortOrder)"
                    strCmd = strCmd + " VALUES (@SectionID,@WorkPatID,@WorkPatName,@abbreviation,@StartTime,@OutTime,@sortOrder);"
                    objCommand = New SQLiteCommand(strCmd, objConnection)
                    objCommand.Parameters.AddWithValue("@SectionID", SecIDs(nCnt))
                    strReadData = objRead.ReadLine
                    ' Grows the shared array by one per pattern, so it ends holding every pattern
                    ' ID read across departments, in import order.
                    ReDim Preserve WorkPatIDs(nWorkPatID - 1)
                    WorkPatIDs(nWorkPatID - 1) = CType(strReadData, Integer)
                    WorkPatID(i) = CType(strReadData, Integer)
                    objCommand.Parameters.AddWithValue("@WorkPatID", WorkPatID(i))
                    strReadData = objRead.ReadLine
                    objCommand.Parameters.AddWithValue("@WorkPatName", strReadData)
                    strReadData = objRead.ReadLine
                    objCommand.Parameters.AddWithValue("@abbreviation", strReadData)
                    strReadData = objRead.ReadLine
                    ' Int drops a leading zero from the hour, and the minute line is appended as
                    ' is. Hour "09" and minute "05" give "9:05", stored as "2000/01/01 9:05:00".
                    ' The fixed date means only the time part carries meaning.
                    strSplitData = Int(strReadData).ToString() + ":"
                    strReadData = objRead.ReadLine
                    strSplitData += strReadData
                    objCommand.Parameters.AddWithValue("@StartTime", "2000/01/01 " & strSplitData & ":00")
                    strReadData = objRead.ReadLine
                    strSplitData = Int(strReadData).ToString() + ":"
                    strReadData = objRead.ReadLine
                    strSplitData += strReadData
                    objCommand.Parameters.AddWithValue("@OutTime", "2000/01/01 " & strSplitData & ":00")
                    strReadData = objRead.ReadLine
                    ' This hour is kept rather than written now, because the minute for InTime
                    ' only comes in the second block.
                    startTime(i) = CType(strReadData, Integer)
                    objCommand.Parameters.AddWithValue("@sortOrder", nWorkPatID)
                    Try
                        ' A failed insert only shows a message and the loop moves on. nWorkPatID
                        ' still advances, so later sortOrder values and WorkPatIDs positions stay
                        ' aligned, and WorkPatIDs still records the ID of the row that was not
                        ' written.
                        nResult = objCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("勤務パターンの設定で時間が同じものがあった可能性があります。勤務パターンの取り込みに失敗している可能性がありますので、「部署別マスタ設定」のところで設定を見直して下さい。")
                    End Try

                    nWorkPatID = nWorkPatID + 1
                Next

                ' Second block: one three-line entry per pattern, in the same order as the first
                ' block. The lines are the InTime minute, then the EndTime hour and minute.
                For i = 0 To (intMax - 1)
                    ' Matches on WorkPatID within this department's SectionID, so only this
                    ' department's row gets these times.
                    strCmd = "UPDATE mst_WorkPat SET InTime = @InTime, EndTime = @EndTime WHERE WorkPatID = @WorkPatID AND SectionID = @SectionID"
                    objCommand = New SQLiteCommand(strCmd, objConnection)
                    objCommand.Parameters.AddWithValue("@SectionID", SecIDs(nCnt))
                    ' A stored hour of 8 and a minute line of "30" give InTime "2000/01/01
                    ' 8:30:00".
                    strSplitData = startTime(i).ToString() & ":"
                    strReadData = objRead.ReadLine
                    strSplitData += strReadData
                    objCommand.Parameters.AddWithValue("@InTime", "2000/01/01 " & strSplitData & ":00")

                    strReadData = objRead.ReadLine
                    strSplitData = Int(strReadData).ToString() + ":"
                    strReadData = objRead.ReadLine
                    strSplitData += strReadData
                    objCommand.Parameters.AddWithValue("@EndTime", "2000/01/01 " & strSplitData & ":00")

                    strSplitData += strReadData
                    objCommand.Parameters.AddWithValue("@WorkPatID", WorkPatID(i))

                    ' Changes zero rows, without error, when the insert for this pattern failed
                    ' above.
                    nResult = objCommand.ExecuteNonQuery()
                Next

                ' Closed here for each file. The close in Finally covers a file left open when an
                ' exception escapes.
                objRead.Close()
            End If
        Next

        Finally
            If objRead IsNot Nothing Then objRead.Close()
            objConnection.Close()
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    'Function 　:  Sub getStaff
    '
    'Parameter : なし
    '   戻り値  : なし
    '機能      : スタッフ情報
    '-----------------------------------------------------------------------------
    Private Sub getStaff()

        ' Rebuilds staff, staff-section, salary and salary-item rows from meibo.dat files. Each
        ' file holds a count N, then N fixed-length staff records, then a series of blocks with
        ' one entry per staff in record order. The per-record arrays below carry what those later
        ' blocks need, matched by index.
        Dim strCmd As String
        Dim objConnection As SQLiteConnection
        Dim objCommand As SQLiteCommand
        Dim strReadData As String

        Dim strForTel As String
        Dim nForTel As Integer
        Dim objRead As StreamReader = Nothing
        Dim objSplitData As clsDataSplit

        Dim dtIn As DateTime
        Dim nClassID As Integer
        Dim dtBirthDay As DateTime
        Dim nSalaryCnt As Integer
        Dim strSex As String
        Dim strEto As String
        Dim strHowToComeNo As String
        Dim strClassifyID As String

        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer

        ' Filled per record and indexed by record position in the later blocks. They hold the
        ' StaffID used as every update key, the salary type that decides how the salary block is
        ' read, and two amounts used for salary types 1 and 2.
        Dim arrayStaffID() As Integer
        Dim arraySalaryMonthType() As Integer
        Dim arraySalaryMon() As Integer
        Dim arraySalaryTime() As Integer

        'SQLiteの接続
        objConnection = New SQLiteConnection()
        objConnection.ConnectionString = pbl_strConnectionString
        objConnection.Open()
        Try

        ' All four tables are emptied in one command text, which SQLite runs statement by
        ' statement. Staff of departments without a meibo.dat are not restored.
        strCmd = "DELETE FROM mst_Staff;"
        strCmd = strCmd + "DELETE FROM data_StaffSection2;"
        strCmd = strCmd + "DELETE FROM data_Salary;"
        strCmd = strCmd + "DELETE FROM data_SalaryForItem;"

        objCommand = New SQLiteCommand(strCmd, objConnection)
        l = objCommand.ExecuteNonQuery()

        'テキストファイル読み込み
        Dim nStaffOrderNo As Integer
        ' Counts staff across all departments and is incremented before use, so sortOrder starts
        ' at 1 and the StaffIDs position is nStaffOrderNo - 1.
        nStaffOrderNo = 0
        For nCnt As Integer = 0 To UBound(SecIDs)
            If File.Exists("c:\bssift\" & SectionNames(nCnt) & "\meibo.dat") = True Then
                objRead = New StreamReader("c:\bssift\" & SectionNames(nCnt) & "\meibo.dat", System.Text.Encoding.GetEncoding(932))
                objSplitData = New clsDataSplit
                strReadData = objRead.ReadLine

                Dim intMax As Integer
                intMax = CType(strReadData, Integer)

                ReDim arrayStaffID(intMax)
                ReDim arraySalaryMon(intMax)
                ReDim arraySalaryTime(intMax)
                ReDim arraySalaryMonthType(intMax)

                ' Values are appended to strCmd in the same positional order as the column list,
                ' so each read below must line up with its column. A field that is added or moved
                ' must change both the column list and the reads.
                For l = 0 To (intMax - 1)
                    nStaffOrderNo = nStaffOrderNo + 1
                    strCmd = "INSERT INTO mst_Staff (SectionID,sortOrder,StaffName,StaffID"
                    ' The memo column has a different name under the Access database type.
                    If DBType = DBTypes.Access Then
                        strCmd = strCmd + ",dbname_memo"
                    Else
                        strCmd = strCmd + ",memo"
                    End If
                    strCmd = strCmd + ",sex,SaralyType,incomeDate,eto,HowToComeNo,BirthDay,ClassifyID"
                    strCmd = strCmd + ",StaffNameKana,StaffCode,station,HowToComeMemo,Tel,Building,tellBuilding,Mobile,tellTell,ComeTime,tellMemo,PostCode,StaffName,notIndicate,Pref,City,Address,tellPref,tellCity,tellAddress)"
                    strCmd = strCmd + " VALUES (" & SecIDs(nCnt).ToString & "," & nStaffOrderNo.ToString
                    strReadData = objRead.ReadLine
                    ' Double quotes, single quotes, commas and semicolons are removed from text
                    ' fields before they go between single quotes in the statement text, so those
                    ' characters in the source are lost.
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    ' The StaffID line is inserted unquoted and also converted to Integer. A
                    ' non-numeric value throws and ends the whole import.
                    strCmd = strCmd + "," & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "")
                    ReDim Preserve StaffIDs(nStaffOrderNo - 1)
                    StaffIDs(nStaffOrderNo - 1) = CType(strReadData, Integer)
                    arrayStaffID(l) = CType(strReadData, Integer)
                    ' One line between StaffID and the memo is read and discarded.
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    ' The marker sequence ∨∧ in multi-line text fields is turned back into a line
                    ' break.
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "").Replace("∨∧", vbCrLf) & "'"
                    strReadData = objRead.ReadLine
                    ' sex, eto, HowToComeNo and ClassifyID go in through parameters bound after
                    ' the statement is built, after the same character stripping.
                    strSex = strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "")
                    strCmd = strCmd + ",@sex"
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    ' The salary type fills the SaralyType column and later picks the branch taken
                    ' in the salary block.
                    arraySalaryMonthType(l) = CType(strReadData, Integer)
                    strCmd = strCmd + "," & arraySalaryMonthType(l).ToString
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    ' Three lines joined as year/month/day and parsed as a date give incomeDate,
                    ' so "2010", "4" and "1" give 2010/04/01. The same date is kept in dtBirthDay,
                    ' which later becomes InDate in data_StaffSection2.
                    strForTel = strReadData
                    strReadData = objRead.ReadLine
                    strForTel = strForTel & "/" & strReadData
                    strReadData = objRead.ReadLine
                    strForTel = strForTel & "/" & strReadData
                    dtIn = CType(strForTel, DateTime)
                    strCmd = strCmd + ",'" & dtIn.ToString("yyyy/MM/dd") & "'"
                    dtBirthDay = dtIn
                    strReadData = objRead.ReadLine
                    ' Reads a year number, then the month and day. The "/month/day" suffix is
                    ' built now, and the year is prefixed once the flag line has been read.
                    nForTel = CType(strReadData, Integer)
                    strReadData = objRead.ReadLine
                    strForTel = "/" & strReadData
                    strReadData = objRead.ReadLine
                    strForTel = strForTel & "/" & strReadData
                    ' Skips 27 lines, in nine groups of three.
                    For m = 2 To 10
                        strReadData = objRead.ReadLine
                        strReadData = objRead.ReadLine
                        strReadData = objRead.ReadLine
                    Next m
                    strReadData = objRead.ReadLine
                    strEto = strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "")
                    strCmd = strCmd + ",@eto"
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strHowToComeNo = strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "")
                    strCmd = strCmd + ",@HowToComeNo"
                    strReadData = objRead.ReadLine
                    ' Flag 0 adds 1925 to the year number, and any other value adds 1988. Year 10
                    ' with month 4 and day 1 gives "1935/4/1" for flag 0 and "1998/4/1" otherwise.
                    If CType(strReadData, Integer) = 0 Then
                        strForTel = (nForTel + 1925).ToString & strForTel
                    Else
                        strForTel = (nForTel + 1988).ToString & strForTel
                    End If
                    dtIn = CType(strForTel, DateTime)
                    strCmd = strCmd + ",'" & dtIn.ToString("yyyy/MM/dd") & "'"

                    strReadData = objRead.ReadLine
                    strClassifyID = strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "")
                    strCmd = strCmd + ",@ClassifyID"

                    ' Skips 15 lines, and one more line is discarded before the next stored field.
                    For n = 5 To 19
                        strReadData = objRead.ReadLine
                    Next n
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    ' One line between the third and fourth text fields of this run is discarded.
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"

                    strReadData = objRead.ReadLine   ', H
                    ' Val gives 0 for blank text and stops at the first non-numeric character, so
                    ' these fields do not throw on blank lines the way the CType reads do.
                    arraySalaryMon(l) = CInt(Val(strReadData))
                    strReadData = objRead.ReadLine   ', I
                    nClassID = CInt(Val(strReadData)) * 60
                    strReadData = objRead.ReadLine   ', J
                    nClassID = nClassID + CInt(Val(strReadData))
                    strCmd = strCmd + "," & nClassID.ToString

                    strReadData = objRead.ReadLine   ', K
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    strReadData = objRead.ReadLine  ', L
                    arraySalaryTime(l) = CInt(Val(strReadData))

                    strReadData = objRead.ReadLine  ', M
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"

                    ' Skips 39 lines before the next stored field.
                    For n = 16 To 54
                        strReadData = objRead.ReadLine
                    Next n
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "") & "'"
                    ' Skips 6 lines. The next line is an integer and throws if it is not numeric.
                    For n = 56 To 61
                        strReadData = objRead.ReadLine
                    Next n
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + "," & CType(strReadData, Integer).ToString
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "").Replace("∨∧", vbCrLf) & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "").Replace("∨∧", vbCrLf) & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "").Replace("∨∧", vbCrLf) & "'"
                    strReadData = objRead.ReadLine
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "").Replace("∨∧", vbCrLf) & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "").Replace("∨∧", vbCrLf) & "'"
                    strReadData = objRead.ReadLine
                    strCmd = strCmd + ",'" & strReadData.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", "").Replace("∨∧", vbCrLf) & "'"
                    ' The last line of the record is read and discarded, which leaves the reader
                    ' at the start of the next record.
                    strReadData = objRead.ReadLine
                    strCmd += ");"

                    objCommand = New SQLiteCommand(strCmd, objConnection)
                    objCommand.Parameters.AddWithValue("@sex", strSex)
                    objCommand.Parameters.AddWithValue("@eto", strEto)
                    objCommand.Parameters.AddWithValue("@HowToComeNo", strHowToComeNo)
                    objCommand.Parameters.AddWithValue("@ClassifyID", strClassifyID)
                    ' The insert runs once per record. A failure here is not caught and ends the
                    ' import, with earlier rows kept.
                    p = objCommand.ExecuteNonQuery()

                    strCmd = "INSERT INTO data_StaffSection2 (StaffID,SectionID,InDate)"
                    ' InDate is written as the OLE Automation date number of the income date.
                    strCmd = strCmd + " VALUES (" & arrayStaffID(l).ToString & "," & SecIDs(nCnt).ToString & "," & dtBirthDay.ToOADate() & ");"
                    objCommand = New SQLiteCommand(strCmd, objConnection)
                    p = objCommand.ExecuteNonQuery()

                    ' Seeds one base row (forBaseFlg 1, appDate 0) for each salary item with
                    ' flgDelete 0. The later blocks only update these rows, so an item ID that is
                    ' absent here receives no amount.
                    strCmd = "INSERT INTO data_SalaryForItem (StaffID,forBaseFlg,appDate,SalaryItemID) "
                    strCmd = strCmd + " SELECT " & arrayStaffID(l).ToString
                    strCmd = strCmd + ",1"
                    strCmd = strCmd + ",0"
                    strCmd = strCmd + " , SalaryItemID"
                    strCmd = strCmd + "  FROM mst_SalaryItem"
                    strCmd = strCmd + "  WHERE flgDelete = 0"
                    objCommand = New SQLiteCommand(strCmd, objConnection)
                    p = objCommand.ExecuteNonQuery()

                Next l

                ' After the records come blocks that each hold one entry per staff in record
                ' order. Any failure in them ends this department's remaining blocks with a
                ' message. Rows already written are kept, and the next department still runs.
                Try
                    ' Weekday pattern block: seven lines per staff, Sunday through Saturday.
                    For o = 0 To (intMax - 1)
                        strCmd = "UPDATE mst_Staff "
                        strReadData = objRead.ReadLine   ', @SundayPat
                        strCmd = strCmd + " SET SundayPat = " & CType(strReadData, Integer).ToString
                        strReadData = objRead.ReadLine   ', @MondayPat
                        strCmd = strCmd + " , MondayPat = " & CType(strReadData, Integer).ToString
                        strReadData = objRead.ReadLine   ', @TuesdayPat
                        strCmd = strCmd + " , TuesdayPat = " & CType(strReadData, Integer).ToString
                        strReadData = objRead.ReadLine   ', @WednesdayPat
                        strCmd = strCmd + " , WednesdayPat = " & CType(strReadData, Integer).ToString
                        strReadData = objRead.ReadLine   ', @ThirthdayPat
                        strCmd = strCmd + " , ThirthdayPat = " & CType(strReadData, Integer).ToString
                        strReadData = objRead.ReadLine   ', @FridayPat
                        strCmd = strCmd + " , FridayPat = " & CType(strReadData, Integer).ToString
                        strReadData = objRead.ReadLine   ', @SaturdayPat
                        strCmd = strCmd + " , SaturdayPat = " & CType(strReadData, Integer).ToString
                        strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(o)
                        objCommand = New SQLiteCommand(strCmd, objConnection)
                        l = objCommand.ExecuteNonQuery()
                    Next o

                    ' Salary block: for each staff, a count line, then that many four-line entries
                    ' (year, month, day, amount). Type 0 writes each entry. Types 1 and 2 write
                    ' one row from the record's amount and skip the entries. Any other type reads
                    ' only the count line.
                    For p = 0 To (intMax - 1)
                        strReadData = objRead.ReadLine
                        nSalaryCnt = CType(strReadData, Integer)
                        Select Case arraySalaryMonthType(p)
                            Case 0 ' 日給制
                                For q = 0 To (nSalaryCnt - 1)
                                    strReadData = objRead.ReadLine()
                                    strForTel = strReadData & "/"
                                    strReadData = objRead.ReadLine()
                                    strForTel = strForTel & strReadData & "/"
                                    strReadData = objRead.ReadLine()
                                    strForTel = strForTel & strReadData

                                    strCmd = "INSERT INTO data_Salary (StaffID,appDate,salary) VALUES ("
                                    strCmd = strCmd + arrayStaffID(p).ToString
                                    ' The date is parsed, cut to its date part through
                                    ' ToShortDateString, and stored as an OLE Automation date
                                    ' number.
                                    strCmd = strCmd + "," & CType(CType(strForTel, DateTime).ToShortDateString, DateTime).ToOADate.ToString
                                    strReadData = objRead.ReadLine
                                    strCmd = strCmd + ",@salary"
                                    strCmd = strCmd + "); "
                                    ' A failure on a single entry is ignored, and the loop goes on
                                    ' to the next entry.
                                    Try
                                        objCommand = New SQLiteCommand(strCmd, objConnection)
                                        objCommand.Parameters.AddWithValue("@salary", strReadData)
                                        objCommand.ExecuteNonQuery()
                                    Catch ex As Exception
                                        '別にエラーでもよい
                                    End Try
                                Next q
                            Case 1 ' 月給制
                                strCmd = "INSERT INTO data_Salary (StaffID,appDate,salary) VALUES ("
                                strCmd = strCmd + arrayStaffID(p).ToString
                                ' The row is dated one month before the current time, date part
                                ' only, and carries the amount read from line H.
                                strCmd = strCmd + "," & CType(Now.AddMonths(-1).ToShortDateString, DateTime).ToOADate.ToString
                                strCmd = strCmd + "," & arraySalaryMon(p).ToString
                                strCmd = strCmd + "); "
                                objCommand = New SQLiteCommand(strCmd, objConnection)
                                objCommand.ExecuteNonQuery()
                                For q = 0 To (nSalaryCnt - 1)
                                    strReadData = objRead.ReadLine
                                    strReadData = objRead.ReadLine
                                    strReadData = objRead.ReadLine
                                    strReadData = objRead.ReadLine
                                Next q
                            Case 2
                                strCmd = "INSERT INTO data_Salary (StaffID,appDate,salary) VALUES ("
                                strCmd = strCmd + arrayStaffID(p).ToString
                                strCmd = strCmd + "," & CType(Now.AddMonths(-1).ToShortDateString, DateTime).ToOADate.ToString
                                ' Same as type 1, but with the amount read from line L.
                                strCmd = strCmd + "," & arraySalaryTime(p).ToString
                                strCmd = strCmd + "); "
                                objCommand = New SQLiteCommand(strCmd, objConnection)
                                objCommand.ExecuteNonQuery()

                                For q = 0 To (nSalaryCnt - 1)
                                    strReadData = objRead.ReadLine
                                    strReadData = objRead.ReadLine
                                    strReadData = objRead.ReadLine
                                    strReadData = objRead.ReadLine
                                Next q
                        End Select
                    Next p

                    ' Two lines per staff.
                    For q = 0 To (intMax - 1)
                        strCmd = "UPDATE mst_Staff "
                        strReadData = objRead.ReadLine   ', SinkokuType
                        strCmd = strCmd + " SET SinkokuType = " & CType(strReadData, Integer).ToString
                        strReadData = objRead.ReadLine   ', 扶養親族数
                        strCmd = strCmd + " , FuyouSuu = " & CType(strReadData, Integer).ToString
                        strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(q)
                        objCommand = New SQLiteCommand(strCmd, objConnection)
                        p = objCommand.ExecuteNonQuery()
                    Next q

                    For q = 0 To (intMax - 1)
                        ' The first line for each staff is discarded, then eleven lines are read
                        ' and only the first four set items 5 to 8. Quotes and commas are removed,
                        ' so "1,200" becomes 1200.
                        strReadData = objRead.ReadLine   ', @Beginning_SpecialOverTime
                        For r = 0 To 10
                            strReadData = objRead.ReadLine().Replace("""", "").Replace(",", "")
                            If r <= 3 Then
                                strCmd = "UPDATE data_SalaryForItem "
                                strCmd = strCmd + " SET salary = " & CInt(Val(strReadData)).ToString
                                strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(q)
                                strCmd = strCmd + " AND SalaryItemID = " & (r + 5).ToString
                                strCmd = strCmd + " AND forBaseFlg = 1"
                                objCommand = New SQLiteCommand(strCmd, objConnection)
                                p = objCommand.ExecuteNonQuery()
                            End If
                        Next r
                    Next q

                    ' This block and the next are read only to keep the position, one line per
                    ' staff each.
                    For q = 0 To (intMax - 1)
                        strReadData = objRead.ReadLine   ', @Beginning_Bonus
                    Next q

                    For q = 0 To (intMax - 1)
                        strReadData = objRead.ReadLine   ', @Beginning_Transportation
                    Next q

                    For q = 0 To (intMax - 1)
                        ' Six lines per staff, and only the first four set items 1 to 4.
                        For r = 0 To 5
                            strReadData = objRead.ReadLine().Replace("""", "").Replace(",", "")
                            If r <= 3 Then
                                strCmd = "UPDATE data_SalaryForItem "
                                strCmd = strCmd + " SET salary = " & CInt(Val(strReadData)).ToString
                                strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(q)
                                strCmd = strCmd + " AND SalaryItemID = " & (r + 1).ToString
                                strCmd = strCmd + " AND forBaseFlg = 1"
                                objCommand = New SQLiteCommand(strCmd, objConnection)
                                p = objCommand.ExecuteNonQuery()
                            End If
                        Next r
                    Next q

                    For q = 0 To (intMax - 1)
                        ' Six lines per staff, and only the first four set items 10 to 13.
                        For r = 0 To 5
                            strReadData = objRead.ReadLine().Replace("""", "").Replace(",", "")
                            If r <= 3 Then
                                strCmd = "UPDATE data_SalaryForItem "
                                strCmd = strCmd + " SET salary = " & CInt(Val(strReadData)).ToString
                                strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(q)
                                strCmd = strCmd + " AND SalaryItemID = " & (r + 10).ToString
                                strCmd = strCmd + " AND forBaseFlg = 1"
                                objCommand = New SQLiteCommand(strCmd, objConnection)
                                p = objCommand.ExecuteNonQuery()
                            End If
                        Next r
                    Next q

                    For q = 0 To (intMax - 1)
                        strReadData = objRead.ReadLine   ', @Transportation_MonthPass
                    Next q

                    ' Four lines per staff, read and not stored.
                    For q = 0 To (intMax - 1)
                        strReadData = objRead.ReadLine   ', @bankName
                        strReadData = objRead.ReadLine   ', @depoType
                        strReadData = objRead.ReadLine   ', @branchName
                        strReadData = objRead.ReadLine   ', @toriNo
                    Next q

                    ' One line per staff.
                    For q = 0 To (intMax - 1)
                        strCmd = "UPDATE mst_Staff "
                        strReadData = objRead.ReadLine   ', @DoFurikomi    ', S
                        strCmd = strCmd + " SET DoFurikomi = " & CType(strReadData, Integer).ToString
                        strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(q)
                        objCommand = New SQLiteCommand(strCmd, objConnection)
                        p = objCommand.ExecuteNonQuery()
                    Next q

                    For q = 0 To (intMax - 1)
                        strReadData = objRead.ReadLine   ', @DayOnSalary
                    Next q

                    For q = 0 To (intMax - 1)
                        strReadData = objRead.ReadLine   ', @DayOff_DayOff
                    Next q

                    For q = 0 To (intMax - 1)
                        strCmd = "UPDATE mst_Staff "
                        strReadData = objRead.ReadLine   ', @NoZoneUp    ', T
                        strCmd = strCmd + " SET NoZoneUp = " & CType(strReadData, Integer).ToString
                        strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(q)
                        objCommand = New SQLiteCommand(strCmd, objConnection)
                        p = objCommand.ExecuteNonQuery()
                    Next q

                    For q = 0 To (intMax - 1)
                        strCmd = "UPDATE mst_Staff "
                        strReadData = objRead.ReadLine   ', @NoHolydayUp    ', V
                        strCmd = strCmd + " SET NoHolydayUp = " & CType(strReadData, Integer).ToString
                        strCmd = strCmd + " WHERE StaffID = " & arrayStaffID(q)
                        objCommand = New SQLiteCommand(strCmd, objConnection)
                        p = objCommand.ExecuteNonQuery()
                    Next q

                    ' Four lines per staff, read and not stored. This is the last block read from
                    ' the file.
                    For q = 0 To (intMax - 1)
                        For r = 0 To 1
                            strReadData = objRead.ReadLine   ', @Zangyou
                            strReadData = objRead.ReadLine   ', @vacationNum
                        Next r
                    Next q
                Catch ex As Exception
                    MsgBox(SectionNames(nCnt) & "の従業員データの取り込みに失敗している可能性がありますので、「従業員マスタ」のところで設定を見直して下さい。")
                End Try

                ' Closed here for each department, whether or not the blocks after the records
                ' succeeded.
                objRead.Close()
            End If
        Next

        Finally
            If objRead IsNot Nothing Then objRead.Close()
            objConnection.Close()
        End Try

    End Sub

End Class
