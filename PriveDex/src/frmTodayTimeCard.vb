''' <summary>
''' Shows one day's time-card table for a chosen section in a grid and can export it to CSV. On
''' load, ComboSET fills the section list. Picking a section reads that section's settings row from
''' mst_Section into the form's fields, then indicateSaralyTable has clsTimeCard build DtsToday for
''' the picked date. It describes each column in HyoujiItem, and SetupGrid rebuilds the grid columns
''' from those descriptions. Date changes rebuild the table with the settings already loaded, and
''' the CSV export reads the same HyoujiItem and DtsToday, so it reflects the last table built.
''' </summary>
Public Class frmTodayTimeCard

    ''' <summary>
    ''' Replaced on every section change; its DtsToday is the table shown in the grid and written to
    ''' CSV.
    ''' </summary>
    Private cls_timeCard As clsTimeCard
    ''' <summary>
    ''' Loaded from the selected section's mst_Section row; only this value and marumePat are passed
    ''' on to makeTodayTable.
    ''' </summary>
    Dim MidnightHour As Integer

    Dim marumePat As Integer
    Dim doCalcTax As Boolean

    Dim doCutStt As Boolean
    Dim doCutEnd As Boolean
    Dim cutSttTime As Date
    Dim cutEndTime As Date
    Dim doCutSttBySched As Boolean
    Dim doCutEndBySched As Boolean

    Dim doKyukeiEveryRound As Boolean '休憩を一日に一回だけにするかどうか
    '休日手当て
    Dim useDetailUpPat As Boolean '詳細な手当設定を使う
    Dim holydayUpPatSec As Integer
    Dim holydayUpValueSec As Double
    Dim saturdayUpPatSec As Integer
    Dim saturdayUpValueSec As Double
    '残業手当て
    Dim zangyouJudgeTime As Integer
    Dim zangyouUpPat As Integer
    Dim zangyouUpValue As Double

    'かぶるから
    Private Structure St_InCode
        Dim Name As String
        Dim HjName As String
        Dim Type As Integer
        Dim Haba As Integer
        Dim Align As System.Windows.Forms.DataGridViewContentAlignment
        Dim ReadOn As Boolean
        Dim Hyouji As Boolean
        Dim IME As System.Windows.Forms.ImeMode
        Dim SQL As String
        Dim DispM As String
        Dim ComVal As String
        Dim DtSorce As DataTable
        Dim [float] As Boolean
        Dim underPeriodDo As Boolean
        Dim kirisute As Boolean
        Dim addDoller As Boolean
    End Structure
    ''' <summary>
    ''' One entry per DtsToday column, rebuilt with the table; visibility here decides both which
    ''' grid columns show and which columns the CSV writes.
    ''' </summary>
    Private HyoujiItem() As St_InCode '表示項目の宣言
    Private HyoujiItemSuu As Integer '項目数
    Private bindingSource As New BindingSource


    ''' <summary>
    ''' Builds "SELECT * FROM table [WHERE Sonota] [ORDER BY sortOrder]", opens a connection of the
    ''' kind DBType names, and fills toCmb with MyList items (text from strField, item data from
    ''' IDField). With Subete True, one leading item is added first, for example "全て" with ID 0 for
    ''' Zentai.
    ''' </summary>
    Private Sub ComboSET(ByVal toCmb As ComboBox, ByVal motoTable As String, _
                    ByVal strField As String, ByVal IDField As String, _
                    ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, _
                    ByVal subeteType As Integer, _
                    ByVal Sonota As String, ByVal matchID As Integer)


        Dim cn As Object
        Dim cm As Object
        Dim rd As Object
        Dim sql As String

        sql = "SELECT * FROM " & motoTable
        If Sonota <> "" Then sql = sql & " WHERE " & Sonota

        If Hyoujijun Then
            sql = sql & " ORDER BY sortOrder;"
        Else
            sql = sql & ";"
        End If

        '接続文字列の設定ファイル読み込み
        Select Case DBType
            Case DBTypes.SQLite
                cn = New System.Data.SQLite.SQLiteConnection()
            Case DBTypes.Access
                cn = New System.Data.OleDb.OleDbConnection()
            Case Else
                cn = New System.Data.SqlClient.SqlConnection()
        End Select

        cn.ConnectionString = pbl_strConnectionString

        cn.Open()

        ' コマンドオブジェクトのインスタンス化
        Select Case DBType
            Case DBTypes.SQLite
                cm = New System.Data.SQLite.SQLiteCommand(sql, cn)
            Case DBTypes.Access
                cm = New System.Data.OleDb.OleDbCommand(sql, cn)
            Case Else
                cm = New System.Data.SqlClient.SqlCommand(sql, cn)
        End Select

        rd = cm.ExecuteReader()

        ' Clearing first lets a repeat call replace the list instead of appending to it.
        toCmb.Items.Clear()
        If Subete Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toCmb.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                Case ToriatukaiCode.Huka
                    toCmb.Items.Add(New MyList("出勤不可", -1, ""))
            End Select
        End If

        If rd.HasRows = True Then
            Do While rd.Read()
                toCmb.Items.Add(New MyList(rd.Item(strField).ToString(), rd.Item(IDField).ToString(), ""))
                ' When several rows share matchID, the last one read stays selected.
                If rd.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            Loop
        End If

        rd.Close()
        cn.Close()

        ' With matchID 0 the first item is chosen, which is the leading item when Subete added
        ' one. With a nonzero matchID that matched no row, nothing is selected.
        If matchID = 0 And toCmb.Items.Count > 0 Then toCmb.SelectedIndex = 0

    End Sub

    Private Sub frmTodayTimeCard_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Because matchID is 0, ComboSET already selects the first section when one exists, which
        ' triggers the section handler and the first table build.
        ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", _
                True, False, 0, "", 0)
        If cmbSection.Items.Count > 0 Then cmbSection.SelectedIndex = 0

        ' While flgHJ is True the date handler returns without rebuilding.
        flgHJ = False

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub cmbSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSection.SelectedIndexChanged

        ' A fresh instance is made even when no section is selected.
        cls_timeCard = New clsTimeCard

        If cmbSection.SelectedIndex >= 0 Then

            Dim cn As Object
            Dim cm As Object
            Dim rd As Object
            Dim sql As String

            sql = "SELECT * FROM mst_Section"
            ' itemdata holds the SectionID that ComboSET stored from IDField.
            sql = sql & " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString

            '接続文字列の設定ファイル読み込み
            Select Case DBType
                Case DBTypes.SQLite
                    cn = New System.Data.SQLite.SQLiteConnection()
                Case DBTypes.Access
                    cn = New System.Data.OleDb.OleDbConnection()
                Case Else
                    cn = New System.Data.SqlClient.SqlConnection()
            End Select

            cn.ConnectionString = pbl_strConnectionString

            cn.Open()

            ' コマンドオブジェクトのインスタンス化
            Select Case DBType
                Case DBTypes.SQLite
                    cm = New System.Data.SQLite.SQLiteCommand(sql, cn)
                Case DBTypes.Access
                    cm = New System.Data.OleDb.OleDbCommand(sql, cn)
                Case Else
                    cm = New System.Data.SqlClient.SqlCommand(sql, cn)
            End Select

            Try
            rd = cm.ExecuteReader()

            ' Only the first row is read; if none comes back, every setting keeps the previous
            ' section's value.
            If rd.read() Then
                ' rd is late-bound, so each column value is converted on assignment and must
                ' convert to the field's type.
                MidnightHour = rd.item("MidNightHour")
                marumePat = rd.item("baseHowtoCalcSalary")
                doCutStt = rd.item("useInTimeCut")
                doCutEnd = rd.item("useOutTimeCut")
                doCutSttBySched = rd.item("useInTimeCutBySched")
                doCutEndBySched = rd.item("useOutTimeCutBySched")
                zangyouJudgeTime = rd.item("zangyouJudgeTime")
                cutSttTime = rd.item("cutInTime")
                cutEndTime = rd.item("cutOutTime")
                doKyukeiEveryRound = rd.item("everyRound")

                useDetailUpPat = rd.item("useDetailUpPat")

                holydayUpPatSec = rd.item("holydayUpPat")
                saturdayUpPatSec = rd.item("SaturdayUpPat")
                holydayUpValueSec = rd.item("holydayUpValue")
                saturdayUpValueSec = rd.item("SaturdayUpValue")

                zangyouUpPat = rd.item("zangyouUpPat")
                zangyouUpValue = rd.item("zangyouUpValue")
            End If

            Finally
            If rd IsNot Nothing Then rd.close()
            cn.close()
            End Try

            ' Runs after the settings load so makeTodayTable gets this section's MidnightHour and
            ' marumePat.
            indicateSaralyTable()
        End If

    End Sub

    Private Sub dtpSalesDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpSalesDate.ValueChanged
        If flgHJ Then Exit Sub
        If cmbSection.SelectedIndex >= 0 Then indicateSaralyTable()
    End Sub

    Private Sub btnNextDaySales_Click(sender As Object, e As EventArgs) Handles btnNextDaySales.Click
        ' Setting Value raises ValueChanged, which does the rebuild.
        dtpSalesDate.Value = dtpSalesDate.Value.AddDays(1)
    End Sub

    Private Sub btnPreDaySales_Click(sender As Object, e As EventArgs) Handles btnPreDaySales.Click
        dtpSalesDate.Value = dtpSalesDate.Value.AddDays(-1)
    End Sub

    Private Sub indicateSaralyTable()

        ' The date goes in as a short-date string in the current culture's format.
        cls_timeCard.makeTodayTable(dtpSalesDate.Value.ToShortDateString, cmbSection.SelectedItem.itemdata, MidnightHour, marumePat)

        HyoujiItemSuu = cls_timeCard.DtsToday.Columns.Count
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        ' Every column starts as a read-only, visible, right-aligned text column 80 wide, titled
        ' with its own column name.
        For i = 0 To cls_timeCard.DtsToday.Columns.Count - 1
            HyoujiItem(i).Name = cls_timeCard.DtsToday.Columns(i).ColumnName
            HyoujiItem(i).HjName = cls_timeCard.DtsToday.Columns(i).ColumnName

            HyoujiItem(i).Type = 0
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(i).ReadOn = True
            HyoujiItem(i).Haba = 80
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).IME = ImeMode.Disable
        Next

        ' Assumes at least two columns: the second is hidden, and the first is widened to 100 and
        ' left-aligned.
        HyoujiItem(1).Hyouji = False
        HyoujiItem(0).Haba = 100
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft

        bindingSource.DataSource = cls_timeCard.DtsToday

        ' Old columns are removed because SetupGrid only adds columns and never generates them.
        grdMain.Columns.Clear()

        SetupGrid(Me.grdMain, Me.bindingSource)

    End Sub

    Private Sub SetupGrid(ByVal dgv As DataGridView, ByVal bds As BindingSource)
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)

        ' Auto-generation is turned off before DataSource is set, so only the columns added below
        ' appear; each binds through DataPropertyName.
        dgv.AutoGenerateColumns = False
        dgv.AutoSize = False

        dgv.DataSource = bds

        Dim col As DataGridViewColumn
        Dim gaitou As Boolean

        For i = 0 To HyoujiItemSuu - 1

            ' Type 0 gives a text column and 1 a checkbox column; indicateSaralyTable sets every
            ' Type to 0.
            Select Case HyoujiItem(i).Type
                Case 0
                    gaitou = False
                    col = New DataGridViewTextBoxColumn
                Case 1
                    gaitou = False
                    col = New DataGridViewCheckBoxColumn
            End Select

            If gaitou = True Then GoTo Continue_i

            ' float is never assigned after ReDim, so it stays False and no column is frozen.
            col.Frozen = HyoujiItem(i).float
            col.DataPropertyName = HyoujiItem(i).Name
            col.Name = HyoujiItem(i).Name
            col.HeaderText = HyoujiItem(i).HjName

            col.CellTemplate.Style.Alignment = HyoujiItem(i).Align
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            col.Width = HyoujiItem(i).Haba
            col.ReadOnly = HyoujiItem(i).ReadOn
            col.Visible = HyoujiItem(i).Hyouji

            ' Sorting is switched off, so the grid order stays the DtsToday row order used by the
            ' CSV export.
            col.SortMode = DataGridViewColumnSortMode.NotSortable

            dgv.Columns.Add(col)

Continue_i:
        Next

    End Sub

    Private Sub btnCSV_Click(sender As Object, e As EventArgs) Handles btnCSV.Click

        Dim sfd As New SaveFileDialog
        Dim i As Integer

        sfd.DefaultExt = ".csv"
        sfd.Filter = "csvファイル(*.csv)|*.csv"
        sfd.FilterIndex = 1

        If sfd.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The dialog is asked about an empty name as well as Cancel before anything is written.
        If sfd.FileName = "" Then
            MsgBox("書き出しファイルが指定されていません")
        Else

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim strLine As String = ""
            ' Each visible column title is quoted and followed by a comma, so with visible columns
            ' A and C the header is "A","C", with a trailing comma.
            For i = 0 To HyoujiItemSuu - 1
                If HyoujiItem(i).Hyouji Then
                    strLine = strLine & """" & HyoujiItem(i).HjName & ""","
                End If
            Next
            strLine = strLine & vbCrLf
            ' Output mode creates or truncates the file for the header; rows are then added in
            ' Append mode in Shift_JIS (code page 932), as FileOpen writes on Japanese Windows.
            ' Write adds no newline, so vbCrLf is added by hand.
            FileOpen(1, sfd.FileName, OpenMode.Output)
            FileClose(1)

            ' Opened with append set to True over the file just emptied, so the header and the
            ' rows follow each other from the start of the file.
            Dim sw As New System.IO.StreamWriter(sfd.FileName, True, System.Text.Encoding.GetEncoding(932))
            sw.Write(strLine)

            strLine = ""

            For i = 0 To cls_timeCard.DtsToday.Rows.Count - 1
                For j = 0 To HyoujiItemSuu - 1
                    If HyoujiItem(j).Hyouji Then
                        ' Quotes inside a value are doubled, so ab"c is written as "ab""c",;
                        ' hidden columns are skipped just as in the header.
                        strLine = strLine & """" & cls_timeCard.DtsToday.Rows(i).Item( _
                            HyoujiItem(j).Name).ToString().Replace("""", """""") & ""","
                    End If
                Next
                strLine = strLine & vbCrLf
                sw.Write(strLine)
                strLine = ""
            Next

            ' Closing flushes the buffered lines to the file before the completion message.
            sw.Close()

            Me.Cursor = System.Windows.Forms.Cursors.Default

            MsgBox("ファイルを作成しました")

        End If

    End Sub
End Class
