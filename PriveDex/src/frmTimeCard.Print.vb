' Prints or exports the time card data for the staff member chosen in lstStaff, depending on what
' frmPrintSelectForTimeCard returns. For a printed slip, a first query lists that person's salary
' items for the period ending lastDay, and a second query is then built with one SI column per
' item, so it can only be assembled after the first has been read. Its result is loaded into a
' clsPrintRecipt, together with a HyoujiItem layout whose indices rely on the item counts idx1 and
' idx2. The Dakoku print instead copies every grdTimeCard cell into a string table for
' clsPrintDakokuByStaff. The CSV option writes grdTimeCard to a file. Every branch reads state
' kept on the form: DBType, pbl_strConnectionString, lastDay, indicateData, flgSaralyMeisaiAru and
' the shared dataAdapter.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports System.Windows.Forms
Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything runs on the UI thread inside this handler, and each database step opens and
    ''' closes its own adapter or connection before the next one starts.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim dFrm As New frmPrintSelectForTimeCard

        dFrm.ShowDialog()

        ' A negative OutState ends the handler with nothing printed or written, so closing the
        ' dialog without a choice is harmless.
        If dFrm.OutState < 0 Then
            Exit Sub
        End If
        ' forCSV selects between printing (False) and writing a CSV file (True);
        ' flgSaralyMeisaiAru is checked only on the print side, so CSV output is possible before
        ' that flag is set.
        If dFrm.forCSV = False Then

            ' This check runs before the Select Case, so it blocks both the slip print and the
            ' Dakoku print.
            If flgSaralyMeisaiAru = False Then
                MsgBox("給料を確定していないと印刷できません")
                Exit Sub
            End If
            Select Case dFrm.OutState
                Case enmPrintOutType.ptoSlip            '給与支払明細書
                    Dim oclsPrint As New clsPrintRecipt

                    ' Both indices start at -1 and keep that value whenever the printer, paper
                    ' size or tray lookup below finds no match.
                    oclsPrint.doPrinterPaperNo = -1
                    oclsPrint.doPrinterTrayNo = -1
                    Dim flgOK As Boolean = False

                    ' The configured printer name has to equal an installed printer name exactly;
                    ' under Option Strict Off the Object-to-String comparison is resolved at run
                    ' time, and with no match the paper and tray searches are skipped entirely.
                    For Each ss As Object In Printing.PrinterSettings.InstalledPrinters
                        If pbl_printerName = ss Then
                            flgOK = True
                            Exit For
                        End If
                    Next
                    If flgOK Then
                        flgOK = False
                        ' idx counts the PaperSizes entries before the matching one; for example,
                        ' if pbl_printerPaperSize is the third entry, the loop exits with idx = 2.
                        Dim idx As Integer = 0
                        Dim doPrintDoc As New PrintDocument

                        doPrintDoc.PrinterSettings.PrinterName = pbl_printerName
                        For Each psize As PaperSize In doPrintDoc.PrinterSettings.PaperSizes
                            If pbl_printerPaperSize = psize.PaperName Then
                                flgOK = True
                                Exit For
                            Else
                                idx = idx + 1
                            End If
                        Next
                        ' Without a paper match, idx has reached the collection count and is
                        ' discarded, and the tray search is also skipped, so a valid tray on its
                        ' own never gets stored.
                        If flgOK = True Then
                            flgOK = False
                            oclsPrint.doPrinterPaperNo = idx
                            ' idx is reset because the tray position is counted the same way, from
                            ' zero, over PaperSources.
                            idx = 0
                            For Each psize As PaperSource In doPrintDoc.PrinterSettings.PaperSources
                                ' The tray name must match pbl_printerTray exactly, as the paper
                                ' name does.
                                If psize.SourceName = pbl_printerTray Then
                                    flgOK = True
                                    Exit For
                                Else
                                    idx = idx + 1
                                End If
                            Next
                            If flgOK = True Then
                                ' The tray index is stored only when a tray name matched;
                                ' otherwise doPrinterTrayNo stays -1 while doPrinterPaperNo may
                                ' already be set.
                                oclsPrint.doPrinterTrayNo = idx
                            End If
                        End If
                    End If

                    Dim dtsPeople As DataSet

                    ' The first query returns the distinct non-deleted salary items that the
                    ' selected staff member has with forBaseFlg 0 on lastDay; its rows fix which
                    ' SI columns the second query selects and how many HyoujiItem slots are
                    ' needed.
                    Dim stSQL As String = "SELECT DISTINCT data_SalaryForItem.SalaryItemID, mst_SalaryItem.SalaryItemName, mst_SalaryItem.forKoujo"
                    stSQL = stSQL & " FROM data_SalaryForItem"
                    stSQL = stSQL & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
                    stSQL = stSQL & " WHERE data_SalaryForItem.forBaseFlg = 0 "
                    ' itemdata is reached late-bound on the selected list item, so lstStaff must
                    ' have a selection when the button is clicked.
                    stSQL = stSQL & " AND data_SalaryForItem.StaffID = " & lstStaff.SelectedItem.itemdata.ToString
                    stSQL = stSQL & " AND mst_SalaryItem.flgDelete = 0"
                    ' SQL Server compares appDate with lastDay as text, while SQLite and Access
                    ' compare it with the OLE Automation day number; any time part on lastDay adds
                    ' a fraction (6:00 adds 0.25), so the stored value must carry the same time
                    ' part to be equal.
                    Select Case DBType
                        Case DBTypes.SQLServer
                            stSQL = stSQL & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                        Case Else
                            stSQL = stSQL & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
                    End Select
                    ' The adapter class follows DBType, with SQL Server as the fallback for any
                    ' other value; dataAdapter is used late-bound and is reused for the second
                    ' query.
                    Select Case DBType
                        Case DBTypes.SQLite
                            dataAdapter = New SQLiteDataAdapter(stSQL, pbl_strConnectionString)
                        Case DBTypes.Access
                            dataAdapter = New OleDbDataAdapter(stSQL, pbl_strConnectionString)
                        Case Else
                            dataAdapter = New SqlClient.SqlDataAdapter(stSQL, pbl_strConnectionString)
                    End Select
                    dtsPeople = New DataSet
                    ' Fill opens and closes the connection itself and puts the rows in Tables(0),
                    ' which the later Select calls read.
                    dataAdapter.fill(dtsPeople)


                    ' The second query starts with the fixed columns and returns the
                    ' data_ReciptSaraly row of the selected staff member for the closing date.
                    stSQL = "SELECT mst_Staff.StaffID, mst_Staff.StaffName"
                    stSQL = stSQL & ", data_ReciptSaraly.totalDays"
                    stSQL = stSQL & ", data_ReciptSaraly.totalHours"
                    stSQL = stSQL & ", data_ReciptSaraly.BaseSaraly"
                    stSQL = stSQL & ", data_ReciptSaraly.ZoneUpSaraly"
                    stSQL = stSQL & ", data_ReciptSaraly.HolydayUpSaraly"
                    stSQL = stSQL & ", data_ReciptSaraly.ZangyouSaraly"

                    Dim drwList() As DataRow
                    Dim idx0 As Integer
                    Dim idx1 As Integer
                    Dim idx2 As Integer
                    ' Items with forKoujo = 0 become columns between ZangyouSaraly and 手当合計; idx1
                    ' keeps their count for the layout indices further down.
                    drwList = dtsPeople.Tables(0).Select("forKoujo = 0")
                    idx1 = drwList.Length
                    For idx0 = 0 To drwList.Length - 1
                        ' For each item the generated column is: if the item's correlated subquery
                        ' is NULL then 0, else the same subquery again; Access receives IIF(cond,
                        ' a, b) and the other engines CASE WHEN cond THEN a ELSE b END, so every
                        ' paired Select Case below must stay in step or the SQL text no longer
                        ' parses.
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & ", IIF("
                            Case Else
                                stSQL = stSQL & ", CASE WHEN"
                        End Select
                        stSQL = stSQL & "     (SELECT ("
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         IIF("
                            Case Else
                                stSQL = stSQL & "         CASE WHEN"
                        End Select
                        ' Inside the subquery, an item with forAnyTime = 1, or forTrafic = 1 for
                        ' staff whose SaralyType is not 2, is multiplied by totalDays; for
                        ' example, salary 500 with totalDays 20 gives 10000 when the condition
                        ' holds and 500 when it does not.
                        stSQL = stSQL & "                 mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2)"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         THEN"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         ELSE"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         )"
                            Case Else
                                stSQL = stSQL & "         END"
                        End Select
                        stSQL = stSQL & ") AS ISaraly "

                        stSQL = stSQL & " FROM data_SalaryForItem"
                        stSQL = stSQL & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
                        stSQL = stSQL & " WHERE data_SalaryForItem.forBaseFlg = 0 "
                        stSQL = stSQL & " AND mst_SalaryItem.flgDelete = 0"

                        stSQL = stSQL & " AND data_SalaryForItem.SalaryItemID = " & drwList(idx0)("SalaryItemID")
                        Select Case DBType
                            Case DBTypes.SQLServer
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                            Case Else
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
                        End Select
                        ' The subquery is correlated with the outer mst_Staff row, and the
                        ' data_ReciptSaraly it reads is the outer joined row as well.
                        stSQL = stSQL & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
                        stSQL = stSQL & " IS NULL"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & " ,"
                            Case Else
                                stSQL = stSQL & " THEN"
                        End Select
                        ' A staff member without a row for this item gets 0 in the column instead
                        ' of NULL.
                        stSQL = stSQL & " 0"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & " ,"
                            Case Else
                                stSQL = stSQL & " ELSE"
                        End Select
                        ' The ELSE branch repeats the subquery text exactly, so any change to the
                        ' item expression has to be made in both copies.
                        stSQL = stSQL & "     (SELECT ("
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         IIF("
                            Case Else
                                stSQL = stSQL & "         CASE WHEN"
                        End Select
                        stSQL = stSQL & "                 mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2)"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         THEN"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         ELSE"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         )"
                            Case Else
                                stSQL = stSQL & "         END"
                        End Select
                        stSQL = stSQL & ") AS ISaraly "

                        stSQL = stSQL & " FROM data_SalaryForItem"
                        stSQL = stSQL & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
                        stSQL = stSQL & " WHERE data_SalaryForItem.forBaseFlg = 0 "
                        stSQL = stSQL & " AND mst_SalaryItem.flgDelete = 0"
                        stSQL = stSQL & " AND data_SalaryForItem.SalaryItemID = " & drwList(idx0)("SalaryItemID")
                        Select Case DBType
                            Case DBTypes.SQLServer
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                            Case Else
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
                        End Select
                        stSQL = stSQL & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & " )"
                            Case Else
                                stSQL = stSQL & " END"
                        End Select
                        ' The column alias is SI followed by the item ID, for example SI12 for
                        ' SalaryItemID 12; the HyoujiItem names built later use the same form so
                        ' that they match these columns.
                        stSQL = stSQL & " AS SI" & drwList(idx0)("SalaryItemID")
                    Next
                    ' 手当合計 adds ZoneUpSaraly, HolydayUpSaraly and ZangyouSaraly to totalTeateAll,
                    ' and 課税対象手当 adds the same three to totalTeateForTax.
                    stSQL = stSQL & ", data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll AS 手当合計"
                    stSQL = stSQL & ", data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateForTax AS 課税対象手当"

                    ' Items with forKoujo = 1 get the same generated expression as the first loop
                    ' and are placed after 課税対象手当; idx2 keeps their count.
                    drwList = dtsPeople.Tables(0).Select("forKoujo = 1")
                    idx2 = drwList.Length
                    For idx0 = 0 To drwList.Length - 1
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & ", IIF("
                            Case Else
                                stSQL = stSQL & ", CASE WHEN"
                        End Select
                        stSQL = stSQL & "         (SELECT ("
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         IIF("
                            Case Else
                                stSQL = stSQL & "         CASE WHEN"
                        End Select
                        stSQL = stSQL & "                 mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2)"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         THEN"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         ELSE"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         )"
                            Case Else
                                stSQL = stSQL & "         END"
                        End Select
                        stSQL = stSQL & ") AS ISaraly "

                        stSQL = stSQL & " FROM data_SalaryForItem"
                        stSQL = stSQL & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
                        stSQL = stSQL & " WHERE data_SalaryForItem.forBaseFlg = 0 "
                        stSQL = stSQL & " AND mst_SalaryItem.flgDelete = 0"
                        stSQL = stSQL & " AND data_SalaryForItem.SalaryItemID = " & drwList(idx0)("SalaryItemID")
                        Select Case DBType
                            Case DBTypes.SQLServer
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                            Case Else
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
                        End Select
                        stSQL = stSQL & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
                        stSQL = stSQL & " IS NULL"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & " ,"
                            Case Else
                                stSQL = stSQL & " THEN"
                        End Select
                        stSQL = stSQL & " 0"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & " ,"
                            Case Else
                                stSQL = stSQL & " ELSE"
                        End Select
                        stSQL = stSQL & "         (SELECT ("
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         IIF("
                            Case Else
                                stSQL = stSQL & "         CASE WHEN"
                        End Select
                        stSQL = stSQL & "                 mst_SalaryItem.forAnyTime = 1 OR (mst_SalaryItem.forTrafic = 1 AND mst_Staff.SaralyType <> 2)"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         THEN"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary * data_ReciptSaraly.totalDays"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         ,"
                            Case Else
                                stSQL = stSQL & "         ELSE"
                        End Select
                        stSQL = stSQL & "                 data_SalaryForItem.salary"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & "         )"
                            Case Else
                                stSQL = stSQL & "         END"
                        End Select
                        stSQL = stSQL & ") AS ISaraly "

                        stSQL = stSQL & " FROM data_SalaryForItem"
                        stSQL = stSQL & " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
                        stSQL = stSQL & " WHERE data_SalaryForItem.forBaseFlg = 0 "
                        stSQL = stSQL & " AND mst_SalaryItem.flgDelete = 0"
                        stSQL = stSQL & " AND data_SalaryForItem.SalaryItemID = " & drwList(idx0)("SalaryItemID")
                        Select Case DBType
                            Case DBTypes.SQLServer
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = '" & lastDay.ToString & "'"
                            Case Else
                                stSQL = stSQL & " AND data_SalaryForItem.appDate = " & lastDay.ToOADate.ToString
                        End Select
                        stSQL = stSQL & " AND data_SalaryForItem.StaffID = mst_Staff.StaffID)"
                        Select Case DBType
                            Case DBTypes.Access
                                stSQL = stSQL & " )"
                            Case Else
                                stSQL = stSQL & " END"
                        End Select
                        stSQL = stSQL & " AS SI" & drwList(idx0)("SalaryItemID")
                    Next
                    stSQL = stSQL & ", data_ReciptSaraly.totalKoujoAll"
                    stSQL = stSQL & ", data_ReciptSaraly.totalKoujoForTax"
                    stSQL = stSQL & ", data_ReciptSaraly.Kazeigaku"
                    stSQL = stSQL & ", data_ReciptSaraly.SyotokuTax"

                    ' 支給合計 is the 手当合計 parts plus BaseSaraly, 控除合計 is totalKoujoAll plus
                    ' SyotokuTax, and 総支給額 is their difference; for example, 30000 + 200000
                    ' against 20000 + 5000 gives 230000, 25000 and 205000.
                    stSQL = stSQL & ", data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll"
                    stSQL = stSQL & " + data_ReciptSaraly.BaseSaraly AS 支給合計"
                    stSQL = stSQL & ", data_ReciptSaraly.totalKoujoAll + data_ReciptSaraly.SyotokuTax AS 控除合計"
                    stSQL = stSQL & ", data_ReciptSaraly.ZoneUpSaraly + data_ReciptSaraly.HolydayUpSaraly + data_ReciptSaraly.ZangyouSaraly + data_ReciptSaraly.totalTeateAll"
                    stSQL = stSQL & " + data_ReciptSaraly.BaseSaraly "
                    stSQL = stSQL & " - data_ReciptSaraly.totalKoujoAll - data_ReciptSaraly.SyotokuTax AS 総支給額"

                    ' The INNER JOIN returns no rows when the staff member has no
                    ' data_ReciptSaraly row for the closing date.
                    stSQL = stSQL & " FROM mst_Staff"
                    stSQL = stSQL & " INNER JOIN data_ReciptSaraly ON data_ReciptSaraly.StaffID = mst_Staff.StaffID"
                    stSQL = stSQL & " WHERE mst_Staff.StaffID = " & lstStaff.SelectedItem.itemdata.ToString

                    ' SaralyCloseDate uses the same per-engine date comparison as appDate above.
                    Select Case DBType
                        Case DBTypes.SQLServer
                            stSQL = stSQL & " AND SaralyCloseDate = '" & lastDay.ToString & "'"
                        Case Else
                            stSQL = stSQL & " AND SaralyCloseDate = " & lastDay.ToOADate.ToString
                    End Select

                    ' cmbSection must have a selected item; ShiftDate joins indicateData and
                    ' lastDay with a full-width tilde.
                    oclsPrint.SectionName = cmbSection.SelectedItem.ToString
                    oclsPrint.payMonth = dtpSaralyDay.Value.ToString("yyyy年MM月dd日")
                    oclsPrint.ShiftDate = indicateData.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd")
                    Select Case DBType
                        Case DBTypes.SQLite
                            dataAdapter = New SQLiteDataAdapter(stSQL, pbl_strConnectionString)
                        Case DBTypes.Access
                            dataAdapter = New OleDbDataAdapter(stSQL, pbl_strConnectionString)
                        Case Else
                            dataAdapter = New SqlClient.SqlDataAdapter(stSQL, pbl_strConnectionString)
                    End Select
                    oclsPrint.dtsPrint = New DataSet
                    ' The slip data is filled straight into the printer object's own DataSet.
                    dataAdapter.fill(oclsPrint.dtsPrint)

                    ' The layout holds 7 leading fixed entries, 9 fixed trailing entries and one
                    ' entry per item; for example, idx1 = 3 and idx2 = 2 give 21 entries, indexed
                    ' 0 to 20.
                    oclsPrint.HyoujiItemSuu = 7 + 9 + idx1 + idx2
                    ' The ReDim creates the array with default elements; only Name and HjName are
                    ' set for the slip, and each Name must equal a column name of dtsPrint.
                    ReDim oclsPrint.HyoujiItem(0 To oclsPrint.HyoujiItemSuu - 1)

                    oclsPrint.HyoujiItem(0).Name = "StaffName"
                    oclsPrint.HyoujiItem(1).Name = "totalDays"
                    oclsPrint.HyoujiItem(2).Name = "totalHours"
                    oclsPrint.HyoujiItem(3).Name = "BaseSaraly"
                    oclsPrint.HyoujiItem(4).Name = "ZoneUpSaraly"
                    oclsPrint.HyoujiItem(5).Name = "HolydayUpSaraly"
                    oclsPrint.HyoujiItem(6).Name = "ZangyouSaraly"

                    oclsPrint.HyoujiItem(0).HjName = "従業員名"
                    oclsPrint.HyoujiItem(1).HjName = "労働日数"
                    oclsPrint.HyoujiItem(2).HjName = "労働時間"
                    oclsPrint.HyoujiItem(3).HjName = "基本給"
                    oclsPrint.HyoujiItem(4).HjName = "時間帯割増"
                    oclsPrint.HyoujiItem(5).HjName = "休日割増"
                    oclsPrint.HyoujiItem(6).HjName = "残業手当"

                    ' The same filter on the same unchanged table is applied again, so the items
                    ' come back in the order used when the SQL columns were built.
                    drwList = dtsPeople.Tables(0).Select("forKoujo = 0")
                    For idx0 = 0 To drwList.Length - 1
                        oclsPrint.HyoujiItem(7 + idx0).Name = "SI" & drwList(idx0)("SalaryItemID")
                        oclsPrint.HyoujiItem(7 + idx0).HjName = drwList(idx0)("SalaryItemName")
                    Next
                    ' The three total entries follow right after the forKoujo = 0 items at 7+idx1
                    ' to 9+idx1; with idx1 = 3 they land at indices 10, 11 and 12.
                    oclsPrint.HyoujiItem(7 + idx1).Name = "手当合計"
                    oclsPrint.HyoujiItem(8 + idx1).Name = "課税対象手当"
                    oclsPrint.HyoujiItem(9 + idx1).Name = "支給合計"

                    oclsPrint.HyoujiItem(7 + idx1).HjName = "手当合計"
                    oclsPrint.HyoujiItem(8 + idx1).HjName = "課税対象手当"
                    oclsPrint.HyoujiItem(9 + idx1).HjName = "支給合計"
                    drwList = dtsPeople.Tables(0).Select("forKoujo = 1")
                    For idx0 = 0 To drwList.Length - 1
                        ' The forKoujo = 1 items start at 10+idx1 and fill the slots up to
                        ' 9+idx1+idx2 before the final six fixed entries.
                        oclsPrint.HyoujiItem(10 + idx1 + idx0).Name = "SI" & drwList(idx0)("SalaryItemID")
                        oclsPrint.HyoujiItem(10 + idx1 + idx0).HjName = drwList(idx0)("SalaryItemName")
                    Next
                    oclsPrint.HyoujiItem(10 + idx1 + idx2).Name = "totalKoujoAll"
                    oclsPrint.HyoujiItem(11 + idx1 + idx2).Name = "totalKoujoForTax"
                    oclsPrint.HyoujiItem(12 + idx1 + idx2).Name = "Kazeigaku"
                    oclsPrint.HyoujiItem(13 + idx1 + idx2).Name = "SyotokuTax"
                    oclsPrint.HyoujiItem(14 + idx1 + idx2).Name = "控除合計"
                    oclsPrint.HyoujiItem(15 + idx1 + idx2).Name = "総支給額"

                    ' The headings shown here differ from the column names in some places, such as
                    ' 合計 for totalKoujoAll and 差引支給額 for 総支給額; Name is what ties each entry to its
                    ' data.
                    oclsPrint.HyoujiItem(10 + idx1 + idx2).HjName = "合計"
                    oclsPrint.HyoujiItem(11 + idx1 + idx2).HjName = "課税免除"
                    oclsPrint.HyoujiItem(12 + idx1 + idx2).HjName = "課税対象額"
                    oclsPrint.HyoujiItem(13 + idx1 + idx2).HjName = "所得税"
                    oclsPrint.HyoujiItem(14 + idx1 + idx2).HjName = "控除合計"
                    oclsPrint.HyoujiItem(15 + idx1 + idx2).HjName = "差引支給額"

                    ' The item counts are passed on separately from HyoujiItemSuu.
                    oclsPrint.TeateSuu = idx1
                    oclsPrint.KoujoSuu = idx2

                    ' The company name is read from base_Basic; when no row exists, CompanyName is
                    ' left as it was.
                    stSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社名';"

                    ' The connection, command and reader are typed as Object so that the same
                    ' late-bound calls work with all three providers.
                    Dim cn As Object
                    Dim cmdB As Object
                    Dim drB As Object

                    Select Case DBType
                        Case DBTypes.SQLite
                            cn = New SQLiteConnection
                        Case DBTypes.Access
                            cn = New OleDbConnection
                        Case Else
                            cn = New SqlClient.SqlConnection
                    End Select
                    cn.ConnectionString = pbl_strConnectionString
                    cn.Open()

                    Select Case DBType
                        Case DBTypes.SQLite
                            cmdB = New SQLiteCommand(stSQL, cn)
                        Case DBTypes.Access
                            cmdB = New OleDbCommand(stSQL, cn)
                        Case Else
                            cmdB = New SqlClient.SqlCommand(stSQL, cn)
                    End Select

                    ' Only the first matching row is read.
                    drB = cmdB.ExecuteReader()
                    If drB.HasRows = True Then
                        drB.Read()
                        oclsPrint.CompanyName = drB.Item("ItemValue")
                    End If
                    drB.Close()
                    cn.close()

                    ' Both print paths set YokoMuki to False before calling printSlip.
                    oclsPrint.YokoMuki = False
                    ' A False result from printSlip produces only a message box, and the DataSet
                    ' is disposed in either case.
                    If oclsPrint.printSlip() = False Then
                        MsgBox("印刷に失敗しました")
                    End If
                    oclsPrint.dtsPrint.Dispose()


                Case enmPrintOutType.ptoDakoku
                    Dim oclsPrint As New clsPrintDakokuByStaff

                    ' There is one layout entry and one string column per grid column, named "0",
                    ' "1", and so on by position, all 100 wide except the first, which is set to
                    ' 80.
                    oclsPrint.HyoujiItemSuu = grdTimeCard.ColumnCount
                    ReDim oclsPrint.HyoujiItem(0 To oclsPrint.HyoujiItemSuu - 1)
                    oclsPrint.dtsPrint = New DataSet
                    oclsPrint.dtsPrint.Tables.Add(New DataTable)
                    Dim rowD As DataRow
                    Dim idx0 As Integer
                    Dim idx1 As Integer
                    For idx0 = 0 To grdTimeCard.ColumnCount - 1
                        oclsPrint.HyoujiItem(idx0).Haba = 100
                        oclsPrint.HyoujiItem(idx0).Name = idx0.ToString
                        oclsPrint.HyoujiItem(idx0).HjName = grdTimeCard.Columns(idx0).HeaderText
                        ' Every column is typed String, so the print table holds the grid's text
                        ' rather than its original values.
                        oclsPrint.dtsPrint.Tables(0).Columns.Add(idx0.ToString, Type.GetType("System.String"))
                    Next
                    oclsPrint.HyoujiItem(0).Haba = 80

                    For idx0 = 0 To grdTimeCard.RowCount - 1
                        rowD = oclsPrint.dtsPrint.Tables(0).NewRow
                        For idx1 = 0 To grdTimeCard.ColumnCount - 1
                            ' Null and DBNull cells become an empty string; an exception while
                            ' assigning a value is caught, and that cell keeps the new row's
                            ' default.
                            If IsDBNull(grdTimeCard.Rows(idx0).Cells(idx1).Value) = False AndAlso grdTimeCard.Rows(idx0).Cells(idx1).Value IsNot Nothing Then
                                Try
                                    rowD(idx1.ToString) = grdTimeCard.Rows(idx0).Cells(idx1).Value.ToString
                                Catch ex As Exception

                                End Try
                            Else
                                rowD(idx1.ToString) = ""
                            End If
                        Next
                        oclsPrint.dtsPrint.Tables(0).Rows.Add(rowD)
                    Next

                    ' This is the same company-name lookup as in the slip branch, with its own
                    ' connection.
                    Dim stSQL As String = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社名';"

                    Dim cn As Object
                    Dim cmd As Object
                    Dim dr As Object

                    Select Case DBType
                        Case DBTypes.SQLite
                            cn = New SQLiteConnection
                        Case DBTypes.Access
                            cn = New OleDbConnection
                        Case Else
                            cn = New SqlClient.SqlConnection
                    End Select
                    cn.ConnectionString = pbl_strConnectionString
                    cn.Open()

                    Select Case DBType
                        Case DBTypes.SQLite
                            cmd = New SQLiteCommand(stSQL, cn)
                        Case DBTypes.Access
                            cmd = New OleDbCommand(stSQL, cn)
                        Case Else
                            cmd = New SqlClient.SqlCommand(stSQL, cn)
                    End Select

                    dr = cmd.ExecuteReader()
                    If dr.HasRows = True Then
                        dr.Read()
                        oclsPrint.CompanyName = dr.Item("ItemValue")
                    End If
                    dr.Close()
                    cn.close()

                    oclsPrint.SectionName = cmbSection.SelectedItem.ToString
                    oclsPrint.StaffName = lstStaff.SelectedItem.ToString
                    ' The title carries the same indicateData to lastDay range as the slip's
                    ' ShiftDate.
                    oclsPrint.printTitle = "打刻一覧　対象期間 = " & indicateData.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd")
                    oclsPrint.YokoMuki = False
                    If oclsPrint.printSlip() = False Then
                        MsgBox("印刷に失敗しました")
                    End If
                    oclsPrint.dtsPrint.Dispose()

            End Select

        Else
            ' Only ptoSlip is handled for CSV, and it writes the grid contents, not the salary
            ' query; any other choice ends with no output.
            Select Case dFrm.OutState
                Case enmPrintOutType.ptoSlip            '給与支払明細書
                    Dim glSaveFileDialog As New SaveFileDialog
                    With glSaveFileDialog
                        .DefaultExt = ".csv"
                        .Filter = "csvファイル(*.csv)|*.csv"
                        .FilterIndex = 1
                        ' Cancel or an empty file name ends the export before any file is touched.
                        If .ShowDialog() = DialogResult.Cancel Then
                            Exit Sub
                        End If
                        If .FileName = "" Then
                            MsgBox("書き出しファイルが指定されていません")
                            Exit Sub
                        End If
                        Cursor = Cursors.WaitCursor
                        Dim sOut As String = ""
                        Dim idx0 As Integer
                        Dim idx1 As Integer
                        ' Every header is wrapped in double quotes and followed by a comma,
                        ' including the last one, so headers A and B produce "A","B", followed by
                        ' a line break.
                        For idx0 = 0 To grdTimeCard.ColumnCount - 1
                            sOut = sOut & Chr(34) & grdTimeCard.Columns(idx0).HeaderText & Chr(34) & ","
                        Next
                        sOut = sOut & vbNewLine

                        For idx0 = 0 To grdTimeCard.RowCount - 1
                            For idx1 = 0 To grdTimeCard.ColumnCount - 1
                                ' Cell values are placed between quotes exactly as they are, and
                                ' each data line also ends with a comma before the line break.
                                sOut = sOut & Chr(34) & grdTimeCard.Rows(idx0).Cells(idx1).Value & Chr(34) & ","
                            Next
                            sOut = sOut & vbNewLine
                        Next
                        ' The file is created or overwritten and sOut is written as it is, in
                        ' Shift_JIS (code page 932) as FileOpen writes on Japanese Windows.
                        IO.File.WriteAllText(.FileName, sOut, System.Text.Encoding.GetEncoding(932))
                        ' The wait cursor is restored only after the file has been written.
                        Cursor = Cursors.Default
                        MsgBox("ファイルを作成しました")
                    End With

            End Select
        End If
    End Sub

End Class
