' Shows one staff member's time card for a single pay period of a section, where periods are
' bounded by the section's closing days. The caller must set selectedSectionID and selectedStaffID
' before the form loads. Load reads the section settings and the sorted list of closing days, then
' picks the period containing today. That period is held as a start date plus an index into the
' closing-day list. IndicateTimeCard turns this pair into an end date and fills the grid, and the
' Next and Previous buttons move the pair one period at a time before redrawing.
Option Explicit On
Imports PriveDex.mdlStd
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite

Public Class frmChkTimeCard              '＜＜＜タイムカードの確認　フォーム＞＞＞

    ''' <summary>
    ''' Read only by Load, which builds the section queries from it, so it must be set before the
    ''' form is shown.
    ''' </summary>
    Public selectedSectionID As Integer         '一覧から選択された部門ＩＤ
    ''' <summary>
    ''' Passed unchanged to clsTimeCard.makeRecTable each time the grid is redrawn.
    ''' </summary>
    Public selectedStaffID As Integer           '一覧から選択されたスタッフＩＤ

    ''' <summary>
    ''' Declared as Object so that one field can hold whichever provider's adapter Load creates;
    ''' calls on it are resolved at run time.
    ''' </summary>
    Dim dataAdapter As Object

    ''' <summary>
    ''' First day of the shown period: the day after the closing day at indicateDateNo, or the 1st
    ''' of the month when that closing day is above 28.
    ''' </summary>
    Dim indicateData As Date                    '指標とする日付（当日の含む締日の１日前）
    ''' <summary>
    ''' The shown period ends at the next entry in DrCloseDay, wrapping from the last entry back to
    ''' entry 0.
    ''' </summary>
    Dim indicateDateNo As Integer               '指標とする日付の締日配列定義番号
    Dim DrCloseDay() As DataRow                 '締日を格納している配列
    Dim MidnightHour As Integer                 '深夜開始時刻
    Dim marumePat As Integer                    '短時間化の際の前後に於ける丸めパターン

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmChkTimeCard_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim closeDayFlg As Integer = 0

        'MidnightHour, baseHowtoCalcSalaryの取得
        '   SELECT文
        Dim strSQL As String = "SELECT closingDate, MidNightHour, baseHowtoCalcSalary FROM mst_Section"
        strSQL += " WHERE SectionID = " & Me.selectedSectionID.ToString

        '   Connection
        Dim connection As Object
        ' DBType 0 selects SQLite, 1 selects OleDb and any other value selects SQL Server; the
        ' command and the adapter below repeat the same choice.
        Select Case mdlStd.DBType
            Case 0
                connection = New SQLiteConnection
            Case 1
                connection = New OleDbConnection
            Case Else
                connection = New SqlConnection
        End Select
        connection.ConnectionString = mdlStd.pbl_strConnectionString
        connection.Open()

        '   Command
        Dim cmd As Object
        Select Case mdlStd.DBType
            Case 0
                cmd = New SQLiteCommand(strSQL, connection)
            Case 1
                cmd = New OleDbCommand(strSQL, connection)
            Case Else
                cmd = New SqlCommand(strSQL, connection)
        End Select

        '   DataReader
        Dim dr As Object = cmd.ExecuteReader
        ' If the section row is missing, the closing day, MidnightHour and marumePat all stay 0.
        If dr.read Then
            '       当日の締日     
            closeDayFlg = CType(dr.item("closingDate"), Integer)
            Me.MidnightHour = CType(dr.item("MidNightHour"), Integer)
            Me.marumePat = CType(dr.item("baseHowtoCalcSalary"), Integer)
        End If
        dr.close()
        connection.close()

        'Section日付テーブルの締日取得
        '   SELECT文
        strSQL = "SELECT CloseDay FROM data_SectionDate "
        strSQL += " WHERE SectionID = " & Me.selectedSectionID.ToString
        strSQL += " ORDER BY CloseDay"
        '   DataAdapter
        Select Case mdlStd.DBType
            Case 0
                Me.dataAdapter = New SQLiteDataAdapter(strSQL, mdlStd.pbl_strConnectionString)
            Case 1
                Me.dataAdapter = New OleDbDataAdapter(strSQL, mdlStd.pbl_strConnectionString)
            Case Else
                Me.dataAdapter = New SqlDataAdapter(strSQL, mdlStd.pbl_strConnectionString)
        End Select

        'fillメソッドを使用して、データセットを作成する
        Dim ds As New DataSet()
        Me.dataAdapter.fill(ds)

        ' The section's own closing day is merged in, so the array always holds at least one
        ' entry. A day found in both tables is kept once.
        addOwnCloseDay(ds.Tables(0), closeDayFlg)
        Me.DrCloseDay = ds.Tables(0).Select("", "CloseDay")

        '=締日を取得する===========================
        Dim noroopFlg As Boolean = False
        ' Finds the first closing day on or after today. With closing days {10, 25} and today the
        ' 15th, the match is 25 at pointer 1, so the period starts on the 11th of this month and
        ' the index is 0.
        For pointer As Integer = 0 To Me.DrCloseDay.Length - 1
            If Now.Day <= CType(DrCloseDay(pointer).Item("CloseDay"), Integer) Then
                ' Today falls on or before the smallest closing day, so the period began after the
                ' largest closing day of last month. With {10, 25} and today the 5th, it starts on
                ' the 26th of last month.
                If pointer = 0 Then
                    Dim i As Integer = Me.DrCloseDay.Length - 1
                    If CType(DrCloseDay(i).Item("CloseDay"), Integer) > 28 Then
                        Me.indicateData = CType((Now.Year.ToString & "/" & Now.Month.ToString & "/" & "1"), Date)
                    Else
                        Me.indicateData = CType(Now.AddMonths(-1).Year.ToString & "/" & Now.AddMonths(-1).Month.ToString & "/" & DrCloseDay(i).Item("CloseDay"), Date).AddDays(1)
                    End If
                    Me.indicateDateNo = i

                Else
                    Dim i As Integer = pointer - 1
                    Me.indicateData = CType(Now.Year.ToString & "/" & Now.Month.ToString & "/" & DrCloseDay(i).Item("CloseDay"), Date).AddDays(1)
                    Me.indicateDateNo = i
                End If
                noroopFlg = True
                Exit For
            End If
        Next
        ' Today is past every closing day, so the period began the day after the largest closing
        ' day of this month. With {10, 25} and today the 28th, it starts on the 26th.
        If noroopFlg = False Then
            Me.indicateData = CType(Now.Year.ToString & "/" & Now.Month.ToString & "/" & DrCloseDay(Me.DrCloseDay.Length - 1).Item("CloseDay"), Date).AddDays(1)
            Me.indicateDateNo = Me.DrCloseDay.Length - 1
        End If

        IndicateTimeCard()
        Exit Sub
    End Sub

    Private Sub IndicateTimeCard()
        grdTimeCard.Columns.Clear()
        grdTimeCard.Rows.Clear()

        '   締日の取得     
        Dim iToDate As Integer
        ' The end of the period is the closing day that follows indicateDateNo in the list.
        If indicateDateNo = Me.DrCloseDay.Length - 1 Then
            iToDate = CType(Me.DrCloseDay(0).Item("CloseDay"), Integer)
        Else
            iToDate = CType(Me.DrCloseDay(indicateDateNo + 1).Item("CloseDay"), Integer)
        End If

        Dim toDate As Date
        ' A closing day later than the start day ends the period in the same month; otherwise it
        ' ends next month. A closing day above 28 means month end, taken as the 1st of the
        ' following month minus one day. A start of Jan 26 with 10 gives Feb 10, and a start of
        ' Mar 1 with 31 gives Mar 31.
        If iToDate > indicateData.Day Then
            If iToDate > 28 Then
                toDate = CType(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/1", Date).AddDays(-1)
            Else
                toDate = CType(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & iToDate.ToString, Date)
            End If

        Else
            If iToDate > 28 Then
                toDate = CType(indicateData.AddMonths(2).Year.ToString & "/" & indicateData.AddMonths(2).Month.ToString & "/1", Date).AddDays(-1)
            Else
                toDate = CType(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & iToDate.ToString, Date)
            End If
        End If

        lblIndicateDate.Text = indicateData.ToString("yyyy/MM/dd") & "～" & toDate.ToString("yyyy/MM/dd")

        'Timecardのレコードを作る
        Me.grdTimeCard.RowCount = CType(toDate.Subtract(indicateData).TotalDays + 1, Integer)
        Dim timeCard As New clsTimeCard
        timeCard.makeRecTable(grdTimeCard.RowCount, indicateData, toDate, Me.selectedStaffID, Me.MidnightHour, Me.marumePat)

        Dim i, j As Integer
        Dim dTemp As Date

        '       指標の日付格納
        i = 1
        ' Column 0 holds the day number and the timeCard columns follow in repeating groups of
        ' three.
        Me.grdTimeCard.ColumnCount = timeCard.columnCount + 1
        Me.grdTimeCard.Columns(0).Width = 40
        Me.grdTimeCard.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.grdTimeCard.Columns(0).HeaderText = "日"

        For i = 1 To Me.grdTimeCard.ColumnCount - 1
            Me.grdTimeCard.Columns(i).Width = 70
            Me.grdTimeCard.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Taken modulo 3, grid column 1 is 出勤, 2 is 退勤 and 3 is 実労, and the pattern repeats.
            Select Case (i - Int(i / 3) * 3)
                Case 1
                    Me.grdTimeCard.Columns(i).HeaderText = "出勤"
                Case 2
                    Me.grdTimeCard.Columns(i).HeaderText = "退勤"
                Case 0
                    Me.grdTimeCard.Columns(i).HeaderText = "実労"
            End Select
        Next

        '　　　　　日付ごとの表示
        dTemp = Me.indicateData
        j = 0
        ' Row j is the date indicateData plus j days, so the rows line up with the rows of
        ' timeCard.
        Do Until dTemp > toDate
            Me.grdTimeCard.Rows(j).Cells(0).Value = dTemp.Day.ToString
            For i = 0 To timeCard.columnCount - 1
                Me.grdTimeCard.Rows(j).Cells(i + 1).Value = timeCard.cellProperty(j, i).recTime
                If timeCard.cellProperty(j, i).flgRevision = True Then
                    ' The cellProperty index is zero-based, so remainder 2 is the 実労 column.
                    ' Revised 実労 cells turn red; other revised cells turn yellow.
                    If (i - Int(i / 3) * 3) <> 2 Then
                        Me.grdTimeCard.Rows(j).Cells(i + 1).Style.BackColor = Color.Yellow
                    Else
                        Me.grdTimeCard.Rows(j).Cells(i + 1).Style.BackColor = Color.Red
                    End If
                End If
            Next
            dTemp = dTemp.AddDays(1)
            j += 1
        Loop
    End Sub

    ''' <summary>
    ''' The closing day that ends the current period becomes the new index, and the next period
    ''' starts the day after it.
    ''' </summary>
    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        If indicateDateNo = Me.DrCloseDay.Length - 1 Then
            Me.indicateDateNo = 0
        Else
            Me.indicateDateNo = indicateDateNo + 1
        End If

        Dim iTo As Integer = CType(Me.DrCloseDay(indicateDateNo).Item("CloseDay"), Integer)

        ' With {10, 25} and a start of Jan 11, the index becomes 1 and 25 > 11, so the new start
        ' is Jan 26. The next step gives index 0, and 10 is not above 26, so the start becomes Feb
        ' 11.
        If iTo > indicateData.Day Then
            If iTo > 28 Then
                Me.indicateData = CType(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & "1", Date)
            Else
                Me.indicateData = CType(CType(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & iTo.ToString, Date).AddDays(1), Date)
            End If

        Else
            If iTo > 28 Then
                Me.indicateData = CType(indicateData.AddMonths(2).Year.ToString & "/" & indicateData.AddMonths(2).Month.ToString & "/" & "1", Date)
            Else
                Me.indicateData = CType(indicateData.AddMonths(1).Year.ToString & "/" & indicateData.AddMonths(1).Month.ToString & "/" & iTo.ToString, Date).AddDays(1)
            End If
        End If

        IndicateTimeCard()
    End Sub

    Private Sub btnPre_Click(sender As System.Object, e As System.EventArgs) Handles btnPre.Click
        ' With only one closing day every period starts on the same day of the month, so stepping
        ' back one month is enough.
        If DrCloseDay.Length = 1 Then
            Me.indicateData = Me.indicateData.AddMonths(-1)
        Else

            If indicateDateNo = 0 Then
                Me.indicateDateNo = Me.DrCloseDay.Length - 1
            Else
                Me.indicateDateNo = indicateDateNo - 1
            End If

            Dim iTo As Integer = CType(Me.DrCloseDay(indicateDateNo).Item("CloseDay"), Integer)

            ' A closing day before the current start day lies in the same month. With {10, 25}, a
            ' start of Jan 26 steps back to Jan 11, and a start of Feb 11 steps back to Jan 26.
            If iTo < indicateData.Day Then
                Me.indicateData = CType(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/" & iTo.ToString, Date).AddDays(1)

            Else
                If iTo > 28 Then
                    If DrCloseDay.Length = 1 Then
                        Me.indicateData = CType(indicateData.AddMonths(-1).Year.ToString & "/" & indicateData.AddMonths(-1).Month.ToString & "/1", Date)

                    Else
                        ' A month-end closing day means the earlier period began on the 1st of the
                        ' current month. With {15, 31}, a start of Feb 16 steps back to Feb 1.
                        Me.indicateData = CType(indicateData.Year.ToString & "/" & indicateData.Month.ToString & "/1", Date)
                    End If
                Else
                    Me.indicateData = CType(indicateData.AddMonths(-1).Year.ToString & "/" & indicateData.AddMonths(-1).Month.ToString & "/" & iTo.ToString, Date).AddDays(1)
                End If
            End If
        End If

        IndicateTimeCard()
    End Sub
End Class
