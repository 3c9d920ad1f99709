' Handles the schedule form's print button: a selection dialog picks printing or CSV export and a
' mode, and the chosen branch queries the schedule database and hands the rows to a print class or
' writes them to a file. The print modes first match the saved printer, paper and tray names
' against the installed printer to get zero-based indexes. They then fill a DataSet for the period
' indicateData to lastDay, set column and header fields, read the company name and call printSlip.
' The database provider is picked each time from DBType, and the query results go through the
' form-level dataAdapter.
Option Strict Off
Option Explicit On

Imports ICSharpCode.SharpZipLib.Zip
Imports System.Drawing.Printing

Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' OutState picks the mode: below zero is cancel, 1 and 2 are handled, and any other value
    ''' falls through both Select blocks and does nothing. forCSV picks printing or CSV export.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim frm As New frmPrintSelectForSchedule
        ' These are declared as Object so that one variable can hold a connection, command or
        ' reader from any of the three providers. Their members are late-bound, which depends on
        ' Option Strict Off.
        Dim cmd, dt, cn As Object
        Dim StrSql As String
        Dim dr As DataRow()

        frm.ShowDialog()

        ' A negative OutState means the dialog was cancelled, so nothing is queried or printed.
        If frm.OutState < 0 Then
            Exit Sub
        End If

        If frm.forCSV = False Then
            Select Case frm.OutState
                Case 1

                    Dim prnst As New clsPrintSchedule
                    Dim resultOfFind As Boolean = False
                    ' Both indexes stay -1 unless the saved printer exists and its paper size
                    ' matches. The tray index also stays -1 unless the tray matches too.
                    prnst.doPrinterPaperNo = -1
                    prnst.doPrinterTrayNo = -1
                    '設定されているプリンタがあり、そのプリンタは使用可能かを確認

                    resultOfFind = False

                    ' The saved printer name must equal an installed printer name exactly,
                    ' including case, or no paper or tray index is set.
                    For Each sPnm In System.Drawing.Printing.PrinterSettings.InstalledPrinters

                        '検索するプリンタ名と、現実に存在するプリンタ名が一致すればOK
                        If pbl_printerName = sPnm Then
                            resultOfFind = True
                            Exit For
                        End If
                    Next

                    '見つかったのであればパラメータを設定
                    If resultOfFind = True Then

                        resultOfFind = False
                        ' N counts the entries skipped before a match, so it ends as the
                        ' zero-based position. If the saved size is the third entry in PaperSizes,
                        ' N is 2.
                        Dim N As Integer = 0

                        '印刷文書名をセット（PrintDocumentオブジェクトを作成）
                        Dim pd As New PrintDocument()

                        ' Setting PrinterName makes PaperSizes and PaperSources list that
                        ' printer's entries rather than the default printer's.
                        pd.PrinterSettings.PrinterName = pbl_printerName

                        '用紙サイズの設定
                        For Each p As PaperSize In pd.PrinterSettings.PaperSizes

                            '指定がある場合

                            If pbl_printerPaperSize = p.PaperName Then
                                resultOfFind = True
                                Exit For
                            End If
                            ' N is incremented only after a miss, so when Exit For runs it holds
                            ' the matching entry's index. If no entry matches, resultOfFind stays
                            ' False and N is not used.
                            N = N + 1
                        Next

                        ' The tray is searched only when the paper size matched. A missing paper
                        ' size leaves the tray index at -1 even if the tray exists.
                        If resultOfFind = True Then
                            resultOfFind = False
                            prnst.doPrinterPaperNo = N

                            'トレイの設定
                            N = 0
                            ' N was reset to 0 above, so the tray index counts from the start of
                            ' PaperSources in the same way as the paper index.
                            For Each r As PaperSource In pd.PrinterSettings.PaperSources
                                ' The tray name must match pbl_printerTray exactly, as the
                                ' paper size above does.
                                If r.SourceName = pbl_printerTray Then
                                    resultOfFind = True
                                    Exit For
                                End If
                                N = N + 1
                            Next

                            If resultOfFind = True Then

                                prnst.doPrinterTrayNo = N

                            End If

                        End If

                    End If

                    ' The INNER JOIN drops schedule rows whose staff is not in mst_Staff. The LEFT
                    ' OUTER JOIN keeps rows whose pattern is missing, with WorkPatName left null.
                    ' Each join is nested in parentheses, as Access requires for more than one
                    ' join.
                    StrSql = "SELECT data_Schedule.entryDate, data_Schedule.startTime, data_Schedule.endTime, data_Schedule.WorkPatID "
                    StrSql = StrSql & ", mst_Staff.StaffID, mst_Staff.StaffName, mst_WorkPat.WorkPatName"
                    StrSql = StrSql & " FROM ((data_Schedule"
                    StrSql = StrSql & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID)"
                    StrSql = StrSql & " LEFT OUTER JOIN mst_WorkPat ON mst_WorkPat.WorkPatID = data_Schedule.WorkPatID)"
                    ' The section filter uses the itemdata of the selected combo item, so a
                    ' section must be selected before printing.
                    StrSql = StrSql & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString

                    ' Index 0 of cmbClass is treated as no classification filter. Only later
                    ' entries add the ClassifyID condition.
                    If cmbClass.SelectedIndex > 0 Then
                        StrSql = StrSql & " AND mst_Staff.ClassifyID = " & cmbClass.SelectedItem.itemdata.ToString
                    End If

                    ' When DBType is 2, dates are compared as quoted date strings. Any other
                    ' DBType compares them as OLE Automation day numbers. The upper bound is the
                    ' day after lastDay with a strict "<", so entries at any time on lastDay are
                    ' included: if lastDay is day number D, the range ends just before D+1.
                    Select Case DBType
                        Case Is = 2
                            StrSql = StrSql & " AND data_Schedule.entryDate >= '" + indicateData.ToString + "'"
                            StrSql = StrSql & " AND data_Schedule.entryDate < '" + lastDay.AddDays(1).ToString + "'"
                        Case Else
                            StrSql = StrSql & " AND data_Schedule.entryDate >= " & indicateData.ToOADate.ToString
                            StrSql = StrSql & " AND data_Schedule.entryDate < " & lastDay.AddDays(1).ToOADate.ToString
                    End Select

                    ' Rows are sorted by date first and staff order second, which groups the print
                    ' by day. The by-staff mode below reverses this order.
                    StrSql = StrSql & " ORDER BY data_Schedule.entryDate, mst_Staff.sortOrder"

                    '最終日まで範囲を伸ばす
                    Select Case DBType
                        ' DBType 0 selects SQLite, 1 selects Access, and any other value selects
                        ' SQL Server. The adapter opens and closes its own connection during Fill.
                        Case 0      'SQLITE
                            dataAdapter = New System.Data.SQLite.SQLiteDataAdapter(StrSql, pbl_strConnectionString)
                        Case 1     'Access
                            dataAdapter = New System.Data.OleDb.OleDbDataAdapter(StrSql, pbl_strConnectionString)
                        Case Else       'SQL Server
                            dataAdapter = New System.Data.SqlClient.SqlDataAdapter(StrSql, pbl_strConnectionString)
                    End Select

                    ' A new DataSet is made for each print. Fill puts the query result in its
                    ' first table, which the print object reads through dtsPrint.
                    prnst.dtsPrint = New DataSet
                    dataAdapter.fill(prnst.dtsPrint)

                    ' The count must match the array bounds set by ReDim. Name must equal a column
                    ' name from the SELECT above, and HjName is the header label that goes with
                    ' it.
                    prnst.HyoujiItemSuu = 7
                    ReDim prnst.HyoujiItem(0 To prnst.HyoujiItemSuu - 1)

                    prnst.HyoujiItem(0).Name = "entryDate"
                    prnst.HyoujiItem(1).Name = "StaffName"
                    prnst.HyoujiItem(2).Name = "startTime"
                    prnst.HyoujiItem(3).Name = "endTime"
                    prnst.HyoujiItem(4).Name = "WorkPatName"
                    prnst.HyoujiItem(5).Name = "StaffID"
                    prnst.HyoujiItem(6).Name = "WorkPatID"

                    ' entryDate, StaffID and WorkPatID keep their column names as labels. The
                    ' other three columns get Japanese headers: staff name, start time, end time
                    ' and work pattern.
                    prnst.HyoujiItem(0).HjName = "entryDate"
                    prnst.HyoujiItem(1).HjName = "従業員名"
                    prnst.HyoujiItem(2).HjName = "開始時間"
                    prnst.HyoujiItem(3).HjName = "終了時間"
                    prnst.HyoujiItem(4).HjName = "勤務パターン"
                    prnst.HyoujiItem(5).HjName = "StaffID"
                    prnst.HyoujiItem(6).HjName = "WorkPatID"

                    '会社名の読み込み
                    StrSql = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社名';"

                    ' A separate connection is opened here because the adapter above does not keep
                    ' one open. The company name is looked up by its key in base_Basic.
                    Select Case DBType
                        Case 0      'SQLITE
                            cn = New System.Data.SQLite.SQLiteConnection
                        Case 1      'Access
                            cn = New System.Data.OleDb.OleDbConnection
                        Case Else       'SQL Server
                            cn = New System.Data.SqlClient.SqlConnection
                    End Select

                    cn.ConnectionString = pbl_strConnectionString
                    cn.Open()

                    Select Case DBType
                        Case 0      'SQLITE
                            cmd = New System.Data.SQLite.SQLiteCommand(StrSql, cn)
                        Case 1      'Access
                            cmd = New System.Data.OleDb.OleDbCommand(StrSql, cn)
                        Case Else       'SQL Server
                            cmd = New System.Data.SqlClient.SqlCommand(StrSql, cn)
                    End Select

                    'Recordsetオブジェクトと
                    '    Commandオブジェクトの作成
                    dt = cmd.ExecuteReader
                    ' Only the first matching row is read. If base_Basic has no company-name row,
                    ' CompanyName is not assigned here.
                    If dt.HasRows = True Then
                        dt.Read()           '１行目へ読み込む
                        prnst.CompanyName = dt.Item("ItemValue")

                    End If
                    ' The reader is closed before its connection. A connection still serving an
                    ' open reader cannot be reused for another command.
                    dt.Close()
                    cn.close()

                    ' The section name comes from the combo item's ToString, while the query above
                    ' used its itemdata ID.
                    prnst.SectionName = cmbSection.SelectedItem.ToString

                    '印刷タイトルを設定
                    prnst.printTitle = "勤務予定表"

                    ' The "/" in the custom format is the culture's date separator. The period is
                    ' shown as first day, a wave dash, then last day.
                    prnst.ShiftDate = indicateData.ToString("yyyy/MM/dd") + "～" + lastDay.ToString("yyyy/MM/dd")

                    prnst.YokoMuki = False      'False:縦、True:横
                    ' A False result from printSlip only shows a failure message. The DataSet is
                    ' disposed in either case.
                    If prnst.printSlip() = False Then
                        MsgBox("印刷に失敗しました")
                    End If
                    prnst.dtsPrint.Dispose()

                ' Mode 2 prints the schedule grouped by staff. It first asks for a staff member
                ' within the selected section.
                Case 2

                    Dim frmssbs As New frmSelectStaff
                    ' The staff dialog is limited to the section chosen on this form, through its
                    ' itemdata ID.
                    frmssbs.selectedSectionID = cmbSection.SelectedItem.itemdata

                    frmssbs.ShowDialog()

                    ' yameta True means the staff dialog was closed without a choice, so nothing
                    ' is printed.
                    If frmssbs.yameta = True Then
                        Exit Sub
                    End If

                    ' The printer, paper and tray lookup repeats mode 1 for the by-staff print
                    ' class. A change to one copy must be made in the other as well.
                    Dim prnst As New clsPrintScheduleByStaff
                    Dim resultOfFind As Boolean = False
                    prnst.doPrinterPaperNo = -1
                    prnst.doPrinterTrayNo = -1
                    '設定されているプリンタがあり、そのプリンタは使用可能かを確認

                    resultOfFind = False

                    For Each sPnm In System.Drawing.Printing.PrinterSettings.InstalledPrinters

                        '検索するプリンタ名と、現実に存在するプリンタ名が一致すればOK
                        If pbl_printerName = sPnm Then
                            resultOfFind = True
                            Exit For
                        End If
                    Next

                    '見つかったのであればパラメータを設定
                    If resultOfFind = True Then

                        resultOfFind = False
                        Dim N As Integer = 0

                        '印刷文書名をセット（PrintDocumentオブジェクトを作成）
                        Dim pd As New PrintDocument()

                        pd.PrinterSettings.PrinterName = pbl_printerName

                        '用紙サイズの設定
                        For Each p As PaperSize In pd.PrinterSettings.PaperSizes

                            '指定がある場合

                            If pbl_printerPaperSize = p.PaperName Then
                                resultOfFind = True
                                Exit For
                            End If
                            N = N + 1
                        Next

                        If resultOfFind = True Then
                            resultOfFind = False
                            prnst.doPrinterPaperNo = N

                            'トレイの設定
                            N = 0
                            For Each r As PaperSource In pd.PrinterSettings.PaperSources
                                If r.SourceName = pbl_printerTray Then
                                    resultOfFind = True
                                    Exit For
                                End If
                                N = N + 1
                            Next

                            If resultOfFind = True Then

                                prnst.doPrinterTrayNo = N

                            End If

                        End If

                    End If

                    StrSql = "SELECT data_Schedule.entryDate, data_Schedule.startTime, data_Schedule.endTime, data_Schedule.WorkPatID "
                    StrSql = StrSql & ", mst_Staff.StaffID, mst_Staff.StaffName, mst_WorkPat.WorkPatName"
                    StrSql = StrSql & " FROM ((data_Schedule"
                    StrSql = StrSql & " INNER JOIN mst_Staff ON mst_Staff.StaffID = data_Schedule.StaffID)"
                    StrSql = StrSql & " LEFT OUTER JOIN mst_WorkPat ON mst_WorkPat.WorkPatID = data_Schedule.WorkPatID)"
                    ' A selectedStaffID of 0 means all staff in the section, with the optional
                    ' classification filter. Any other ID restricts the rows to that one staff
                    ' member and ignores section and classification.
                    If frmssbs.selectedStaffID = 0 Then
                        StrSql = StrSql & " WHERE mst_Staff.SectionID = " & cmbSection.SelectedItem.itemdata.ToString

                        If cmbClass.SelectedIndex > 0 Then
                            StrSql = StrSql & " AND mst_Staff.ClassifyID = " & cmbClass.SelectedItem.itemdata.ToString
                        End If
                    Else
                        StrSql = StrSql & " WHERE mst_Staff.StaffID = " & frmssbs.selectedStaffID.ToString
                    End If

                    Select Case DBType
                        Case Is = 2
                            StrSql = StrSql & " AND data_Schedule.entryDate >= '" + indicateData.ToString + "'"
                            StrSql = StrSql & " AND data_Schedule.entryDate < '" + lastDay.AddDays(1).ToString + "'"
                        Case Else
                            StrSql = StrSql & " AND data_Schedule.entryDate >= " & indicateData.ToOADate.ToString
                            StrSql = StrSql & " AND data_Schedule.entryDate < " & lastDay.AddDays(1).ToOADate.ToString
                    End Select

                    ' Rows are sorted by staff order first and then by date, so each person's days
                    ' come out together.
                    StrSql = StrSql & " ORDER BY mst_Staff.sortOrder, data_Schedule.entryDate"

                    '最終日まで範囲を伸ばす
                    Select Case DBType
                        Case 0      'SQLITE
                            dataAdapter = New System.Data.SQLite.SQLiteDataAdapter(StrSql, pbl_strConnectionString)
                        Case 1     'Access
                            dataAdapter = New System.Data.OleDb.OleDbDataAdapter(StrSql, pbl_strConnectionString)
                        Case Else       'SQL Server
                            dataAdapter = New System.Data.SqlClient.SqlDataAdapter(StrSql, pbl_strConnectionString)
                    End Select

                    prnst.dtsPrint = New DataSet
                    dataAdapter.fill(prnst.dtsPrint)

                    prnst.HyoujiItemSuu = 7
                    ReDim prnst.HyoujiItem(0 To prnst.HyoujiItemSuu - 1)

                    prnst.HyoujiItem(0).Name = "entryDate"
                    prnst.HyoujiItem(1).Name = "StaffName"
                    prnst.HyoujiItem(2).Name = "startTime"
                    prnst.HyoujiItem(3).Name = "endTime"
                    prnst.HyoujiItem(4).Name = "WorkPatName"
                    prnst.HyoujiItem(5).Name = "StaffID"
                    prnst.HyoujiItem(6).Name = "WorkPatID"

                    prnst.HyoujiItem(0).HjName = "entryDate"
                    prnst.HyoujiItem(1).HjName = "従業員名"
                    prnst.HyoujiItem(2).HjName = "開始時間"
                    prnst.HyoujiItem(3).HjName = "終了時間"
                    prnst.HyoujiItem(4).HjName = "勤務パターン"
                    prnst.HyoujiItem(5).HjName = "StaffID"
                    prnst.HyoujiItem(6).HjName = "WorkPatID"

                    '会社名の読み込み
                    StrSql = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社名';"

                    Select Case DBType
                        Case 0      'SQLITE
                            cn = New System.Data.SQLite.SQLiteConnection
                        Case 1      'Access
                            cn = New System.Data.OleDb.OleDbConnection
                        Case Else       'SQL Server
                            cn = New System.Data.SqlClient.SqlConnection
                    End Select

                    cn.ConnectionString = pbl_strConnectionString
                    cn.Open()

                    Select Case DBType
                        Case 0      'SQLITE
                            cmd = New System.Data.SQLite.SQLiteCommand(StrSql, cn)
                        Case 1      'Access
                            cmd = New System.Data.OleDb.OleDbCommand(StrSql, cn)
                        Case Else       'SQL Server
                            cmd = New System.Data.SqlClient.SqlCommand(StrSql, cn)
                    End Select

                    'Recordsetオブジェクトと
                    '    Commandオブジェクトの作成
                    dt = cmd.ExecuteReader
                    If dt.HasRows = True Then
                        dt.Read()           '１行目へ読み込む
                        prnst.CompanyName = dt.Item("ItemValue")

                    End If
                    dt.Close()
                    cn.close()

                    prnst.SectionName = cmbSection.SelectedItem.ToString

                    '印刷タイトルを設定
                    prnst.printTitle = "勤務予定表"

                    prnst.ShiftDate = indicateData.ToString("yyyy/MM/dd") + "～" + lastDay.ToString("yyyy/MM/dd")

                    prnst.YokoMuki = False      'False:縦、True:横
                    If prnst.printSlip() = False Then
                        MsgBox("印刷に失敗しました")
                    End If
                    prnst.dtsPrint.Dispose()

                    ' Mode 2 returns here. Mode 1 reaches the end of the Select and leaves by the
                    ' end of the Sub.
                    Exit Sub
            End Select

        ElseIf frm.forCSV = True Then
            Select Case frm.OutState
                ' Only mode 1 has a CSV export. A CSV request with mode 2 matches no Case and does
                ' nothing.
                Case 1
                    Dim sfd As New SaveFileDialog
                    Dim sCsvLine As String

                    '[ファイルの種類]に表示される選択肢を指定する
                    sfd.DefaultExt = ".csv"
                    ' The filter lists only .csv. DefaultExt adds that extension when the user
                    ' types a name without one.
                    sfd.Filter = "csvファイル(*.csv)|*.csv"
                    sfd.FilterIndex = 1


                    'ダイアログを表示する
                    If sfd.ShowDialog() = DialogResult.Cancel Then
                        '何もしない
                        Return
                    End If

                    ' If the dialog returns OK with an empty name, a message is shown and the
                    ' export stops.
                    If sfd.FileName = "" Then
                        MsgBox("書き出しファイルが指定されていません")
                        Exit Sub
                    End If

                    ' The wait cursor is set back to the default on both exits below: after the
                    ' file is written, or at the message at the end.
                    Me.Cursor = Cursors.WaitCursor

                    ' For each staff member and pattern, this counts the schedule entries in the
                    ' period. With GROUP BY StaffID, WorkPatID, each pair has at most one row, so
                    ' dr(0) below is the only match. COUNT(WorkPatID) counts only non-null values.
                    StrSql = "     SELECT StaffID, WorkPatID, COUNT(WorkPatID) AS CntPat"
                    StrSql = StrSql & "      FROM data_Schedule"

                    Select Case DBType
                        Case Is = 2
                            ' This branch builds dates with ToShortDateString, while the print
                            ' queries use ToString. The range still ends just before the day after
                            ' lastDay.
                            StrSql = StrSql & " WHERE entryDate >= '" + indicateData.ToShortDateString + "'"
                            StrSql = StrSql & " AND entryDate < '" + lastDay.AddDays(1).ToShortDateString + "'"
                        Case Else
                            StrSql = StrSql & " WHERE entryDate >= " & indicateData.ToOADate.ToString
                            StrSql = StrSql & " AND entryDate < " & lastDay.AddDays(1).ToOADate.ToString
                    End Select

                    StrSql = StrSql & " GROUP BY StaffID, WorkPatID"

                    Select Case DBType
                        Case 0      'SQLITE
                            dataAdapter = New System.Data.SQLite.SQLiteDataAdapter(StrSql, pbl_strConnectionString)
                        Case 1     'Access
                            dataAdapter = New System.Data.OleDb.OleDbDataAdapter(StrSql, pbl_strConnectionString)
                        Case Else       'SQL Server
                            dataAdapter = New System.Data.SqlClient.SqlDataAdapter(StrSql, pbl_strConnectionString)
                    End Select

                    Dim ptdbsa As New DataSet
                    ' ptdbsa keeps all counts in memory, so the loop over staff below can filter
                    ' them with DataTable.Select instead of running another query.
                    dataAdapter.fill(ptdbsa)

                    '先にシフトの種類のタイトルを作成
                    If csv_SqlStr <> "" Then
                        ' The header has the visible csv_HyoujiItem labels, then one column per
                        ' cmbPat item, then a final column labelled "他" (other). Every field is
                        ' quoted and followed by a comma, so each line ends with a trailing comma.
                        sCsvLine = ""
                        For i = 0 To csv_HyoujiItemSuu - 1
                            If csv_HyoujiItem(i).Hyouji = True Then
                                sCsvLine = sCsvLine & """" & csv_HyoujiItem(i).HjName & ""","
                            End If
                        Next

                        ' Pattern columns follow the combo's order. The data loop below walks
                        ' cmbPat in the same order, so the counts line up under their headers.
                        For i = 0 To cmbPat.Items.Count - 1
                            sCsvLine = sCsvLine & """" & cmbPat.Items(i).name & ""","
                        Next
                        sCsvLine = sCsvLine & """他"","

                        ' Write adds no line break of its own, so each record ends with vbCrLf
                        ' here.
                        sCsvLine = sCsvLine & vbCrLf

                        ' Output mode creates or empties the file for the header, and the body is
                        ' then appended in Shift_JIS (code page 932), as FileOpen writes on Japanese
                        ' Windows. File number 1 must not already be open elsewhere.
                        FileOpen(1, sfd.FileName, OpenMode.Output)
                        FileClose(1)

                        ' The True argument opens the writer in append mode after the truncating
                        ' FileOpen/FileClose above. Code page 932 is Shift_JIS, which keeps the
                        ' Japanese headers readable by tools that expect it.
                        Dim sw As New System.IO.StreamWriter(sfd.FileName, True, System.Text.Encoding.GetEncoding(932))
                        sw.Write(sCsvLine)

                        'Recordsetオブジェクトと
                        '    Commandオブジェクトの作成
                        Select Case DBType
                            Case 0      'SQLITE
                                cn = New System.Data.SQLite.SQLiteConnection
                            Case 1      'Access
                                cn = New System.Data.OleDb.OleDbConnection
                            Case Else       'SQL Server
                                cn = New System.Data.SqlClient.SqlConnection
                        End Select

                        cn.ConnectionString = pbl_strConnectionString
                        cn.Open()

                        Select Case DBType
                            Case 0      'SQLITE
                                cmd = New System.Data.SQLite.SQLiteCommand(csv_SqlStr, cn)
                            Case 1      'Access
                                cmd = New System.Data.OleDb.OleDbCommand(csv_SqlStr, cn)
                            Case Else       'SQL Server
                                cmd = New System.Data.SqlClient.SqlCommand(csv_SqlStr, cn)
                        End Select
                        ' csv_SqlStr must return a StaffID column and every column named by
                        ' csv_HyoujiItem. dt.Item throws if a visible item's column is missing.
                        dt = cmd.ExecuteReader

                        Do While dt.Read()
                            Dim intStaffID As Integer
                            ' The StaffID of each row selects that person's counts in ptdbsa
                            ' further down.
                            intStaffID = dt.item("StaffID")
                            sCsvLine = ""
                            For i = 0 To csv_HyoujiItemSuu - 1
                                If csv_HyoujiItem(i).Hyouji = True Then
                                    ' Only item 0 is written as text. Visible items after it are
                                    ' read as pattern IDs: Val of a non-numeric value gives 0,
                                    ' which writes "(他". A positive ID such as 3 is written
                                    ' through mapTypeAbr(3), and a negative one becomes an empty
                                    ' field.
                                    If i > 0 Then
                                        If CInt(Val(dt.Item(csv_HyoujiItem(i).Name))) = 0 Then
                                            sCsvLine = sCsvLine & """(他"","
                                        Else
                                            If CInt(Val(dt.Item(csv_HyoujiItem(i).Name))) > 0 Then
                                                sCsvLine = sCsvLine & """" & mapTypeAbr(Val(dt.Item(csv_HyoujiItem(i).Name))) & ""","
                                            Else
                                                sCsvLine = sCsvLine & """"","
                                            End If
                                        End If
                                    Else
                                        ' Embedded quotes are doubled to keep the CSV field valid,
                                        ' so a value a"b is written as "a""b".
                                        sCsvLine = sCsvLine & """" & dt.Item(csv_HyoujiItem(i).Name).ToString().Replace("""", """""") & ""","
                                    End If
                                End If
                            Next

                            For i = 0 To cmbPat.Items.Count - 1
                                ' The filter combines this staff ID with the pattern's itemdata,
                                ' for example "StaffID = 12 AND WorkPatID = 4". When no row
                                ' matches, the staff member had no entries of that pattern and the
                                ' field is left empty.
                                dr = ptdbsa.Tables(0).Select("StaffID = " + intStaffID.ToString + " AND WorkPatID = " + cmbPat.Items(i).itemdata.ToString)
                                If dr.Length > 0 Then
                                    sCsvLine = sCsvLine & """" & dr(0).Item("CntPat") & ""","
                                Else
                                    sCsvLine = sCsvLine & """"","
                                End If

                            Next

                            '日付0の行を作成
                            dr = ptdbsa.Tables(0).Select("StaffID = " + intStaffID.ToString + " AND WorkPatID = 0")
                            ' The count of entries with WorkPatID 0 goes into the final "他"
                            ' column, matching the last header field.
                            If dr.Length > 0 Then
                                sCsvLine = sCsvLine & """" & dr(0).Item("CntPat") & ""","
                            Else
                                sCsvLine = sCsvLine & """"","
                            End If
                            '日付0の行を作成　ここまで

                            sCsvLine = sCsvLine & vbCrLf

                            ' Each staff member's line is written as soon as it is built, so
                            ' nothing is kept in memory between rows.
                            sw.Write(sCsvLine)
                        Loop
                        ' Closing the writer flushes the buffered text to the file. It is closed
                        ' before the reader and connection, and only on this successful path.
                        sw.Close()

                        dt.Close()
                        cn.Close()

                        Me.Cursor = Cursors.Default
                        MsgBox("ファイルを作成しました")

                        Exit Sub
                    End If

                    ' When csv_SqlStr is empty, nothing is written to the chosen file and a
                    ' not-yet-implemented message is shown instead. The dialog and the count query
                    ' have already run by this point.
                    Me.Cursor = Cursors.Default
                    MsgBox("この部分はまだ未作成です")

            End Select

        End If

    End Sub

End Class
