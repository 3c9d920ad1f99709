' Edits one section's pay calculation settings and saves each user edit to the database as soon as
' it is made. On load the section list is filled from mst_Section, and choosing a section runs
' four loaders. They read mst_Section, data_AutoBalance and data_TimeBand into the overtime
' controls, the automatic-deduction grid, the time-band grid, and the Saturday/holiday controls or
' grid. Edits go back through updateSection for single mst_Section fields, or through the grid
' CellValueChanged handlers and the add, edit and delete buttons for table rows, after which the
' affected grid is rebuilt. While the loaders fill controls they raise flgHyouji so the change
' events they trigger skip their writes, and each grid is built by filling HyoujiItem and
' HyoujiItemSuu and then calling GetData and SetupGrid. Each query builds its own connection or
' adapter and picks the SQLite, OleDb or SqlClient provider from DBType.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Public Class frmMstCalc
    ''' <summary>
    ''' Describes one grid column for SetupGrid. An array of these, filled just before a grid is
    ''' built, decides which result-set columns appear and how they look.
    ''' </summary>
    Private Structure St_InCode
        ''' <summary>
        ''' Used as both the column's DataPropertyName and its Name, so it must equal a column name
        ''' or alias in the SELECT that fills the grid. The edit handlers later look columns up by
        ''' this name.
        ''' </summary>
        Dim Name As String
        Dim HjName As String
        ''' <summary>
        ''' Column kind read by SetupGrid: 0 gives a text box column, 1 a check box column, 2 a
        ''' combo column built from DtSorce, ComVal and DispM.
        ''' </summary>
        Dim Type As Integer
        ''' <summary>
        ''' Requested column width. SetupGrid and the combo builder raise it to the column's
        ''' MinimumWidth, so leaving it at 0 gives the minimum width.
        ''' </summary>
        Dim Haba As Integer
        Dim Align As DataGridViewContentAlignment
        ''' <summary>
        ''' Becomes ReadOnly on text and check box columns; CreateComboBoxWithEnums is not given
        ''' this value.
        ''' </summary>
        Dim ReadOn As Boolean
        ''' <summary>
        ''' Becomes Visible. The key columns startTime and judgeMinute are left False, so they are
        ''' hidden but still bound and readable by the handlers.
        ''' </summary>
        Dim Hyouji As Boolean
        Dim IME As ImeMode
        Dim SQL As String
        ''' <summary>
        ''' For combo columns: DtSorce is the list table, ComVal names its column whose value is
        ''' stored in the bound cell, and DispM names the column shown to the user.
        ''' </summary>
        Dim DispM As String
        Dim ComVal As String
        Dim DtSorce As DataTable
        ''' <summary>
        ''' Becomes Frozen on the created column.
        ''' </summary>
        Dim float As Boolean
        Dim underPeriodDo As Boolean
        Dim kirisute As Boolean
        Dim addDoller As Boolean
    End Structure

    ''' <summary>
    ''' True while a loader fills controls or rebuilds a grid. updateSection and the grid edit
    ''' handlers return early while it is set, so values just loaded from the database are not
    ''' written straight back.
    ''' </summary>
    Dim flgHyouji As Boolean
    Dim deleteRowNo As Integer
    Dim GrdRead As Boolean

    '======================================
    '機能：コンボにコード・名称を表示する
    '入数：追加対象ListBox、取得対象テーブル名、表示フィールド名(Code[,]Nameの形式)、並び順、全てを表示するかのフラグ、フラグタイプ、
    '関数：DBType:DB種類(SQLServer/Access/SQLite)――mdlStd.bas<p>
    '      pbl_strConnectionString:DB接続文字(Server・UID･PWD)――mdlStd.bas<br>
    '======================================
    Private Sub listSet(ByVal toLst As ListBox, ByVal motoTable As String, ByVal strField As String, _
                        ByVal IDField As String, ByVal Hyoujijun As String, ByVal Subete As Boolean, _
                        ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        ' Builds SELECT * FROM motoTable with an optional WHERE (Sonota) and ORDER BY (Hyoujijun),
        ' then refills toLst with one item per row holding the strField text and the IDField value
        ' as an integer. When Subete is True, a placeholder item with ID 0 goes first, and
        ' subeteType 0, 1 or 2 chooses its caption. The item whose ID equals matchID becomes
        ' selected, and matchID 0 leaves nothing selected.
        Dim Connect, Command, dtrDataReader As Object

        '検索サーチ文作成
        Dim wrkSQL As String = "SELECT * FROM " & motoTable
        ' Sonota and Hyoujijun are appended as SQL text, and an empty string omits the clause. For
        ' example, mst_Section with no condition and sortOrder gives "SELECT * FROM mst_Section
        ' ORDER BY sortOrder;".
        If Sonota <> "" Then
            wrkSQL = wrkSQL & " WHERE " & Sonota
        End If
        If Hyoujijun <> "" Then
            wrkSQL = wrkSQL & " ORDER BY " & Hyoujijun & ";"
        Else
            wrkSQL = wrkSQL & ";"
        End If

        '連結先オブジェクトの作成
        Select Case DBType
            ' This Select tests the literal values 0 and 1, while the command Select below tests
            ' DBTypes members. Both must pick the same provider so the command matches its
            ' connection.
            Case 0          'SQLite
                Connect = New System.Data.SQLite.SQLiteConnection
            Case 1          'Access
                Connect = New System.Data.OleDb.OleDbConnection
            Case Else
                Connect = New System.Data.SqlClient.SqlConnection
        End Select
        Connect.ConnectionString = pbl_strConnectionString
        Connect.Open()
        Select Case DBType
            Case DBTypes.SQLite
                Command = New System.Data.SQLite.SQLiteCommand(wrkSQL, Connect)
            Case DBTypes.Access
                Command = New System.Data.OleDb.OleDbCommand(wrkSQL, Connect)
            Case Else
                Command = New System.Data.SqlClient.SqlCommand(wrkSQL, Connect)
        End Select
        dtrDataReader = Command.ExecuteReader()

        ' Clearing first makes a repeated call replace the list rather than append to it.
        toLst.Items.Clear()
        If Subete = True Then
            '全てフラグが設定してある場合は最初に表示
            Select Case subeteType
                Case 0          '追加
                    toLst.Items.Add(New MyList("なし", 0, ""))
                Case 1          '全て表示
                    toLst.Items.Add(New MyList("全て", 0, ""))
                Case 2          '参照
                    toLst.Items.Add(New MyList("選択して下さい", 0, ""))
            End Select
        End If

        If dtrDataReader.HasRows = True Then
            '既存の情報があれば、取り込む
            While dtrDataReader.Read()
                ' The ID is read as text and converted with CInt, so the column must hold a whole
                ' number within Integer range.
                toLst.Items.Add(New MyList(dtrDataReader(strField).ToString, CInt(dtrDataReader(IDField).ToString), ""))
                ' Each row whose ID equals matchID moves the selection to the item just added, so
                ' if several rows match, the last one wins. Changing SelectedIndex here raises the
                ' list's SelectedIndexChanged event while the reader is still open.
                If dtrDataReader(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            End While
        End If
        dtrDataReader.Close()
        Connect.Close()

        ' Applied after the loop so that no item stays selected when matchID is 0. Otherwise a row
        ' with ID 0, or a placeholder (which also carries ID 0), could be left selected.
        If matchID = 0 Then
            toLst.SelectedIndex = -1
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the section list ordered by sortOrder, with no placeholder and no selection, then
    ''' selects the first section. That selection raises lstSection_SelectedIndexChanged, which
    ''' shows the section's settings before flgHJ is cleared.
    ''' </summary>
    Private Sub frmMstCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' 部署一覧を表示
        listSet(lstSection, "mst_Section", "SectionName", "SectionID", "sortOrder", False, 0, "", 0)

        ' リストが存在する場合、先頭行を選択状態にする
        If lstSection.Items.Count > 0 Then lstSection.SelectedIndex = 0
        ' 表示と一致対応
        flgHJ = False
    End Sub

    ''' <summary>
    ''' Runs whenever the selected section changes. A negative index skips loading, because every
    ''' loader reads SectionID from the selected item's itemdata. The four loaders are independent
    ''' reads, and each one sets and clears flgHyouji itself.
    ''' </summary>
    Private Sub lstSection_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSection.SelectedIndexChanged
        If lstSection.SelectedIndex >= 0 Then
            indicateZangyou()
            indicateAutoBalance()
            indicateTimeZone()
            indicateHolyday()
        End If
    End Sub

    ''' <summary>
    ''' Loads the section's overtime settings from mst_Section into the overtime controls.
    ''' zangyouJudgeTime is stored in minutes, zangyouUpPat as a flag choosing between the two radio
    ''' buttons, and zangyouUpValue as a number. If no row matches, the controls keep their previous
    ''' values.
    ''' </summary>
    Private Sub indicateZangyou()

        flgHyouji = True

        Dim Connect, Command, dtrDataReader As Object
        'SQL生成
        Dim wrkSQL As String = "SELECT zangyouJudgeTime, zangyouUpPat, zangyouUpValue"
        wrkSQL = wrkSQL & " FROM mst_Section "
        wrkSQL = wrkSQL & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
        '連結先オブジェクトの作成
        Select Case DBType
            Case DBTypes.SQLite
                Connect = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                Connect = New System.Data.OleDb.OleDbConnection
            Case Else
                Connect = New System.Data.SqlClient.SqlConnection
        End Select
        Connect.ConnectionString = pbl_strConnectionString
        Connect.Open()
        Select Case DBType
            Case DBTypes.SQLite
                Command = New System.Data.SQLite.SQLiteCommand(wrkSQL, Connect)
            Case DBTypes.Access
                Command = New System.Data.OleDb.OleDbCommand(wrkSQL, Connect)
            Case Else
                Command = New System.Data.SqlClient.SqlCommand(wrkSQL, Connect)
        End Select
        dtrDataReader = Command.ExecuteReader()
        ' Try/Finally closes the reader and connection and clears flgHyouji even when a value
        ' cannot be assigned to a control.
        Try
        If dtrDataReader.read Then
            Dim wrk As Integer
            wrk = dtrDataReader.item("zangyouJudgeTime")
            ' Stored minutes are split into hours and minutes, so 510 shows as 8 and 30. The hour
            ' control accepts 0 to 20 and the minute control 0 to 59. A stored value whose hours
            ' exceed 20 makes the assignment throw.
            nudZangyouHour.Value = Int(wrk / 60)
            nudZangyouMinute.Value = wrk - (Int(wrk / 60) * 60)
            ' The stored flag is converted to Boolean: zero leaves option 2 unchecked and any
            ' non-zero value checks it. Setting option 1 to the opposite keeps the pair
            ' consistent. The CheckedChanged and ValueChanged handlers these assignments raise
            ' reach updateSection, which returns early because flgHyouji is True.
            rdoZangyouPat2.Checked = dtrDataReader.item("zangyouUpPat")
            rdoZangyouPat1.Checked = Not rdoZangyouPat2.Checked
            ' Int drops any fractional part before the value reaches the numeric control, so 12.5
            ' becomes 12.
            nudZangyouValue.Value = Int(dtrDataReader.item("zangyouUpValue"))
        End If
        Finally
        dtrDataReader.close()
        Connect.Close()
        flgHyouji = False
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds gridAutoBalance from the selected section's data_AutoBalance rows, ordered by
    ''' judgeMinute. The SELECT adds a display column that renders judgeMinute as hours and minutes.
    ''' The grid gets an editable balanceMinute column, a hidden judgeMinute key and an inserted
    ''' edit button, and it is hidden during the rebuild and shown again at the end.
    ''' </summary>
    Private Sub indicateAutoBalance()

        flgHyouji = True

        Dim dmmint As Integer
        '表示用データソース作成
        gridAutoBalance.Visible = False
        '検索サーチ文作成
        Dim wrkSQL As String
        ' Each provider needs its own SQL for the formatted time: SQLite joins parts with ||,
        ' Access uses INT, STR and +, and SQL Server uses FLOOR, STR and +. LTRIM strips the
        ' spaces STR puts before the number. For judgeMinute 90, the hour part is FLOOR(90/60) = 1
        ' and the minute part is 90 - 60 = 30.
        Select Case DBType
            Case DBTypes.SQLite
                wrkSQL = "SELECT FLOOR(judgeMinute/60) || '時間' || (judgeMinute-FLOOR(judgeMinute/60)*60) || '分' AS 判断時間"
            Case DBTypes.Access
                wrkSQL = "SELECT LTRIM(STR(INT(judgeMinute/60))) + '時' + LTRIM(STR(judgeMinute-INT(judgeMinute/60)*60)) + '分' AS 判断時間"
            Case Else
                wrkSQL = "SELECT LTRIM(STR(FLOOR(judgeMinute/60))) + '時' + LTRIM(STR(judgeMinute-FLOOR(judgeMinute/60)*60)) + '分' AS 判断時間"
        End Select
        ' judgeMinute is also selected unformatted, because the edit, update and delete handlers
        ' use it together with SectionID to find the row.
        wrkSQL = wrkSQL & ", judgeMinute, balanceMinute FROM data_AutoBalance"
        wrkSQL = wrkSQL & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
        wrkSQL = wrkSQL & " ORDER BY judgeMinute"
        '表示項目数セット
        HyoujiItemSuu = 3
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        HyoujiItem(0).Name = "判断時間"
        HyoujiItem(1).Name = "balanceMinute"
        HyoujiItem(2).Name = "judgeMinute"
        HyoujiItem(0).HjName = "判断時間"
        HyoujiItem(1).HjName = "差引時間(分)"
        HyoujiItem(2).HjName = "judgeMinute"
        '標準設定
        For dmmint = 0 To 1
            HyoujiItem(dmmint).Type = 0
            HyoujiItem(dmmint).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(dmmint).ReadOn = True
            HyoujiItem(dmmint).Haba = 100
            HyoujiItem(dmmint).Hyouji = True
            HyoujiItem(dmmint).IME = ImeMode.Disable
        Next
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleCenter
        ' balanceMinute is the only editable column; gridAutoBalance_CellValueChanged writes its
        ' edits back.
        HyoujiItem(1).ReadOn = False
        HyoujiItem(2).Hyouji = False
        MyDG_LastCol = 0
        MyDG_LeftCol = 0
        '表示用SQL実行
        If wrkSQL <> "" Then
            ' GetData fills the BindingSource first. The columns are then cleared because
            ' SetupGrid only adds columns, and without the clear every rebuild would append
            ' another full set.
            GetData(wrkSQL, bindingSourceABalance)
            gridAutoBalance.Columns.Clear()
            SetupGrid(gridAutoBalance, bindingSourceABalance)

            ' The button column has no DataPropertyName, so it is unbound.
            ' UseColumnTextForButtonValue makes every row show the column's Text, and its Name,
            ' timeEdit, is what gridAutoBalance_CellContentClick tests.
            Dim newCol As New DataGridViewButtonColumn()
            With newCol
                .HeaderText = "時間"
                .Name = "timeEdit"
                .Text = "編集"
                .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .FlatStyle = FlatStyle.Popup
                .UseColumnTextForButtonValue = True
                .DefaultCellStyle.BackColor = Color.AliceBlue
                .Width = 50
                .Visible = True
                .Frozen = False
            End With
            ' Inserted at index 1, so the grid reads: formatted time, edit button, balanceMinute,
            ' then the hidden judgeMinute.
            gridAutoBalance.Columns.Insert(1, newCol)
        End If

        gridAutoBalance.Visible = True
        flgHyouji = False
    End Sub

    ''' <summary>
    ''' Reads the section's two holiday flags from mst_Section, then shows either the per-band
    ''' holiday grid (when useDetailUpPat is set) or the simple Saturday/holiday controls. Setting
    ''' chkHolydayType here raises chkHolydayType_CheckedChanged, which only toggles pnlForGrid
    ''' because flgHyouji is True; the explicit calls below do the loading.
    ''' </summary>
    Private Sub indicateHolyday()

        flgHyouji = True

        Dim Connect, Command, dtrDataReader As Object
        'SQL生成
        Dim wrkSQL As String = "SELECT useDetailUpPat,addUsualUpWithHoliday FROM mst_Section WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
        '連結先オブジェクトの作成
        Select Case DBType
            Case DBTypes.SQLite
                Connect = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                Connect = New System.Data.OleDb.OleDbConnection
            Case Else
                Connect = New System.Data.SqlClient.SqlConnection
        End Select
        Connect.ConnectionString = pbl_strConnectionString
        Connect.Open()
        Select Case DBType
            Case DBTypes.SQLite
                Command = New System.Data.SQLite.SQLiteCommand(wrkSQL, Connect)
            Case DBTypes.Access
                Command = New System.Data.OleDb.OleDbCommand(wrkSQL, Connect)
            Case Else
                Command = New System.Data.SqlClient.SqlCommand(wrkSQL, Connect)
        End Select
        dtrDataReader = Command.ExecuteReader()
        ' If no row matches, both check boxes keep their previous state, and that state still
        ' chooses the branch below.
        If dtrDataReader.read Then
            chkHolydayType.Checked = dtrDataReader.item("useDetailUpPat")
            chkUpNormal.Checked = dtrDataReader.item("addUsualUpWithHoliday")
        End If
        dtrDataReader.close()
        Connect.Close()

        ' Both routines called here clear flgHyouji when they finish, so the flag is already False
        ' by the time the last line of this routine runs.
        If chkHolydayType.Checked = True Then
            indicateHolydayTable()
        Else
            indicateHolydayPat()
        End If

        flgHyouji = False

    End Sub

    ''' <summary>
    ''' Rebuilds gridHolyday from data_TimeBand for the selected section. It shows per-band Saturday
    ''' or holiday premiums depending on the tab selected in tabHolydayPat. Only the premium pattern
    ''' and value columns are editable here, and no edit button column is added.
    ''' </summary>
    Private Sub indicateHolydayTable()
        flgHyouji = True
        '表示用データソース作成
        gridHolyday.Visible = False
        ' upPatData is the lookup list for the premium-pattern combo, with rows for ID 0 and ID 1
        ' and their captions. It is recreated on every build. The combo column keeps the table it
        ' was given, so replacing the field later does not touch a grid already built.
        upPatData = New DataTable
        upPatData.Columns.Add("upTypeName", System.Type.GetType("System.String"))
        ' The ID column type follows the provider: System.Data.SQLite returns integer columns as
        ' Int64, the others as Int32. The combo column matches cell values to ValueMember by
        ' equality, which fails between an Int64 and an Int32 value.
        If DBType = DBTypes.SQLite Then
            upPatData.Columns.Add("upTypeID", System.Type.GetType("System.Int64"))
        Else
            upPatData.Columns.Add("upTypeID", System.Type.GetType("System.Int32"))
        End If
        Dim rowData As DataRow
        rowData = upPatData.NewRow
        rowData("upTypeID") = 0
        rowData("upTypeName") = "ﾊﾟｰｾﾝﾄ"
        upPatData.Rows.Add(rowData)
        rowData = upPatData.NewRow
        rowData("upTypeID") = 1
        rowData("upTypeName") = "時給ｱｯﾌﾟ(円)"
        upPatData.Rows.Add(rowData)
        '検索サーチ文作成
        Dim dmmint As Integer
        Dim wrkSQL As String
        Select Case DBType
            Case DBTypes.SQLite
                wrkSQL = "SELECT FLOOR(startTime/60) || '時' || (startTime-FLOOR(startTime/60)*60) || '分' AS 開始時間"
            Case DBTypes.Access
                wrkSQL = "SELECT LTRIM(STR(INT(startTime/60))) + '時' + LTRIM(STR(startTime-INT(startTime/60)*60)) + '分' AS 開始時間"
            Case Else
                wrkSQL = "SELECT LTRIM(STR(FLOOR(startTime/60))) + '時' + LTRIM(STR(startTime-FLOOR(startTime/60)*60)) + '分' AS 開始時間"
        End Select
        wrkSQL = wrkSQL & ", TimeZoneName, startTime"
        ' Tab 0 selects the Saturday columns and any other tab the holiday columns. Both are
        ' aliased to upPat and upValue, so one column list and one set of names serve either tab.
        ' gridHolyday_CellValueChanged repeats this tab test to write back to the right column.
        If tabHolydayPat.SelectedIndex = 0 Then
            wrkSQL = wrkSQL & ", SaturdayUpPat AS upPat, SaturdayUpValue AS upValue"
        Else
            wrkSQL = wrkSQL & ", holydayUpPat AS upPat, holydayUpValue AS upValue"
        End If
        wrkSQL = wrkSQL & " FROM data_TimeBand"
        wrkSQL = wrkSQL & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
        wrkSQL = wrkSQL & " ORDER BY startTime"
        '表示項目数セット
        HyoujiItemSuu = 5
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        HyoujiItem(0).Name = "TimeZoneName"
        HyoujiItem(1).Name = "開始時間"
        HyoujiItem(2).Name = "upPat"
        HyoujiItem(3).Name = "upValue"
        HyoujiItem(4).Name = "startTime"
        HyoujiItem(0).HjName = "時間帯名"
        HyoujiItem(1).HjName = "開始時間"
        HyoujiItem(2).HjName = "割増パターン"
        HyoujiItem(3).HjName = "割増値"
        '標準設定
        For dmmint = 0 To 3
            HyoujiItem(dmmint).Type = 0
            HyoujiItem(dmmint).Align = DataGridViewContentAlignment.MiddleLeft
            HyoujiItem(dmmint).ReadOn = True
            HyoujiItem(dmmint).Haba = 80
            HyoujiItem(dmmint).Hyouji = True
            HyoujiItem(dmmint).IME = ImeMode.Disable
        Next
        '項目バラツキ
        HyoujiItem(0).IME = ImeMode.Hiragana
        HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleCenter
        ' Pattern and value are the only editable columns. The pattern becomes a combo over
        ' upPatData that stores upTypeID and shows upTypeName.
        HyoujiItem(2).ReadOn = False
        HyoujiItem(3).ReadOn = False
        HyoujiItem(2).Type = 2
        HyoujiItem(2).DtSorce = upPatData
        HyoujiItem(2).ComVal = "upTypeID"
        HyoujiItem(2).DispM = "upTypeName"
        HyoujiItem(2).Haba = 90
        HyoujiItem(3).Align = DataGridViewContentAlignment.MiddleRight
        HyoujiItem(3).Haba = 60
        MyDG_LastCol = 0
        MyDG_LeftCol = 0
        '表示用SQL実行
        If wrkSQL <> "" Then
            GetData(wrkSQL, bindingSourceHoliday)
            gridHolyday.Columns.Clear()
            SetupGrid(gridHolyday, bindingSourceHoliday)
        End If

        gridHolyday.Visible = True
        flgHyouji = False
    End Sub

    ''' <summary>
    ''' Loads the Saturday and holiday premium patterns and values from mst_Section into the radio
    ''' buttons and numeric controls. The Try/Finally closes the reader and connection and clears
    ''' flgHyouji even if an assignment throws.
    ''' </summary>
    Private Sub indicateHolydayPat()

        flgHyouji = True

        Dim Connect, Command, dtrDataReader As Object
        'SQL生成
        Dim wrkSQL As String = "SELECT SaturdayUpPat, SaturdayUpValue, holydayUpPat, holydayUpValue"
        wrkSQL = wrkSQL & " FROM mst_Section"
        wrkSQL = wrkSQL & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
        '連結先オブジェクトの作成
        Select Case DBType
            Case DBTypes.SQLite
                Connect = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                Connect = New System.Data.OleDb.OleDbConnection
            Case Else
                Connect = New System.Data.SqlClient.SqlConnection
        End Select
        Connect.ConnectionString = pbl_strConnectionString
        Connect.Open()
        Select Case DBType
            Case DBTypes.SQLite
                Command = New System.Data.SQLite.SQLiteCommand(wrkSQL, Connect)
            Case DBTypes.Access
                Command = New System.Data.OleDb.OleDbCommand(wrkSQL, Connect)
            Case Else
                Command = New System.Data.SqlClient.SqlCommand(wrkSQL, Connect)
        End Select
        dtrDataReader = Command.ExecuteReader()
        Try
        If dtrDataReader.read Then
            ' The Saturday flag is compared to zero after CInt, while the holiday flag is
            ' converted to Boolean directly. For whole numbers both treat 0 as option 1 and any
            ' other value as option 2.
            rdoSatUpType2.Checked = CInt(dtrDataReader.item("SaturdayUpPat")) <> 0
            rdoSatUpType1.Checked = Not rdoSatUpType2.Checked
            rdoHolyUpType2.Checked = dtrDataReader.item("holydayUpPat")
            rdoHolyUpType1.Checked = Not rdoHolyUpType2.Checked
            ' CInt rounds to the nearest whole number, with halves going to the even neighbour, so
            ' 2.5 becomes 2. A NumericUpDown throws if the result falls outside its Minimum and
            ' Maximum.
            nudSatUpValue.Value = CInt(dtrDataReader.item("SaturdayUpValue"))
            nudHolyUpValue.Value = CInt(dtrDataReader.item("holydayUpValue"))
        End If
        Finally
        dtrDataReader.close()
        Connect.Close()

        flgHyouji = False
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds gridTimeZone from data_TimeBand for the selected section, ordered by startTime,
    ''' with editable name, premium pattern and premium value columns. The start time is shown
    ''' formatted and read-only and is changed through the inserted edit button. The raw startTime
    ''' is kept as a hidden key column.
    ''' </summary>
    Private Sub indicateTimeZone()
        flgHyouji = True
        '表示用データソース作成
        gridTimeZone.Visible = False
        ' Same lookup table as in indicateHolydayTable, built as a new DataTable here so this
        ' grid's combo column has its own instance.
        upPatData = New DataTable
        upPatData.Columns.Add("upTypeName", System.Type.GetType("System.String"))
        If DBType = DBTypes.SQLite Then
            upPatData.Columns.Add("upTypeID", System.Type.GetType("System.Int64"))
        Else
            upPatData.Columns.Add("upTypeID", System.Type.GetType("System.Int32"))
        End If
        Dim rowData As DataRow
        rowData = upPatData.NewRow
        rowData("upTypeID") = 0
        rowData("upTypeName") = "ﾊﾟｰｾﾝﾄ"
        upPatData.Rows.Add(rowData)
        rowData = upPatData.NewRow
        rowData("upTypeID") = 1
        rowData("upTypeName") = "時給ｱｯﾌﾟ(円)"
        upPatData.Rows.Add(rowData)
        '検索サーチ文作成
        Dim dmmint As Integer
        Dim wrkSQL As String
        Select Case DBType
            Case DBTypes.SQLite
                wrkSQL = "SELECT FLOOR(startTime/60) || '時' || (startTime-FLOOR(startTime/60)*60) || '分' AS 開始時間"
            Case DBTypes.Access
                wrkSQL = "SELECT LTRIM(STR(INT(startTime/60))) + '時' + LTRIM(STR(startTime-INT(startTime/60)*60)) + '分' AS 開始時間"
            Case Else
                wrkSQL = "SELECT LTRIM(STR(FLOOR(startTime/60))) + '時' + LTRIM(STR(startTime-FLOOR(startTime/60)*60)) + '分' AS 開始時間"
        End Select
        ' Unlike in the holiday grid, upPat and upValue here are the table's own columns, not
        ' aliases.
        wrkSQL = wrkSQL & ", TimeZoneName, startTime, upPat, upValue FROM data_TimeBand"
        wrkSQL = wrkSQL & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString
        wrkSQL = wrkSQL & " ORDER BY startTime"
        '表示項目数セット
        HyoujiItemSuu = 5
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        HyoujiItem(0).Name = "TimeZoneName"
        HyoujiItem(1).Name = "開始時間"
        HyoujiItem(2).Name = "upPat"
        HyoujiItem(3).Name = "upValue"
        HyoujiItem(4).Name = "startTime"
        HyoujiItem(0).HjName = "時間帯名"
        HyoujiItem(1).HjName = "開始時間"
        HyoujiItem(2).HjName = "割増パターン"
        HyoujiItem(3).HjName = "割増値"
        '標準設定
        For dmmint = 0 To 3
            HyoujiItem(dmmint).Type = 0
            HyoujiItem(dmmint).Align = DataGridViewContentAlignment.MiddleLeft
            HyoujiItem(dmmint).ReadOn = False
            HyoujiItem(dmmint).Haba = 80
            HyoujiItem(dmmint).Hyouji = True
            HyoujiItem(dmmint).IME = ImeMode.Disable
        Next
        '項目バラツキ
        HyoujiItem(0).IME = ImeMode.Hiragana
        HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleCenter
        HyoujiItem(1).ReadOn = True
        HyoujiItem(2).Type = 2
        HyoujiItem(2).DtSorce = upPatData
        HyoujiItem(2).ComVal = "upTypeID"
        HyoujiItem(2).DispM = "upTypeName"
        HyoujiItem(2).Haba = 90
        HyoujiItem(3).Align = DataGridViewContentAlignment.MiddleRight
        HyoujiItem(3).Haba = 60
        MyDG_LastCol = 0
        MyDG_LeftCol = 0
        '表示用SQL実行
        If wrkSQL <> "" Then
            GetData(wrkSQL, bindingSourceTimeZone)
            gridTimeZone.Columns.Clear()
            SetupGrid(gridTimeZone, bindingSourceTimeZone)

            ' Named timeEdit like the deduction grid's button; gridTimeZone_CellContentClick finds
            ' it by this name.
            Dim newCol As New DataGridViewButtonColumn()
            With newCol
                .HeaderText = "時刻"
                .Name = "timeEdit"
                .Text = "編集"
                .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .FlatStyle = FlatStyle.Popup
                .UseColumnTextForButtonValue = True
                .DefaultCellStyle.BackColor = Color.AliceBlue
                .Width = 50
                .Visible = True
                .Frozen = False
            End With
            ' Index 2 places the button right after the formatted start time: name, start time,
            ' edit button, pattern, value, hidden startTime. gridTimeZone_CurrentCellChanged
            ' relies on the name column staying at index 0.
            gridTimeZone.Columns.Insert(2, newCol)
        End If

        gridTimeZone.Visible = True
        flgHyouji = False
    End Sub

    '==================表示項目の設定======
    Dim HyoujiItem() As St_InCode
    ''' <summary>
    ''' Number of HyoujiItem entries that SetupGrid reads; it must not exceed the array length set
    ''' by ReDim.
    ''' </summary>
    Dim HyoujiItemSuu As Integer
    '===========バインディングソース定義＝====
    Dim upPatData As DataTable
    ''' <summary>
    ''' One BindingSource per grid, kept for the form's lifetime. GetData swaps in a fresh DataTable
    ''' as its DataSource on each rebuild.
    ''' </summary>
    Dim bindingSourceTimeZone As New BindingSource()
    Dim bindingSourceHoliday As New BindingSource()
    Dim bindingSourceABalance As New BindingSource()
    '======================================
    '機能：データテーブルをデータグリッドビューにバインド
    '入数：データグリッドビュー、バインドするデータソース
    '======================================
    Private Sub GetData(ByVal selectCommand As String, ByVal src As BindingSource)

        ' Fills a new DataTable with the result of selectCommand and makes it the BindingSource's
        ' DataSource, so a grid bound to that source shows the new rows. The adapter is built from
        ' the connection string, and Fill opens and closes its own connection. Only SqlException
        ' is caught and shown; exceptions from the SQLite or OleDb providers reach the caller.
        Try
            Dim adapter As Object
            Select Case DBType
                Case DBTypes.SQLite
                    adapter = New System.Data.SQLite.SQLiteDataAdapter(selectCommand, pbl_strConnectionString)
                Case DBTypes.Access
                    adapter = New System.Data.OleDb.OleDbDataAdapter(selectCommand, pbl_strConnectionString)
                Case Else
                    adapter = New System.Data.SqlClient.SqlDataAdapter(selectCommand, pbl_strConnectionString)
            End Select

            Dim table As New DataTable()
            ' InvariantCulture keeps the table's string comparison and sorting rules independent
            ' of the user's regional settings.
            table.Locale = System.Globalization.CultureInfo.InvariantCulture
            adapter.Fill(table)

            src.DataSource = table


        Catch ex As System.Data.SqlClient.SqlException
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    '======================================
    '機能：データグリッドビューの設定
    '入力：データグリッドビュー、バインドするデータソース
    '関数：HyoujiItemSuu：表示項目数<p>
    '      HyoujiItem：表示項目構造体配列<br>
    '======================================
    Private Sub SetupGrid(ByVal dgv As DataGridView, ByVal bds As BindingSource)
        ' Turns HyoujiItem(0 to HyoujiItemSuu - 1) into grid columns in array order and binds dgv
        ' to bds. AutoGenerateColumns is switched off before DataSource is assigned, so only these
        ' columns appear. Callers clear dgv.Columns beforehand, since this routine only adds.
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        dgv.AutoGenerateColumns = False
        dgv.AutoSize = False
        dgv.DataSource = bds

        '列ヘッダーセット
        Dim i As Integer
        For i = 0 To HyoujiItemSuu - 1
            Dim newCol As DataGridViewColumn
            ' Every handled case sets flgComboBox. Combo columns are built and added whole by
            ' CreateComboBoxWithEnums and bypass the common settings below.
            Dim flgComboBox As Boolean
            Select Case HyoujiItem(i).Type
                Case 0          'テキスト
                    flgComboBox = False
                    newCol = New DataGridViewTextBoxColumn
                Case 1          'チェックボックス
                    flgComboBox = False
                    newCol = New DataGridViewCheckBoxColumn
                Case 2          'コンボ
                    flgComboBox = True
                    dgv.Columns.Add(CreateComboBoxWithEnums(HyoujiItem(i).DtSorce, HyoujiItem(i).Name, HyoujiItem(i).HjName _
                                                            , HyoujiItem(i).ComVal, HyoujiItem(i).DispM, HyoujiItem(i).Haba, HyoujiItem(i).float, HyoujiItem(i).Hyouji))
            End Select
            If flgComboBox = False Then
                newCol.Frozen = HyoujiItem(i).float
                newCol.DataPropertyName = HyoujiItem(i).Name
                newCol.Name = HyoujiItem(i).Name
                newCol.HeaderText = HyoujiItem(i).HjName
                newCol.CellTemplate.Style.Alignment = HyoujiItem(i).Align
                newCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Math.Max makes a width of 0 fall back to the column's MinimumWidth.
                newCol.Width = Math.Max(HyoujiItem(i).Haba, newCol.MinimumWidth)
                newCol.ReadOnly = HyoujiItem(i).ReadOn
                newCol.Visible = HyoujiItem(i).Hyouji
                ' Text and check box columns ignore header clicks, so rows keep the order given by
                ' the query's ORDER BY.
                newCol.SortMode = DataGridViewColumnSortMode.NotSortable
                dgv.Columns.Add(newCol)
            End If
        Next

    End Sub

    '======================================
    '機能：データグリッドビューのコンボ設定
    '入力：コンボの結合ソース,結合欄,項目名称,ValueMember,DisplayMember,列幅,固定フラグ,表示フラグ
    '関数：None
    '======================================
    Private Function CreateComboBoxWithEnums(ByVal srcTable As DataTable, ByVal motoFld As String, ByVal HeadTxt As String, _
                                             ByVal valueMember As String, ByVal DispMember As String, ByVal HWid As Integer, _
                                             ByVal Frozen As Boolean, ByVal Hyouji As Boolean) _
                                             As DataGridViewComboBoxColumn
        ' Create and configure the DataGridViewComboBoxColumn.
        Dim column As DataGridViewComboBoxColumn = _
            New DataGridViewComboBoxColumn

        ' The bound cell stores the ValueMember value, here upTypeID, and displays the matching
        ' DisplayMember text. Name is set to the bound field so handlers can find the column by
        ' its field name.
        column.DataSource = srcTable
        column.DataPropertyName = motoFld
        column.ValueMember = valueMember
        column.DisplayMember = DispMember
        column.Frozen = Frozen
        column.Name = motoFld
        column.HeaderText = HeadTxt
        column.Width = Math.Max(HWid, column.MinimumWidth)
        column.Visible = Hyouji
        Return column
    End Function
    ''' <summary>
    ''' Writes one edited cell of the time-band grid back to data_TimeBand; flgHyouji stops this
    ''' while indicateTimeZone rebuilds the grid. The column index picks the field: the name is
    ''' saved as text, while pattern and value pass through Val, so "12abc" becomes 12 and an empty
    ''' cell 0. The row is found by its hidden startTime and the selected SectionID, so every band
    ''' of that section with the same start time is updated.
    ''' </summary>
    Private Sub gridTimeZone_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTimeZone.CellValueChanged
        '範囲外クリックは抜ける
        If flgHyouji = True Then Exit Sub
        Dim strSQL As String
        Dim strWork As String = ""      '未入力の場合に落ちる為に変更
        Dim fldName As String = ""
        Select Case e.ColumnIndex
            Case gridTimeZone.Columns.Item("TimeZoneName").Index
                fldName = "TimeZoneName"
                Try
                    ' The row is taken from e.RowIndex, the row whose cell was edited.
                    strWork = gridTimeZone.Item("TimeZoneName", e.RowIndex).Value
                Catch ex As Exception
                    ' A DBNull cell value cannot be converted to String, so the name is then saved
                    ' as empty text.
                    strWork = ""
                End Try
            Case gridTimeZone.Columns.Item("upPat").Index
                fldName = "upPat"
                Try
                    strWork = Val(gridTimeZone.Item("upPat", e.RowIndex).Value)
                Catch ex As Exception
                    strWork = "0"
                End Try
            Case gridTimeZone.Columns.Item("upValue").Index
                fldName = "upValue"
                Try
                    strWork = Val(gridTimeZone.Item("upValue", e.RowIndex).Value)
                Catch ex As Exception
                    strWork = "0"
                End Try
        End Select
        If fldName <> "" Then
            ' Every value, numbers included, goes into the SQL as a single-quoted literal with
            ' inner quotes doubled, so Night's becomes 'Night''s'.
            strSQL = "UPDATE data_TimeBand SET " & fldName & " = '" & Replace(strWork, "'", "''") & "'"
            strSQL = strSQL & " WHERE startTime = " & gridTimeZone.Item("startTime", e.RowIndex).Value.ToString
            strSQL = strSQL & " AND SectionID = " & lstSection.SelectedItem.itemdata.ToString

            Dim Connect, Command As Object
            Select Case DBType
                Case DBTypes.SQLite
                    Connect = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    Connect = New System.Data.OleDb.OleDbConnection
                Case Else
                    Connect = New System.Data.SqlClient.SqlConnection
            End Select
            Connect.ConnectionString = pbl_strConnectionString
            Connect.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                Case DBTypes.Access
                    Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                Case Else
                    Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
            End Select
            Try
                ' A failed update shows a message instead of throwing, and the connection is still
                ' closed afterwards.
                Command.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try
            Connect.Close()
        End If
    End Sub

    ''' <summary>
    ''' Switches the IME to Hiragana in column 0, the band name, and disables it in other columns.
    ''' The delete button is enabled only while the grid has rows.
    ''' </summary>
    Private Sub gridTimeZone_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTimeZone.CurrentCellChanged
        '範囲外クリックは抜ける
        If flgHyouji = True Then Exit Sub
        If gridTimeZone.CurrentCell.ColumnIndex = 0 Then
            gridTimeZone.ImeMode = ImeMode.Hiragana
        Else
            gridTimeZone.ImeMode = ImeMode.Disable
        End If
        If gridTimeZone.Rows.Count > 0 Then
            btnDeleteTimeZone.Enabled = True
        Else
            btnDeleteTimeZone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens frmNewTimeZone for the selected section and, unless addCancel is set, inserts a new
    ''' data_TimeBand row from its values. The start is stored in minutes, so 22 hours 30 minutes
    ''' becomes 22*60+30 = 1350. The pattern is the combo's SelectedIndex, and the value is a whole
    ''' number taken from the text box. Both grids that read data_TimeBand are rebuilt afterwards.
    ''' </summary>
    Private Sub btnAddTimeZone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTimeZone.Click
        Dim form As New frmNewTimeZone
        form.selectedSectionID = lstSection.SelectedItem.itemdata
        form.ShowDialog()
        If form.addCancel = False Then
            Dim Connect, Command As Object
            Dim strSQL As String

            strSQL = "INSERT INTO data_TimeBand (SectionID,startTime,TimeZoneName,upPat,upValue) VALUES ("
            strSQL = strSQL & lstSection.SelectedItem.itemdata.ToString
            strSQL = strSQL & "," & ((form.nudSttHour.Value * 60) + form.nudSttMinute.Value).ToString
            ' Single quotes in the name are doubled so the name stays one SQL string literal.
            strSQL = strSQL & ",'" & Replace(form.txtTimeZoneName.Text, "'", "''") & "'"
            strSQL = strSQL & "," & form.cmbUpPat.SelectedIndex
            ' Val stops at the first character that is not part of a number and CInt rounds, so
            ' "12.6x" gives 13 and an empty box gives 0.
            strSQL = strSQL & "," & CInt(Val(form.txtUpValue.Text)).ToString
            strSQL = strSQL & ")"

            Select Case DBType
                Case DBTypes.SQLite
                    Connect = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    Connect = New System.Data.OleDb.OleDbConnection
                Case Else
                    Connect = New System.Data.SqlClient.SqlConnection
            End Select
            Connect.ConnectionString = pbl_strConnectionString
            Connect.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                Case DBTypes.Access
                    Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                Case Else
                    Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
            End Select
            Try
                Command.ExecuteNonQuery()
            Catch Ex As Exception
                MsgBox("文字数オーバーか何かの理由で追加されませんでした。再度記載をお願いします")
            End Try
            Connect.Close()

            indicateTimeZone()
            indicateHolydayTable()

        End If
        ' Disposed here: under Mono a dialog left to the finalizer can throw there and end the program.
        form.Dispose()
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, deletes the band of the row holding the first selected cell,
    ''' matched by its hidden startTime and the section. Exceptions from ExecuteNonQuery are not
    ''' caught here. Both grids are rebuilt afterwards.
    ''' </summary>
    Private Sub btnDeleteTimeZone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTimeZone.Click
        If gridTimeZone.SelectedCells.Count <= 0 Then Exit Sub
        If MsgBox("選択された時間帯を削除します。よろしいですか？", _
                   MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim Connect, Command As Object
            Dim strSQL As String

            strSQL = "DELETE FROM data_TimeBand"
            strSQL = strSQL & " WHERE startTime = " & gridTimeZone.Item("startTime", gridTimeZone.SelectedCells(0).RowIndex).Value.ToString
            strSQL = strSQL & " AND SectionID = " & lstSection.SelectedItem.itemdata.ToString

            If strSQL = "" Then Exit Sub
            Select Case DBType
                Case DBTypes.SQLite
                    Connect = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    Connect = New System.Data.OleDb.OleDbConnection
                Case Else
                    Connect = New System.Data.SqlClient.SqlConnection
            End Select
            Connect.ConnectionString = pbl_strConnectionString
            Connect.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                Case DBTypes.Access
                    Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                Case Else
                    Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
            End Select
            Command.ExecuteNonQuery()
            Connect.Close()

            indicateTimeZone()
            indicateHolydayTable()

        End If

    End Sub

    ''' <summary>
    ''' Handles only the timeEdit button column and skips header clicks (row -1) and the new-row
    ''' placeholder. The dialog is preset with the band's start split into hours and minutes, so
    ''' 1350 gives 22 and 30. On confirmation, startTime is rewritten from the old value to
    ''' hours*60+minutes for this section, and gridTimeZone is rebuilt.
    ''' </summary>
    Private Sub gridTimeZone_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTimeZone.CellContentClick

        If e.ColumnIndex = gridTimeZone.Columns("timeEdit").Index AndAlso e.RowIndex >= 0 AndAlso Not gridTimeZone.Rows(e.RowIndex).IsNewRow Then
            Dim form As New frmEditTimeZone
            form.selectedSectionID = lstSection.SelectedItem.itemdata
            ' startTime is read as text and converted implicitly to Integer for the split below.
            Dim sttTime As Integer = gridTimeZone.Item("startTime", e.RowIndex).Value.ToString
            form.nudSttHour.Value = Int(sttTime / 60)
            form.nudSttMinute.Value = sttTime - (Int(sttTime / 60) * 60)
            form.editType = 0
            form.ShowDialog()

            If form.editCancel = False Then
                Dim Connect, Command As Object
                Dim strSQL As String

                strSQL = "UPDATE data_TimeBand SET startTime = " & ((form.nudSttHour.Value * 60) + form.nudSttMinute.Value).ToString
                strSQL = strSQL & " WHERE startTime = " & sttTime.ToString
                strSQL = strSQL & " AND SectionID = " & lstSection.SelectedItem.itemdata.ToString

                Select Case DBType
                    Case DBTypes.SQLite
                        Connect = New System.Data.SQLite.SQLiteConnection
                    Case DBTypes.Access
                        Connect = New System.Data.OleDb.OleDbConnection
                    Case Else
                        Connect = New System.Data.SqlClient.SqlConnection
                End Select
                Connect.ConnectionString = pbl_strConnectionString
                Connect.Open()
                Select Case DBType
                    Case DBTypes.SQLite
                        Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                    Case DBTypes.Access
                        Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                    Case Else
                        Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
                End Select
                Command.ExecuteNonQuery()
                Connect.Close()

                indicateTimeZone()

            End If
            form.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' pnlForGrid follows the check state at all times, including while indicateHolyday sets the
    ''' box. Only a change made while flgHyouji is False reloads the matching view and saves
    ''' useDetailUpPat as 1 or 0. The reload runs first and returns with flgHyouji False, so the
    ''' updateSection after it is not skipped.
    ''' </summary>
    Private Sub chkHolydayType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHolydayType.CheckedChanged
        pnlForGrid.Visible = sender.checked
        If lstSection.SelectedIndex >= 0 Then
            If sender.Checked = True Then
                If Not flgHyouji Then
                    indicateHolydayTable()
                    updateSection("useDetailUpPat", "1", 0)
                End If
            Else
                If Not flgHyouji Then
                    indicateHolydayPat()
                    updateSection("useDetailUpPat", "0", 0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the Saturday premium value on each change. updateSection ignores changes made while
    ''' indicateHolydayPat is loading.
    ''' </summary>
    Private Sub nudSatUpValue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSatUpValue.ValueChanged
        If lstSection.SelectedIndex >= 0 Then
            updateSection("SaturdayUpValue", sender.value.ToString, 0)
        End If
    End Sub

    ''' <summary>
    ''' Sets one mst_Section column for the selected section. Type 0 inserts the value unquoted, as
    ''' for numbers and 0/1 flags; type 1 wraps it in single quotes without doubling inner quotes.
    ''' Nothing is written while flgHJ or flgHyouji is True, so control changes made by the loaders
    ''' are not saved back.
    ''' </summary>
    Private Sub updateSection(ByVal field As String, ByVal value As String, ByVal type As Integer)
        '表示中も何もしない
        If flgHJ = True Or flgHyouji = True Then Exit Sub
        Dim Connect, Command As Object
        Dim strSQL As String

        ' For field SaturdayUpValue, value 25 and type 0, this builds "UPDATE mst_Section SET
        ' SaturdayUpValue = 25 WHERE SectionID = " followed by the selected itemdata.
        strSQL = "UPDATE mst_Section SET " & field & " = "
        Select Case type
            Case 0
                strSQL = strSQL & value
            Case 1
                strSQL = strSQL & "'" & value & "'"
        End Select
        strSQL = strSQL & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString

        Select Case DBType
            Case DBTypes.SQLite
                Connect = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                Connect = New System.Data.OleDb.OleDbConnection
            Case Else
                Connect = New System.Data.SqlClient.SqlConnection
        End Select
        Connect.ConnectionString = pbl_strConnectionString
        Connect.Open()
        Select Case DBType
            Case DBTypes.SQLite
                Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
            Case DBTypes.Access
                Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
            Case Else
                Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
        End Select
        Command.ExecuteNonQuery()
        Connect.Close()

    End Sub

    ''' <summary>
    ''' Saves the holiday premium value on each change made outside loading.
    ''' </summary>
    Private Sub nudHolyUpValue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudHolyUpValue.ValueChanged
        If lstSection.SelectedIndex >= 0 Then
            updateSection("holydayUpValue", sender.value.ToString, 0)
        End If
    End Sub


    ''' <summary>
    ''' Only option 1's CheckedChanged is handled. It fires when option 1 becomes checked or
    ''' unchecked, so either choice in the pair is saved: checked stores 0 and unchecked stores 1.
    ''' </summary>
    Private Sub rdoSatUpType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSatUpType1.CheckedChanged
        If lstSection.SelectedIndex >= 0 Then
            If sender.checked = True Then
                updateSection("SaturdayUpPat", "0", 0)
            Else
                updateSection("SaturdayUpPat", "1", 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the Saturday pair: option 1 stores 0 and otherwise 1, which matches how
    ''' indicateHolydayPat reads the flag back.
    ''' </summary>
    Private Sub rdoHolyUpType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoHolyUpType1.CheckedChanged
        If lstSection.SelectedIndex >= 0 Then
            If sender.checked = True Then
                updateSection("holydayUpPat", "0", 0)
            Else
                updateSection("holydayUpPat", "1", 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes an edited premium pattern or value from the holiday grid to data_TimeBand. The grid's
    ''' upPat and upValue are aliases, so the current tab decides whether the Saturday or the
    ''' holiday column is updated; a value edit on tab 0 sets SaturdayUpValue. Val turns the cell
    ''' into a number, so an empty cell saves 0, and the row is found by its hidden startTime and
    ''' the section.
    ''' </summary>
    Private Sub gridHolyday_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridHolyday.CellValueChanged
        '範囲外クリックは抜ける
        If flgHyouji = True Then Exit Sub
        Dim strSQL As String
        Dim strWork As String = ""
        Dim fldName As String = ""
        Select Case e.ColumnIndex
            Case gridHolyday.Columns.Item("upPat").Index
                If tabHolydayPat.SelectedIndex = 0 Then
                    fldName = "SaturdayUpPat"
                Else
                    fldName = "holydayUpPat"
                End If
                Try
                    strWork = Val(gridHolyday.Item("upPat", e.RowIndex).Value)
                Catch ex As Exception
                    strWork = "0"
                End Try
            Case gridHolyday.Columns.Item("upValue").Index
                If tabHolydayPat.SelectedIndex = 0 Then
                    fldName = "SaturdayUpValue"
                Else
                    fldName = "holydayUpValue"
                End If
                Try
                    strWork = Val(gridHolyday.Item("upValue", e.RowIndex).Value)
                Catch ex As Exception
                    strWork = "0"
                End Try
        End Select
        If fldName <> "" Then
            ' The number is still sent inside quotes; no doubling is done here, and Val output
            ' cannot contain a quote character.
            strSQL = "UPDATE data_TimeBand SET " & fldName & " = '" & strWork & "'"
            strSQL = strSQL & " WHERE startTime = " & gridHolyday.Item("startTime", e.RowIndex).Value.ToString
            strSQL = strSQL & " AND SectionID = " & lstSection.SelectedItem.itemdata.ToString

            Dim Connect, Command As Object
            Select Case DBType
                Case DBTypes.SQLite
                    Connect = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    Connect = New System.Data.OleDb.OleDbConnection
                Case Else
                    Connect = New System.Data.SqlClient.SqlConnection
            End Select
            Connect.ConnectionString = pbl_strConnectionString
            Connect.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                Case DBTypes.Access
                    Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                Case Else
                    Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
            End Select
            Try
                Command.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try
            Connect.Close()
        End If

    End Sub

    ''' <summary>
    ''' As in the time-band grid, column 0 is the band name, so the IME switches to Hiragana there
    ''' and is disabled in the other columns.
    ''' </summary>
    Private Sub gridHolyday_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridHolyday.CurrentCellChanged
        '範囲外クリックは抜ける
        If flgHyouji = True Then Exit Sub
        If gridHolyday.CurrentCell.ColumnIndex = 0 Then
            gridHolyday.ImeMode = ImeMode.Hiragana
        Else
            gridHolyday.ImeMode = ImeMode.Disable
        End If
        If gridHolyday.Rows.Count > 0 Then
            btnDeleteTimeZone.Enabled = True
        Else
            btnDeleteTimeZone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unless addCancel is set, inserts a data_AutoBalance row from frmNewAutoBalance. judgeMinute
    ''' is the dialog's hours*60+minutes, so 8 and 0 give 480, and balanceMinute is its minute
    ''' control's value. A failed insert only shows a message, and the grid is rebuilt either way.
    ''' </summary>
    Private Sub btnAddAB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAB.Click
        Dim form As New frmNewAutoBalance
        form.selectedSectionID = lstSection.SelectedItem.itemdata
        form.ShowDialog()
        If form.addCancel = False Then
            Dim Connect, Command As Object
            Dim strSQL As String

            strSQL = "INSERT INTO data_AutoBalance (SectionID,judgeMinute,balanceMinute) VALUES ("
            strSQL = strSQL & lstSection.SelectedItem.itemdata.ToString
            strSQL = strSQL & "," & ((form.nudSttHour.Value * 60) + form.nudSttMinute.Value).ToString
            strSQL = strSQL & "," & form.nudABMinute.Value.ToString
            strSQL = strSQL & ")"

            Select Case DBType
                Case DBTypes.SQLite
                    Connect = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    Connect = New System.Data.OleDb.OleDbConnection
                Case Else
                    Connect = New System.Data.SqlClient.SqlConnection
            End Select
            Connect.ConnectionString = pbl_strConnectionString
            Connect.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                Case DBTypes.Access
                    Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                Case Else
                    Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
            End Select
            Try
                Command.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で追加されませんでした。再度記載をお願いします")
            End Try
            Connect.Close()

            indicateAutoBalance()

        End If
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Reuses frmEditTimeZone for the deduction threshold, relabelling its title and hour label and
    ''' passing editType 1. On confirmation, every row of the section with the old judgeMinute moves
    ''' to the new value, so 480 edited to 8 hours 30 minutes becomes 510, and the grid is rebuilt.
    ''' </summary>
    Private Sub gridAutoBalance_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridAutoBalance.CellContentClick

        If e.ColumnIndex = gridAutoBalance.Columns("timeEdit").Index Then
            Dim form As New frmEditTimeZone
            form.selectedSectionID = lstSection.SelectedItem.itemdata
            Dim sttTime As Integer = gridAutoBalance.Item("judgeMinute", e.RowIndex).Value.ToString
            form.nudSttHour.Value = Int(sttTime / 60)
            form.nudSttMinute.Value = sttTime - (Int(sttTime / 60) * 60)
            form.lblTitle.Text = "判断時間"
            form.lblHour.Text = "時間"
            form.editType = 1
            form.ShowDialog()

            If form.editCancel = False Then
                Dim Connect, Command As Object
                Dim strSQL As String

                strSQL = "UPDATE data_AutoBalance SET judgeMinute = " & ((form.nudSttHour.Value * 60) + form.nudSttMinute.Value).ToString
                strSQL = strSQL & " WHERE judgeMinute = " & sttTime.ToString
                strSQL = strSQL & " AND SectionID = " & lstSection.SelectedItem.itemdata.ToString

                Select Case DBType
                    Case DBTypes.SQLite
                        Connect = New System.Data.SQLite.SQLiteConnection
                    Case DBTypes.Access
                        Connect = New System.Data.OleDb.OleDbConnection
                    Case Else
                        Connect = New System.Data.SqlClient.SqlConnection
                End Select
                Connect.ConnectionString = pbl_strConnectionString
                Connect.Open()
                Select Case DBType
                    Case DBTypes.SQLite
                        Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                    Case DBTypes.Access
                        Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                    Case Else
                        Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
                End Select
                Command.ExecuteNonQuery()
                Connect.Close()

                indicateAutoBalance()

            End If
            form.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' balanceMinute is the only column handled; edits elsewhere leave fldName empty and nothing is
    ''' written. The value passes through Val, so "15m" saves 15 and an empty cell 0, and the row is
    ''' found by its hidden judgeMinute.
    ''' </summary>
    Private Sub gridAutoBalance_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridAutoBalance.CellValueChanged
        '範囲外クリックは抜ける
        If flgHyouji = True Then Exit Sub
        Dim strSQL As String
        Dim strWork As String = ""
        Dim fldName As String = ""
        Select Case e.ColumnIndex
            Case gridAutoBalance.Columns.Item("balanceMinute").Index
                fldName = "balanceMinute"
                Try
                    strWork = Val(gridAutoBalance.Item("balanceMinute", e.RowIndex).Value)
                Catch ex As Exception
                    strWork = "0"
                End Try
        End Select
        If fldName <> "" Then
            strSQL = "UPDATE data_AutoBalance SET " & fldName & " = '" & strWork & "'"
            strSQL = strSQL & " WHERE judgeMinute = " & gridAutoBalance.Item("judgeMinute", e.RowIndex).Value.ToString
            strSQL = strSQL & " AND SectionID = " & lstSection.SelectedItem.itemdata.ToString

            Dim Connect, Command As Object
            Select Case DBType
                Case DBTypes.SQLite
                    Connect = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    Connect = New System.Data.OleDb.OleDbConnection
                Case Else
                    Connect = New System.Data.SqlClient.SqlConnection
            End Select
            Connect.ConnectionString = pbl_strConnectionString
            Connect.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                Case DBTypes.Access
                    Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                Case Else
                    Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
            End Select
            Try
                Command.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try
            Connect.Close()
        End If
    End Sub

    ''' <summary>
    ''' Enables the deduction delete button only while the grid has rows.
    ''' </summary>
    Private Sub gridAutoBalance_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridAutoBalance.CurrentCellChanged
        If gridAutoBalance.Rows.Count > 0 Then
            btnDellAB.Enabled = True
        Else
            btnDellAB.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the deduction entries of the first selected cell's row, matched
    ''' by judgeMinute and the section, then rebuilds the grid. Exceptions from ExecuteNonQuery are
    ''' not caught here.
    ''' </summary>
    Private Sub btnDellAB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDellAB.Click
        If gridAutoBalance.SelectedCells.Count <= 0 Then Exit Sub
        If MsgBox("選択された自動差引時間を削除します。よろしいですか？", _
                   MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim Connect, Command As Object
            Dim strSQL As String

            strSQL = "DELETE FROM data_AutoBalance"
            strSQL = strSQL & " WHERE judgeMinute = " & gridAutoBalance.Item("judgeMinute", gridAutoBalance.SelectedCells(0).RowIndex).Value.ToString
            strSQL = strSQL & " AND SectionID = " & lstSection.SelectedItem.itemdata.ToString

            If strSQL = "" Then Exit Sub
            Select Case DBType
                Case DBTypes.SQLite
                    Connect = New System.Data.SQLite.SQLiteConnection
                Case DBTypes.Access
                    Connect = New System.Data.OleDb.OleDbConnection
                Case Else
                    Connect = New System.Data.SqlClient.SqlConnection
            End Select
            Connect.ConnectionString = pbl_strConnectionString
            Connect.Open()
            Select Case DBType
                Case DBTypes.SQLite
                    Command = New System.Data.SQLite.SQLiteCommand(strSQL, Connect)
                Case DBTypes.Access
                    Command = New System.Data.OleDb.OleDbCommand(strSQL, Connect)
                Case Else
                    Command = New System.Data.SqlClient.SqlCommand(strSQL, Connect)
            End Select
            Command.ExecuteNonQuery()
            Connect.Close()

            indicateAutoBalance()

        End If

    End Sub

    ''' <summary>
    ''' Either overtime control saves the combined threshold in minutes, so 9 hours and 15 minutes
    ''' give 555. The other control's current value is read each time, so the saved total always
    ''' reflects both controls.
    ''' </summary>
    Private Sub nudZangyouHour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudZangyouHour.ValueChanged
        If lstSection.SelectedIndex >= 0 Then
            Dim wrk As Integer
            wrk = (nudZangyouHour.Value * 60) + nudZangyouMinute.Value
            updateSection("zangyouJudgeTime", wrk.ToString, 0)
        End If
    End Sub

    ''' <summary>
    ''' Same calculation as the hour handler. When indicateZangyou sets the hour and then the
    ''' minute, the first save would pair the new hour with the old minute, but both saves are
    ''' skipped because flgHyouji is True.
    ''' </summary>
    Private Sub nudZangyouMinute_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudZangyouMinute.ValueChanged
        If lstSection.SelectedIndex >= 0 Then
            Dim wrk As Integer
            wrk = (nudZangyouHour.Value * 60) + nudZangyouMinute.Value
            updateSection("zangyouJudgeTime", wrk.ToString, 0)
        End If
    End Sub

    ''' <summary>
    ''' Saves the overtime premium value on each change made outside loading.
    ''' </summary>
    Private Sub nudZangyouValue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudZangyouValue.ValueChanged
        If lstSection.SelectedIndex >= 0 Then
            updateSection("zangyouUpValue", sender.value.ToString, 0)
        End If
    End Sub

    ''' <summary>
    ''' Option 1 stores 0 and its absence stores 1, the inverse of indicateZangyou checking option 2
    ''' for a non-zero value.
    ''' </summary>
    Private Sub rdoZangyouPat1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoZangyouPat1.CheckedChanged
        If lstSection.SelectedIndex >= 0 Then
            If sender.checked = True Then
                updateSection("zangyouUpPat", "0", 0)
            Else
                updateSection("zangyouUpPat", "1", 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching between the Saturday and holiday tabs rebuilds the holiday grid, so its aliased
    ''' columns read and write the selected tab's fields.
    ''' </summary>
    Private Sub tabHolydayPat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabHolydayPat.SelectedIndexChanged
        If lstSection.SelectedIndex >= 0 Then
            indicateHolydayTable()
        End If
    End Sub

    Private Sub gridHolyday_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridHolyday.CellContentClick

    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click

    End Sub

    ''' <summary>
    ''' Saves addUsualUpWithHoliday as 1 when checked and 0 otherwise. The early return on flgHyouji
    ''' keeps the value indicateHolyday assigns from being written back.
    ''' </summary>
    Private Sub chkUpNormal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUpNormal.CheckedChanged
        '表示中は何もしない
        If flgHyouji = True Then Exit Sub
        If lstSection.SelectedIndex >= 0 Then
            If sender.Checked = True Then
                updateSection("addUsualUpWithHoliday", "1", 0)
            Else
                updateSection("addUsualUpWithHoliday", "0", 0)
            End If
        End If
    End Sub

End Class
