' Records a staff member's clock-out or going-out punch, opens a password-checked time-card view,
' opens several modal windows, and imports legacy data from text files under c:\bssift into a
' SQLite database. Database calls use late-bound connection and command objects picked by DBType:
' SQLite, OleDb for Access, and SqlClient otherwise. Each handler opens its own connection and
' closes it before returning. The import backs up first, then refills the salary items. It then
' loads sections into the shared arrays SectionNames and SecIDs, which the calculation-pattern,
' closing-day and classification readers walk by index, and it collects classification IDs in
' ClassifyIDs.
Option Explicit On

Imports System.IO

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a recordType 1 punch for the selected staff member after one or two confirmations.
    ''' chkPat(1) supplies the warning: "" means no warning, "000" means the staff member has no
    ''' punch at all, and any other value is the time of a previous type 1 punch that is still the
    ''' latest one.
    ''' </summary>
    Private Sub btnRecordEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecordEnd.Click
        Dim rs, sql, msg As String

        If lstStaff.SelectedIndex < 0 Then
            MsgBox("従業員が選択されていません。")
            Exit Sub
        End If

        '前回の打刻をチェック
        rs = chkPat(1)

        Dim frm As New frmConfirmTime
        frm.lblName.Text = lstStaff.SelectedItem.ToString
        frm.lblType.Text = "退勤または外出"
        ' The same notice decides below whether a second OK/Cancel prompt appears, so a warned
        ' punch needs two confirmations.
        If Not (rs = "") Then
            If rs = "000" Then
                frm.lblNotice.Text = "出勤の打刻忘れがあります。"
            Else
                frm.lblNotice.Text = "前回の退勤が" & rs & "に打刻されています。"
            End If
        End If
        frm.ShowDialog()
        frm.Dispose()
        If frm.TimeCancel = True Then Exit Sub
        '警告がある場合、さらに確認
        If Not (rs = "") Then
            If rs = "000" Then
                msg = "出勤の打刻忘れがあります。後でタイムカード画面で出勤を修正してください。"
            Else
                msg = "前回の退勤が" & rs & "に打刻されています。再度退勤を打刻しますか？出勤忘れの場合はタイムカード画面で修正してください。"
            End If

            ' DefaultButton2 makes Cancel the default, so pressing Enter on a warning abandons the
            ' punch.
            If MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Cancel Then Exit Sub
        End If

        sql = "INSERT INTO data_RecordTime (StaffID, recordType, recordTime, recordDate) VALUES ("
        ' StaffID comes from the late-bound itemdata of the selected list entry and is spliced
        ' into the SQL text as a number.
        sql = sql & lstStaff.SelectedItem.itemdata.ToString
        sql = sql & ",1"
        ' SQL Server gets recordTime as a quoted text timestamp, while SQLite and Access get the
        ' OLE Automation date number. chkPat reads the value back the same way for each type.
        Select Case DBType
            Case DBTypes.SQLServer
                sql = sql & "," & "'" & Now.ToString & "'"
            Case Else
                sql = sql & "," & Now.ToOADate.ToString
        End Select
        '日付の処理
        If Now.Hour < intChangeDate Then
            '朝方の勤務の場合
            Select Case DBType
                Case DBTypes.SQLServer
                    sql = sql & "," & "'" & Now.AddDays(-1.0#).ToShortDateString & "'"
                Case Else
                    ' Going through the short date string drops the time of day, so the stored OA
                    ' date is a whole number, which is midnight of that day.
                    sql = sql & "," & CDate(Now.AddDays(-1.0#).ToShortDateString).ToOADate.ToString
            End Select
        Else '通常勤務
            Select Case DBType
                Case DBTypes.SQLServer
                    sql = sql & "," & "'" & Now.ToShortDateString & "'"
                Case Else
                    sql = sql & "," & CDate(Now.ToShortDateString).ToOADate.ToString
            End Select
        End If
        sql = sql + ");"

        ' The provider is chosen the same way as in chkPat and the password lookup, and everything
        ' is late-bound through Object, so one code path serves all three providers.
        Dim objcn2 As Object
        Select Case DBType
            Case DBTypes.SQLite
                objcn2 = New SQLite.SQLiteConnection
            Case DBTypes.Access
                objcn2 = New OleDb.OleDbConnection
            Case Else
                objcn2 = New SqlClient.SqlConnection
        End Select
        With objcn2
            .ConnectionString = pbl_strConnectionString

            .Open()

            Dim objCom As Object
            Select Case DBType
                Case DBTypes.SQLite
                    objCom = New SQLite.SQLiteCommand(sql, objcn2)
                Case DBTypes.Access
                    objCom = New OleDb.OleDbCommand(sql, objcn2)
                Case Else
                    objCom = New SqlClient.SqlCommand(sql, objcn2)
            End Select
            objCom.ExecuteNonQuery()
            .close()

            MsgBox("打刻登録しました")
        End With

    End Sub

    '前回の打刻をチェックする関数
    Private Function chkPat(ByVal nowPat As Integer) As String
        Dim rs As Object
        Dim sql, tstr As String
        tstr = ""
        ' The two branches differ only in how they keep one row: SQLite needs LIMIT 1, while
        ' Access and SQL Server use TOP 1.
        If DBType = DBTypes.SQLite Then '古いタイプのデータベースの場合
            sql = "SELECT recordType, recordTime FROM data_RecordTime"
            sql = sql & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            sql = sql & " AND flgDelete = 0"
            sql = sql & " ORDER BY recordTime DESC LIMIT 1"
        Else   '新しいタイプのデータベースの場合
            sql = "SELECT TOP 1 recordType, recordTime FROM data_RecordTime"
            sql = sql & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            sql = sql & " AND flgDelete = 0"
            sql = sql & " ORDER BY recordTime DESC"
        End If

        Dim objcn2 As Object
        Select Case DBType
            Case DBTypes.SQLite
                objcn2 = New SQLite.SQLiteConnection
            Case DBTypes.Access
                objcn2 = New OleDb.OleDbConnection
            Case Else
                objcn2 = New SqlClient.SqlConnection
        End Select
        With objcn2
            .ConnectionString = pbl_strConnectionString

            .Open()

            Dim objCom As Object
            Select Case DBType
                Case DBTypes.SQLite
                    objCom = New SQLite.SQLiteCommand(sql, objcn2)
                Case DBTypes.Access
                    objCom = New OleDb.OleDbCommand(sql, objcn2)
                Case Else
                    objCom = New SqlClient.SqlCommand(sql, objcn2)
            End Select

            rs = objCom.ExecuteReader

            ' Only the newest row is read. A different recordType there, such as an earlier
            ' clock-in, leaves tstr empty, so no warning is shown.
            If rs.read Then
                If CInt(rs.item("recordType")) = nowPat Then
                    Select Case DBType
                        Case DBTypes.SQLServer
                            ' This mirrors how btnRecordEnd_Click stores recordTime: a datetime on
                            ' SQL Server and an OA date number on the other databases.
                            tstr = CDate(rs.Item("recordTime")).ToString("MM月dd日HH時mm分")
                        Case Else
                            tstr = Date.FromOADate(rs.Item("recordTime")).ToString("MM月dd日HH時mm分")
                    End Select
                End If
            Else
                ' With no rows, only nowPat 1 is flagged. Any other nowPat returns "" for a staff
                ' member who has never punched.
                If nowPat = 1 Then
                    tstr = "000"
                End If
            End If

            rs.close()

            .close()
        End With

        Return tstr

    End Function

    ''' <summary>
    ''' Opens the time-card view for the selected staff member only after the login form accepts
    ''' that member's password. cmbSection must have a selected item, because its itemdata is read
    ''' without a check.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckCard.Click
        If lstStaff.SelectedIndex < 0 Then
            MsgBox("従業員が選択されていません。")
            Exit Sub
        End If

        Dim frm As New frmLogIn
        Dim rs As Object
        Dim sql As String

        frm.lblTitle.Text = ""
        ' If mst_Staff has no row for this StaffID, truePass stays "" and the login form compares
        ' against an empty password.
        frm.truePass = ""

        'ユーザー個人のパスワードを確認
        If DBType = DBTypes.Access Then
            sql = "SELECT dbname_PassWord FROM mst_Staff "
        Else
            sql = "SELECT PassWord FROM mst_Staff "
        End If

        sql = sql & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString

        Dim objcn2 As Object
        Select Case DBType
            Case DBTypes.SQLite
                objcn2 = New SQLite.SQLiteConnection
            Case DBTypes.Access
                objcn2 = New OleDb.OleDbConnection
            Case Else
                objcn2 = New SqlClient.SqlConnection
        End Select
        With objcn2
            .ConnectionString = pbl_strConnectionString
            .Open()

            Dim objCom As Object
            Select Case DBType
                Case DBTypes.SQLite
                    objCom = New SQLite.SQLiteCommand(sql, objcn2)
                Case DBTypes.Access
                    objCom = New OleDb.OleDbCommand(sql, objcn2)
                Case Else
                    objCom = New SqlClient.SqlCommand(sql, objcn2)
            End Select

            rs = objCom.ExecuteReader
            If rs.read Then
                If DBType = DBTypes.Access Then
                    frm.truePass = rs.item("dbname_PassWord")
                Else
                    frm.truePass = rs.item("PassWord")
                End If
            End If

            rs.close()
            .close()

        End With

        frm.ShowDialog()
        ' Disposed here: under Mono a login form left to the finalizer can throw there and end the program.
        frm.Dispose()
        ' loginCancel is read after Dispose. This works because it is a member of the form object,
        ' which still exists after disposal.
        If frm.loginCancel = True Then Exit Sub

        Dim frm2 As New frmChkTimeCard
        frm2.selectedStaffID = lstStaff.SelectedItem.itemdata.ToString
        frm2.selectedSectionID = cmbSection.SelectedItem.itemdata.ToString
        frm2.ShowDialog()
        frm2.Dispose()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Every launcher below sets the shared flag flgHJ to True before showing its window
        ' modally, then disposes the window when it closes.
        flgHJ = True
        Dim frm As New frmTimeCard
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        flgHJ = True
        Dim frm As New frmShiftContainer
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTodayStaff.Click
        flgHJ = True
        Dim frm As New frmTodaySaraly
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaralyList.Click
        flgHJ = True
        Dim frm As New frmSaralyList
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces the current data with data read from the legacy folder. The steps run in order:
    ''' provider check, folder check, automatic backup, purchase check, confirmation, month count,
    ''' then the import steps.
    ''' </summary>
    Private Sub btnGetOldData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetOldData.Click
        ' The import steps below open SQLiteConnection directly, so the handler stops for any
        ' DBType whose enum value is above SQLite.
        If DBType > DBTypes.SQLite Then
            MsgBox("この処理はデータベースにSQLiteを指定して行ってください")
            Exit Sub
        End If

        '旧データがない場合処理を終了
        If Directory.Exists("c:\bssift") = False Then
            MsgBox("このコンピュータには旧タイプのデータが存在しません")
            Exit Sub
        End If

        MsgBox("データの損失を防ぐために自動でバックアップを行います。")
        Me.Cursor = Cursors.WaitCursor

        ' If DBtoCSV returns anything other than True, nothing is deleted, because the else branch
        ' aborts before any import step runs.
        If DBtoCSV(False, custumFolder & "\autobcup.zip") = True Then
            Me.Cursor = Cursors.Default

            ' The purchase check runs only after a successful backup, so an unpurchased copy still
            ' writes autobcup.zip.
            If PurchaseStatus <> 0 Then
                MsgBox("この機能はソフトご購入のあとご利用いただけるようになります。")
                Exit Sub
            End If

            ' DefaultButton2 makes No the default answer for this destructive step.
            If MsgBox("この操作により、現在登録されているすべてのデータがクリアされ、以前のバージョンのBS勤務proまたは無料版のデータを読み込みます。よろしいですか？", CType(MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle)) = MsgBoxResult.Yes Then

                Using frm As New frmSelectNumber
                frm.lblTitle.Text = "旧データから取り込みタイムカードデータの期間を決めてください。0にするとタイムカードデータだけ取り込みません。"
                frm.lblUnit.Text = "ヶ月間"
                frm.ShowDialog()

                ' Exit Sub inside the Using block still disposes the form, and cancelling leaves
                ' all data untouched.
                If frm.numCancel = True Then Exit Sub

                ' getRecValue holds the number of months of time-card data to import, where 0
                ' means none. The form's label states this, and the value is read later by the
                ' import steps.
                getRecValue = frm.nudMain.Value
                End Using

                Me.Cursor = Cursors.WaitCursor
                '項目の取り込み
                getSaralyItem()
                '部門（事業所）データの取り込み
                getSection()
                '賃金計算方式
                getCalcPat()
                '締日のデータを取り込む
                getCloseDay()
                '分類データの取り込み
                getClassify()
                '労働形態データ
                getWorkPat()
                '従業員データ
                getStaff()
                '時間帯データ
                getTimeBand()
                'カレンダーデータ
                getCalendar()
                '打刻記録
                getTimeRecord()

                ' The section combo is reloaded from the rebuilt mst_Section, and it falls back to
                ' the first entry when the previous selection no longer exists.
                ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", selectedSectionID)

                If cmbSection.Items.Count > 0 And cmbSection.SelectedIndex < 0 Then
                    cmbSection.SelectedIndex = 0
                End If

                Me.Cursor = Cursors.Default

                MsgBox("処理が終了しました")
            End If

        Else

            Me.Cursor = Cursors.Default
            MsgBox("自動バックアップに失敗したので、処理を中断しました。")
        End If

    End Sub
    ''' <summary>
    ''' Deletes every salary item and inserts a fixed set of 13 rows in one batch. SalaryItemID
    ''' equals sortOrder from 1 to 13. Only item 1 has forAnyTime and forTrafic set, items 5 to 13
    ''' have forKoujo set, and items 5 to 9 also have forTax set.
    ''' </summary>
    Private Sub getSaralyItem()
        Dim sql As String
        '項目
        sql = "DELETE FROM mst_SalaryItem"
        Using cn As New SQLite.SQLiteConnection
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        Dim cm As New SQLite.SQLiteCommand(sql, cn)
        cm.ExecuteNonQuery()
        sql = "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (1,'交通費',0,0,1,1,1);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (2,'手当て1',0,0,0,0,2);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (3,'手当て2',0,0,0,0,3);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (4,'手当て3',0,0,0,0,4);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (5,'健康保険',1,1,0,0,5);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (6,'厚生年金',1,1,0,0,6);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (7,'年金基金',1,1,0,0,7);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (8,'雇用保険',1,1,0,0,8);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (9,'介護保険',1,1,0,0,9);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (10,'控除1',1,0,0,0,10);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (11,'控除2',1,0,0,0,11);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (12,'控除3',1,0,0,0,12);"
        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
        sql = sql & " VALUES (13,'控除4',1,0,0,0,13);"
        ' All 13 INSERT statements are joined with semicolons and run as one command, which the
        ' SQLite provider executes in sequence.
        cm = New SQLite.SQLiteCommand(sql, cn)
        cm.ExecuteNonQuery()
        End Using
    End Sub
    ''' <summary>
    ''' Clears mst_Section and four related tables, then rebuilds mst_Section from misena.dat. As it
    ''' goes, it fills SectionNames and SecIDs, which share the same index.
    ''' </summary>
    Private Sub getSection()
        Dim sql As String
        sql = "DELETE FROM mst_Section ;"
        sql = sql & "DELETE FROM data_SectionDate ;"
        sql = sql & "DELETE FROM data_TimeBand ;"
        sql = sql & "DELETE FROM data_AutoBalance ;"
        sql = sql & "DELETE FROM data_StaffSection2 ;"
        Using cn As New SQLite.SQLiteConnection
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        Dim cm As New SQLite.SQLiteCommand(sql, cn)
        cm.ExecuteNonQuery()
        ' The legacy files are read as code page 932 text.
        Using SRead As New StreamReader("c:\bssift\misena.dat", System.Text.Encoding.GetEncoding(932))
        Dim rs As String
        ' The file layout is one count line, then one pair of lines for each section: the name
        ' first, then the ID.
        rs = SRead.ReadLine
        ' If the count is 0, the arrays are re-dimensioned to length 0 and UBound returns -1, so
        ' the later per-section loops do nothing.
        Dim n As Integer = Int(rs)
        Dim intRec As Integer = 1
        ' ReDim (n - 1) makes n slots, which the loop fills from 0 to n-1. Later loops run to
        ' UBound and reach only these.
        ReDim SectionNames(n - 1)
        ReDim SecIDs(n - 1)
        For k As Integer = 0 To n - 1
            rs = SRead.ReadLine
            ' Double quotes, single quotes, commas and semicolons are removed because the name is
            ' spliced between single quotes in the INSERT below. The cleaned name is also what
            ' later methods use as the folder name under c:\bssift.
            Dim strSectionName As String = rs.Replace(Chr(34), "").Replace("'", "").Replace(",", "").Replace(";", "")
            SectionNames(k) = strSectionName
            rs = SRead.ReadLine
            ' Quotes and commas are stripped before the text is implicitly converted to Integer,
            ' so a line such as "12", becomes 12. Any other non-numeric text throws.
            Dim getSecId As Integer = rs.Replace(Chr(34), "").Replace(",", "")
            SecIDs(k) = getSecId
            sql = "INSERT INTO mst_Section (SectionID,SectionName,sortOrder,cutInTime,cutOutTime)"
            ' sortOrder follows file order, starting at 1. Both cut times are set to the same
            ' fixed midnight value.
            sql = sql & " VALUES (" & getSecId.ToString & ",'" & strSectionName & "'," & intRec.ToString & ",'2000/01/01 00:00:00','2000/01/01 00:00:00');"
            cm = New SQLite.SQLiteCommand(sql, cn)
            cm.ExecuteNonQuery()
            intRec = intRec + 1
        Next
        cn.Close()
        SRead.Close()
        End Using
        End Using
    End Sub
    ''' <summary>
    ''' Sets baseHowtoCalcSalary on every imported section to a single value read from tcdt.dat. If
    ''' the file is missing, the column is left as it is.
    ''' </summary>
    Private Sub getCalcPat()
        Using cn As New SQLite.SQLiteConnection
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        '賃金計算方法
        If IO.File.Exists("c:\bssift\tcdt.dat") = True Then
            Using SRead As New StreamReader("c:\bssift\tcdt.dat", System.Text.Encoding.GetEncoding(932))
            Dim cm As SQLite.SQLiteCommand
            Dim sql, rs As String
            Dim getSalary As New clsDataSplit
            'データの読み込み
            '読みとばし
            For j As Integer = 0 To 4

                For k As Integer = 0 To 3
                    rs = SRead.ReadLine
                Next
            Next
            rs = SRead.ReadLine
            For s As Integer = 0 To UBound(SecIDs)
                sql = "UPDATE mst_Section"
                ' Val returns 0 for text that does not start with a number, so a malformed line
                ' stores 0 instead of throwing.
                sql = sql & " SET baseHowtoCalcSalary = " & CInt(Val(rs)).ToString
                sql = sql & " WHERE SectionID = " & SecIDs(s).ToString
                cm = New SQLite.SQLiteCommand(sql, cn)
                cm.ExecuteNonQuery()
            Next
            SRead.Close()
            End Using
        End If
        cn.Close()
        End Using
    End Sub
    ''' <summary>
    ''' For each section, reads the first line of simebi.dat into closingDate and the first line of
    ''' kyday.dat into salaryDate, looking in the folder named after the cleaned section name. A
    ''' missing file leaves that column unchanged.
    ''' </summary>
    Private Sub getCloseDay()
        Using cn As New SQLite.SQLiteConnection
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        '賃金計算方法
        For n As Integer = 0 To UBound(SecIDs)
            '締日
            If IO.File.Exists("c:\bssift\" & SectionNames(n) & "\simebi.dat") = True Then
                Using SRead2mon As New StreamReader("c:\bssift\" & SectionNames(n) & "\simebi.dat", System.Text.Encoding.GetEncoding(932))
                Dim SalaryPat2mon As New clsDataSplit
                Dim rs2, sql2 As String
                Dim cm3 As SQLite.SQLiteCommand
                sql2 = "UPDATE mst_Section"
                rs2 = SRead2mon.ReadLine

                ' Val followed by CInt turns a line such as "20" into 20, and turns non-numeric
                ' text into 0.
                sql2 = sql2 & " SET closingDate = " & CInt(Val(rs2)).ToString
                sql2 = sql2 & " WHERE SectionID = " & SecIDs(n).ToString
                cm3 = New SQLite.SQLiteCommand(sql2, cn)
                cm3.ExecuteNonQuery()

                SRead2mon.Close()
                End Using
            End If
            '実働1ヶ月の時給計算方法
            If IO.File.Exists("c:\bssift\" & SectionNames(n) & "\kyday.dat") = True Then

                Using SRead1 As New StreamReader("c:\bssift\" & SectionNames(n) & "\kyday.dat", System.Text.Encoding.GetEncoding(932))

                Dim rs1, sql1 As String
                Dim cm2 As SQLite.SQLiteCommand
                Dim getSalary1 As New clsDataSplit


                sql1 = "UPDATE mst_Section"
                rs1 = SRead1.ReadLine

                sql1 = sql1 & " SET salaryDate = " & CInt(Val(rs1)).ToString
                sql1 = sql1 & " WHERE SectionID = " & SecIDs(n).ToString
                cm2 = New SQLite.SQLiteCommand(sql1, cn)
                cm2.ExecuteNonQuery()

                SRead1.Close()
                End Using
            End If
        Next
        cn.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Deletes all classifications, then inserts those listed in each section's jpt.dat. The layout
    ''' is a count line followed by three lines per classification: ID, name and abbreviation.
    ''' </summary>
    Private Sub getClassify()
        Dim sql As String
        sql = "DELETE FROM mst_Classify ;"
        Using cn As New SQLite.SQLiteConnection
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        Dim cm As New SQLite.SQLiteCommand(sql, cn)
        cm.ExecuteNonQuery()
        Dim intRec, intRec2 As Integer
        ' intRec runs on across all sections. For example, if section A lists 2 classifications
        ' and section B lists 3, they receive sortOrder 1 to 5, and ClassifyIDs ends with 5
        ' entries in the same order.
        intRec = 1
        For i As Integer = 0 To UBound(SecIDs)

            If IO.File.Exists("c:\bssift\" & SectionNames(i) & "\jpt.dat") = True Then

                Using SRead2 As New StreamReader("c:\bssift\" & SectionNames(i) & "\jpt.dat", System.Text.Encoding.GetEncoding(932))
                Dim SalaryPat2 As New clsDataSplit
                Dim rs2 As String
                rs2 = SRead2.ReadLine
                ' CInt throws on a non-numeric count or ID line, which stops the import partway
                ' through.
                intRec2 = CInt(rs2)
                For j As Integer = 0 To intRec2 - 1
                    sql = "INSERT INTO mst_Classify (SectionID,ClassifyID,ClassifyName,abbreviation,sortOrder)"
                    sql = sql & " VALUES (" & SecIDs(i).ToString
                    rs2 = SRead2.ReadLine
                    Dim getClassifyID As Integer = CInt(rs2)
                    sql = sql & "," & getClassifyID.ToString
                    ' ReDim Preserve grows ClassifyIDs by one slot for each row, so index intRec -
                    ' 1 matches that row's sortOrder. If no file yields any rows, ClassifyIDs
                    ' keeps its earlier contents.
                    ReDim Preserve ClassifyIDs(intRec - 1)
                    ClassifyIDs(intRec - 1) = getClassifyID
                    rs2 = SRead2.ReadLine
                    Dim strClassifyName As String = rs2
                    ' The name and abbreviation are passed as parameters, so unlike section names
                    ' they are stored exactly as read, quotes included.
                    sql = sql & ",@ClassifyName"
                    rs2 = SRead2.ReadLine
                    sql = sql & ",@abbreviation," & intRec.ToString & ");"

                    cm = New SQLite.SQLiteCommand(sql, cn)
                    cm.Parameters.AddWithValue("@ClassifyName", strClassifyName)
                    cm.Parameters.AddWithValue("@abbreviation", rs2)
                    cm.ExecuteNonQuery()
                    intRec = intRec + 1
                Next
                SRead2.Close()
                End Using
            End If

        Next
        cn.Close()
        End Using
    End Sub

End Class
