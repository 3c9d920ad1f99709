' Builds the data grids of the staff master form: the staff list for the section chosen in
' cmbSection and, for the staff member chosen in lstStaff, a salary history grid plus the
' gridTeate and gridKoujo item grids. Each grid is built in the same order: fill the shared
' HyoujiItem array with one entry per column, call GetData to load the query into a BindingSource,
' then call SetupGrid to create the grid's columns from that same array. Each builder reallocates
' HyoujiItem and HyoujiItemSuu, so the array must be complete before GetData runs and is valid
' only until the next builder runs. Lookup tables built in tableIndicate feed the combo-box
' columns. DBType chooses the data adapter, and for SQLite it also changes ID column types; for
' Access it changes some field names.
Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the staff grid for the section in cmbSection: it loads section-scoped lookup
    ''' tables, builds fixed lookup tables, defines 38 columns, binds the mst_Staff rows ordered by
    ''' sortOrder and then restores the current row. The grid stays hidden and flgHyouji stays True
    ''' until the last lines, so if any step throws, the grid remains hidden and the flag stays set.
    ''' </summary>
    Private Sub tableIndicate()

        Dim myNewRow As DataRow
        Dim da As Object
        Dim i As Integer
        Dim sqlClass As String

        flgHyouji = True

        DataGridView1.Visible = False

        '従業員種別をとってくる
        sqlClass = "SELECT ClassifyID,ClassifyName" & _
                   " FROM mst_Classify" & _
                   " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString & " ;"

        ' The adapter is held as Object and Fill is late-bound, so one call drives the SQLite,
        ' OleDb or SqlClient adapter. Every DBType other than SQLite and Access uses SqlClient.
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(sqlClass, pbl_strConnectionString)
            Case DBTypes.Access
                da = New System.Data.OleDb.OleDbDataAdapter(sqlClass, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(sqlClass, pbl_strConnectionString)
        End Select

        classData = New DataSet

        da.Fill(classData)

        ' A 未選択 row with ID 0 is appended after the fetched rows, so a staff field holding 0 still
        ' has an item to show in the classification combo column.
        myNewRow = classData.Tables(0).NewRow
        myNewRow.Item("ClassifyID") = 0
        myNewRow.Item("ClassifyName") = "未選択"
        classData.Tables(0).Rows.Add(myNewRow)

        '給料種別とってくる
        sTypeData = New DataTable
        sTypeData.Columns.Add("給料種別名", Type.GetType("System.String"))
        ' On SQLite the ID column is Int64, matching the integer type the SQLite provider returns
        ' for the bound staff field. A combo cell finds its item by comparing its value with
        ' ValueMember, and an Int32 0 does not equal an Int64 0.
        If DBType = DBTypes.SQLite Then
            sTypeData.Columns.Add("SaralyTypeID", Type.GetType("System.Int64"))
        Else
            sTypeData.Columns.Add("SaralyTypeID", Type.GetType("System.Int32"))
        End If

        ' The salary types are fixed rows: 0 時給, 1 日給, 2 月給. The ID is the value held in the bound
        ' SaralyType field.
        myNewRow = sTypeData.NewRow()
        myNewRow.Item("SaralyTypeID") = 0
        myNewRow.Item("給料種別名") = "時給"
        sTypeData.Rows.Add(myNewRow)
        myNewRow = sTypeData.NewRow()
        myNewRow.Item("SaralyTypeID") = 1
        myNewRow.Item("給料種別名") = "日給"
        sTypeData.Rows.Add(myNewRow)
        myNewRow = sTypeData.NewRow()
        myNewRow.Item("SaralyTypeID") = 2
        myNewRow.Item("給料種別名") = "月給"
        sTypeData.Rows.Add(myNewRow)

        '所得税とってくる
        tTypeData = New DataTable
        tTypeData.Columns.Add("SinkokuTypeName", Type.GetType("System.String"))
        If DBType = DBTypes.SQLite Then
            tTypeData.Columns.Add("SinkokuTypeID", Type.GetType("System.Int64"))
        Else
            tTypeData.Columns.Add("SinkokuTypeID", Type.GetType("System.Int32"))
        End If

        ' The tax types are fixed rows, 0 乙 and 1 甲, and are bound to the SinkokuType field.
        myNewRow = tTypeData.NewRow()
        myNewRow.Item("SinkokuTypeID") = 0
        myNewRow.Item("SinkokuTypeName") = "乙"
        tTypeData.Rows.Add(myNewRow)
        myNewRow = tTypeData.NewRow()
        myNewRow.Item("SinkokuTypeID") = 1
        myNewRow.Item("SinkokuTypeName") = "甲"
        tTypeData.Rows.Add(myNewRow)

        '勤務パターンデータとってくる
        Dim sqlWork As String = "SELECT WorkPatID,WorkPatName" & _
                                " FROM mst_WorkPat" & _
                                " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString & " ;"
        Select Case DBType
            Case DBTypes.SQLite
                da = New SQLite.SQLiteDataAdapter(sqlWork, pbl_strConnectionString)
            Case DBTypes.Access
                da = New System.Data.OleDb.OleDbDataAdapter(sqlWork, pbl_strConnectionString)
            Case Else
                da = New SqlClient.SqlDataAdapter(sqlWork, pbl_strConnectionString)
        End Select

        workPatData = New DataSet
        da.Fill(workPatData)

        ' Two extra patterns are appended after the section's own rows: 0 未選択 and -1 出勤不可. All
        ' seven weekday columns below share this one table.
        myNewRow = workPatData.Tables(0).NewRow
        myNewRow.Item("WorkPatID") = 0
        myNewRow.Item("WorkPatName") = "未選択"
        workPatData.Tables(0).Rows.Add(myNewRow)
        myNewRow = workPatData.Tables(0).NewRow
        myNewRow.Item("WorkPatID") = -1
        myNewRow.Item("WorkPatName") = "出勤不可"
        workPatData.Tables(0).Rows.Add(myNewRow)

        '通勤方法テーブル作る
        howToComeTable = New DataTable
        howToComeTable.Columns.Add("howToName", Type.GetType("System.String"))

        If DBType = DBTypes.SQLite Then
            howToComeTable.Columns.Add("howToID", Type.GetType("System.Int64"))
        Else
            howToComeTable.Columns.Add("howToID", Type.GetType("System.Int32"))
        End If

        ' Each entry of howToTuukin becomes one row whose ID is its array index, so entries 0 to
        ' howTotuukinSuu - 1 must exist. If howTotuukinSuu is 0, the table stays empty.
        For i = 0 To howTotuukinSuu - 1
            myNewRow = howToComeTable.NewRow
            myNewRow.Item("howToID") = i
            myNewRow.Item("howToName") = howToTuukin(i)
            howToComeTable.Rows.Add(myNewRow)
        Next

        '性別テーブル作る
        sexTable = New DataTable
        sexTable.Columns.Add("sexName", Type.GetType("System.String"))
        If DBType = DBTypes.SQLite Then
            sexTable.Columns.Add("sexID", Type.GetType("System.Int64"))
        Else
            sexTable.Columns.Add("sexID", Type.GetType("System.Int32"))
        End If
        ' The sex rows are fixed: 0 男性 and 1 女性.
        myNewRow = sexTable.NewRow
        myNewRow.Item("sexID") = 0
        myNewRow.Item("sexName") = "男性"
        sexTable.Rows.Add(myNewRow)
        myNewRow = sexTable.NewRow
        myNewRow.Item("sexID") = 1
        myNewRow.Item("sexName") = "女性"
        sexTable.Rows.Add(myNewRow)

        '干支用テーブル作る
        etoTable = New DataTable
        etoTable.Columns.Add("etoName", Type.GetType("System.String"))
        If DBType = DBTypes.SQLite Then
            etoTable.Columns.Add("etoID", Type.GetType("System.Int64"))
        Else
            etoTable.Columns.Add("etoID", Type.GetType("System.Int32"))
        End If
        ' Uses the same index-as-ID scheme as the commuting table, here over etoStr and etoStrSuu.
        For i = 0 To etoStrSuu - 1
            myNewRow = etoTable.NewRow
            myNewRow.Item("etoID") = i
            myNewRow.Item("etoName") = etoStr(i)
            etoTable.Rows.Add(myNewRow)
        Next

        ' Every staff column is loaded, but only the fields named in HyoujiItem get grid columns.
        Dim sqlStr As String = "SELECT * "
        sqlStr &= " FROM mst_Staff"
        sqlStr &= " WHERE SectionID = " & cmbSection.SelectedItem.itemdata.ToString
        sqlStr &= " ORDER BY sortOrder ;"

        '表示位置指定
        HyoujiItemSuu = 38
        ' The array index is the grid column order. Index 37 (StaffID) gets a column, but that
        ' column is hidden.
        ReDim HyoujiItem(HyoujiItemSuu - 1)

        HyoujiItem(0).Name = "StaffCode"
        HyoujiItem(1).Name = "StaffName"
        HyoujiItem(2).Name = "StaffNameKana"
        HyoujiItem(3).Name = "notIndicate"
        HyoujiItem(4).Name = "ClassifyID"
        HyoujiItem(5).Name = "SaralyType"
        HyoujiItem(6).Name = "SinkokuType"
        HyoujiItem(7).Name = "FuyouSuu"
        HyoujiItem(8).Name = "SundayPat"
        HyoujiItem(9).Name = "MondayPat"
        HyoujiItem(10).Name = "TuesdayPat"
        HyoujiItem(11).Name = "WednesdayPat"
        HyoujiItem(12).Name = "ThirthdayPat"
        HyoujiItem(13).Name = "FridayPat"
        HyoujiItem(14).Name = "SaturdayPat"
        HyoujiItem(15).Name = "HowToComeNo"
        HyoujiItem(16).Name = "station"
        HyoujiItem(17).Name = "HowToComeMemo"
        HyoujiItem(18).Name = "sex"
        HyoujiItem(19).Name = "eto"
        HyoujiItem(20).Name = "PostCode"
        HyoujiItem(21).Name = "Pref"
        HyoujiItem(22).Name = "City"
        HyoujiItem(23).Name = "Address"
        HyoujiItem(24).Name = "Building"
        HyoujiItem(25).Name = "Tel"
        HyoujiItem(26).Name = "Mobile"
        HyoujiItem(27).Name = "Email"
        ' On Access, the memo and password fields go by their dbname_ names. Each Name here must
        ' match a field name the query returns, because it becomes the column's DataPropertyName.
        If DBType = DBTypes.Access Then
            HyoujiItem(28).Name = "dbname_memo"
        Else
            HyoujiItem(28).Name = "memo"
        End If
        HyoujiItem(29).Name = "tellPost"
        HyoujiItem(30).Name = "tellPref"
        HyoujiItem(31).Name = "tellCity"
        HyoujiItem(32).Name = "tellAddress"
        HyoujiItem(33).Name = "tellBuilding"
        HyoujiItem(34).Name = "tellTell"
        HyoujiItem(35).Name = "tellMemo"
        If DBType = DBTypes.Access Then
            HyoujiItem(36).Name = "dbname_PassWord"
        Else
            HyoujiItem(36).Name = "PassWord"
        End If
        HyoujiItem(37).Name = "StaffID"

        HyoujiItem(0).HjName = "コード"
        HyoujiItem(1).HjName = "名前"
        HyoujiItem(2).HjName = "かな"
        HyoujiItem(3).HjName = "非表示"
        HyoujiItem(4).HjName = "従業形態"
        HyoujiItem(5).HjName = "給料種別"
        HyoujiItem(6).HjName = "所得税"
        HyoujiItem(7).HjName = "扶養家族"
        HyoujiItem(8).HjName = "日曜勤務"
        HyoujiItem(9).HjName = "月曜勤務"
        HyoujiItem(10).HjName = "火曜勤務"
        HyoujiItem(11).HjName = "水曜勤務"
        HyoujiItem(12).HjName = "木曜勤務"
        HyoujiItem(13).HjName = "金曜勤務"
        HyoujiItem(14).HjName = "土曜勤務"
        HyoujiItem(15).HjName = "通勤方法"
        HyoujiItem(16).HjName = "最寄駅"
        HyoujiItem(17).HjName = "通勤経路"
        HyoujiItem(18).HjName = "性別"
        HyoujiItem(19).HjName = "干支"
        HyoujiItem(20).HjName = "郵便番号"
        HyoujiItem(21).HjName = "都道府県"
        HyoujiItem(22).HjName = "市町村"
        HyoujiItem(23).HjName = "住所"
        HyoujiItem(24).HjName = "ビル名等"
        HyoujiItem(25).HjName = "電話番号"
        HyoujiItem(26).HjName = "携帯電話"
        HyoujiItem(27).HjName = "メール"
        HyoujiItem(28).HjName = "備考"
        HyoujiItem(29).HjName = "連絡先郵便番号"
        HyoujiItem(30).HjName = "連絡先都道府県"
        HyoujiItem(31).HjName = "連絡先市町村"
        HyoujiItem(32).HjName = "連絡先住所"
        HyoujiItem(33).HjName = "連絡先ビル名等"
        HyoujiItem(34).HjName = "連絡先電話番号"
        HyoujiItem(35).HjName = "連絡先備考"
        HyoujiItem(36).HjName = "パスワード"
        HyoujiItem(37).HjName = "StaffID"

        ' Items 0 to 36 get defaults: editable, left-aligned text, width 100, visible, Hiragana
        ' input. The lines below override single items, and StaffID at 37 gets none of these
        ' defaults.
        For i = 0 To 36
            HyoujiItem(i).Type = INDICATE_STRING
            HyoujiItem(i).ReadOn = False 'ReadOnlyにするかどうか
            HyoujiItem(i).Haba = 100
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleLeft
            HyoujiItem(i).IME = ImeMode.Hiragana
        Next
        ' notIndicate becomes a check box. Because of this Type, GetData pre-creates its table
        ' column as Boolean.
        HyoujiItem(3).Type = INDICATE_CHECK
        HyoujiItem(3).Align = DataGridViewContentAlignment.MiddleCenter
        ' Each combo item binds the stored ID named by ComVal and shows the name named by DispM,
        ' both taken from its DtSorce table.
        HyoujiItem(4).Type = INDICATE_COMBO
        HyoujiItem(4).DtSorce = classData.Tables(0)
        HyoujiItem(4).ComVal = "ClassifyID"
        HyoujiItem(4).DispM = "ClassifyName"

        HyoujiItem(5).Type = INDICATE_COMBO
        HyoujiItem(5).DtSorce = sTypeData
        HyoujiItem(5).ComVal = "SaralyTypeID"
        HyoujiItem(5).DispM = "給料種別名"

        HyoujiItem(6).Type = INDICATE_COMBO
        HyoujiItem(6).DtSorce = tTypeData
        HyoujiItem(6).ComVal = "SinkokuTypeID"
        HyoujiItem(6).DispM = "SinkokuTypeName"

        ' FuyouSuu is numeric, so its column is right-aligned, has IME off and is narrowed to 80.
        HyoujiItem(7).Align = DataGridViewContentAlignment.MiddleRight
        HyoujiItem(7).IME = ImeMode.Disable
        HyoujiItem(7).Haba = 80
        ' Items 8 to 14 are the Sunday-to-Saturday pattern columns, all backed by workPatData.
        For i = 8 To 14
            HyoujiItem(i).Type = INDICATE_COMBO
            HyoujiItem(i).DtSorce = workPatData.Tables(0)
            HyoujiItem(i).ComVal = "WorkPatID"
            HyoujiItem(i).DispM = "WorkPatName"
        Next

        HyoujiItem(15).Type = INDICATE_COMBO
        HyoujiItem(15).DtSorce = howToComeTable
        HyoujiItem(15).ComVal = "howToID"
        HyoujiItem(15).DispM = "howToName"

        HyoujiItem(18).Type = INDICATE_COMBO
        HyoujiItem(18).DtSorce = sexTable    'sexテーブル使用
        HyoujiItem(18).ComVal = "sexID"
        HyoujiItem(18).DispM = "sexName"

        HyoujiItem(19).Type = INDICATE_COMBO
        HyoujiItem(19).DtSorce = etoTable    'etoテーブル使用
        HyoujiItem(19).ComVal = "etoID"
        HyoujiItem(19).DispM = "etoName"

        ' The postcode, phone, mobile, mail, contact postcode, contact phone and password columns
        ' take direct input with the IME off.
        HyoujiItem(20).IME = ImeMode.Disable
        HyoujiItem(25).IME = ImeMode.Disable
        HyoujiItem(26).IME = ImeMode.Disable
        HyoujiItem(27).IME = ImeMode.Disable
        HyoujiItem(29).IME = ImeMode.Disable
        HyoujiItem(34).IME = ImeMode.Disable
        HyoujiItem(36).IME = ImeMode.Disable

        HyoujiItem(37).Hyouji = False

        ' MyDG_LastCol and MyDG_LeftCol are shared by all the grid builders. This grid and the
        ' salary grid set them to 0, and the item grids set them to 1.
        MyDG_LastCol = 0
        MyDG_LeftCol = 0

        ' GetData has to run after HyoujiItem is complete, because it reads the array to type the
        ' check-box columns. The grid's columns are cleared before SetupGrid so that columns from
        ' an earlier build do not stay alongside the new ones.
        If sqlStr <> "" Then
            Call GetData(sqlStr, bindingSource)
            DataGridView1.Columns.Clear()
            SetupGrid(DataGridView1, bindingSource)
        End If

        If DataGridView1.RowCount > 0 Then
            ' After a delete, the cursor moves to the row at deleteRowNo, or to the row before it
            ' when that index is now past the end. For example, with 5 rows left and deleteRowNo =
            ' 5, row 4 is selected. deleteRowNo is then reset to 0, so later rebuilds select the
            ' last row.
            If deleteRowNo > 0 Then
                '削除した時のカーソル行設定
                If deleteRowNo < DataGridView1.Rows.Count Then
                    DataGridView1.CurrentCell = DataGridView1.Rows(deleteRowNo).Cells(0)
                Else
                    DataGridView1.CurrentCell = DataGridView1.Rows(deleteRowNo - 1).Cells(0)
                End If
                deleteRowNo = 0
            Else
                '　最終行指定
                DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0)
            End If
            DataGridView1.Focus()
        End If

        DataGridView1.Visible = True
        flgHyouji = False

    End Sub

    ''' <summary>
    ''' Shows the salary history of the staff member chosen in lstStaff, with the newest appDate
    ''' first. Only the amount column can be edited.
    ''' </summary>
    Private Sub indicateSalaryTable()

        '1人の給料内容のデータを表示する

        Dim i As Integer

        gridSalary.Visible = False

        Dim sqlStr As String = ""
        sqlStr = "SELECT salary "
        ' On SQL Server, 適用日 is text built from the date's year, month and day followed by 年, 月
        ' and 日. On the other databases it is appDate itself under that alias. appDate is selected
        ' again under its own name to feed the hidden third column.
        If DBType = DBTypes.SQLServer Then
            sqlStr &= ", (LTRIM(STR(DATEPART(year, appDate))) + '年' + LTRIM(STR(DATEPART(month, appDate))) + '月' + LTRIM(STR(DATEPART(day, appDate))) + '日') AS 適用日"
        Else
            sqlStr &= ", appDate AS 適用日"
        End If
        sqlStr &= ", appDate"
        sqlStr &= " FROM data_Salary"
        ' lstStaff must have a selection, because its itemdata is placed into the query as the
        ' StaffID.
        sqlStr &= " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString
        sqlStr &= " ORDER BY appDate DESC;"

        '表示位置指定
        HyoujiItemSuu = 3
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        HyoujiItem(0).Name = "適用日"
        HyoujiItem(1).Name = "salary"
        HyoujiItem(2).Name = "appDate"

        HyoujiItem(0).HjName = "適用日"
        HyoujiItem(1).HjName = "金額"
        HyoujiItem(2).HjName = "appDate"

        ' Both visible columns first get read-only, width 120 and IME off. The amount column is
        ' then made editable, right-aligned and 80 wide.
        For i = 0 To 1
            HyoujiItem(i).Type = INDICATE_STRING
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleLeft
            HyoujiItem(i).ReadOn = True 'ReadOnlyにするかどうか
            HyoujiItem(i).Haba = 120
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).IME = ImeMode.Disable
        Next
        HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleRight
        HyoujiItem(1).ReadOn = False 'ReadOnlyにするかどうか
        HyoujiItem(1).Haba = 80

        HyoujiItem(2).Hyouji = False

        MyDG_LastCol = 0
        MyDG_LeftCol = 0

        If sqlStr <> "" Then
            Call GetData(sqlStr, bindingSourceSalary)
            gridSalary.Columns.Clear()
            SetupGrid(gridSalary, bindingSourceSalary)
        End If


        gridSalary.Visible = True

    End Sub

    ''' <summary>
    ''' Fills gridTeate and gridKoujo for the chosen staff member. Pass 0 selects items with
    ''' forKoujo = 0 and pass 1 selects items with forKoujo = 1. Each pass takes only items whose
    ''' flgDelete is 0 and rows whose forBaseFlg is 1.
    ''' </summary>
    Private Sub indicateSalaryItemTable()

        '1人の手当てのデータを表示する

        Dim i As Integer
        Dim roop1 As Integer

        For roop1 = 0 To 1

            If roop1 = 0 Then
                gridTeate.Visible = False
            Else
                gridKoujo.Visible = False
            End If

            ' The query is rebuilt on each pass and differs only in the forKoujo value, which is
            ' roop1 itself.
            Dim sqlStr As String = "SELECT data_SalaryForItem.SalaryItemID, data_SalaryForItem.salary, mst_SalaryItem.SalaryItemName"
            sqlStr &= " FROM data_SalaryForItem"
            sqlStr &= " INNER JOIN mst_SalaryItem ON mst_SalaryItem.SalaryItemID = data_SalaryForItem.SalaryItemID"
            sqlStr &= " WHERE data_SalaryForItem.StaffID = " & lstStaff.SelectedItem.itemdata.ToString
            sqlStr &= " AND mst_SalaryItem.flgDelete = 0"
            sqlStr &= " AND mst_SalaryItem.forKoujo = " & roop1.ToString
            sqlStr &= " AND data_SalaryForItem.forBaseFlg = 1"

            '表示位置指定
            HyoujiItemSuu = 4
            ' HyoujiItem is reallocated on each pass. The second pass's array replaces the first
            ' only after gridTeate is already built, so each grid gets its own columns.
            ReDim HyoujiItem(HyoujiItemSuu - 1)
            HyoujiItem(0).Name = "SalaryItemName"
            HyoujiItem(1).Name = "salary"
            HyoujiItem(2).Name = "appDate"
            HyoujiItem(3).Name = "SalaryItemID"

            HyoujiItem(0).HjName = "項目"
            HyoujiItem(1).HjName = "金額"
            HyoujiItem(2).HjName = "appDate"
            HyoujiItem(3).HjName = "SalaryItemID"

            For i = 0 To 1
                HyoujiItem(i).Type = INDICATE_STRING
                HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleLeft
                HyoujiItem(i).ReadOn = True 'ReadOnlyにするかどうか
                HyoujiItem(i).Haba = 120
                HyoujiItem(i).Hyouji = True
                HyoujiItem(i).IME = ImeMode.Disable
            Next
            HyoujiItem(1).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(1).ReadOn = False 'ReadOnlyにするかどうか
            HyoujiItem(1).Haba = 80

            HyoujiItem(2).Hyouji = False

            ' Both item grids set MyDG_LeftCol and MyDG_LastCol to 1, while the staff and salary
            ' grids set them to 0.
            MyDG_LeftCol = 1
            MyDG_LastCol = 1

            If sqlStr <> "" Then
                If roop1 = 0 Then
                    Call GetData(sqlStr, bindingSourceTeate)
                    gridTeate.Columns.Clear()
                    SetupGrid(gridTeate, bindingSourceTeate)
                    gridTeate.Visible = True
                Else
                    Call GetData(sqlStr, bindingSourceKoujo)
                    gridKoujo.Columns.Clear()
                    SetupGrid(gridKoujo, bindingSourceKoujo)
                    gridKoujo.Visible = True
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Replaces src's data with a new table filled from selectCommand. Only SqlException is caught,
    ''' shown, and leaves src without data; SQLite and OleDb errors reach the caller.
    ''' </summary>
    Private Sub GetData(ByVal selectCommand As String, ByVal src As BindingSource)
        Dim adapter As Object
        Dim table As DataTable
        Try
            Select Case DBType
                Case DBTypes.SQLite
                    adapter = New SQLite.SQLiteDataAdapter(selectCommand, pbl_strConnectionString)
                Case DBTypes.Access
                    adapter = New System.Data.OleDb.OleDbDataAdapter(selectCommand, pbl_strConnectionString)
                Case Else
                    adapter = New SqlClient.SqlDataAdapter(selectCommand, pbl_strConnectionString)
            End Select

            table = New DataTable()
            ' With the invariant culture, the table's string comparisons and formatting do not
            ' depend on the user's locale.
            table.Locale = System.Globalization.CultureInfo.InvariantCulture
            ' Check-box fields are read as Boolean, the only values Mono's check-box cell shows and
            ' toggles.
            For i As Integer = 0 To HyoujiItemSuu - 1
                If HyoujiItem(i).Type = INDICATE_CHECK Then table.Columns.Add(HyoujiItem(i).Name, GetType(Boolean))
            Next
            ' Fill matches the pre-added Boolean columns by name and converts those fields into
            ' them. It creates all other columns from the types the query returns.
            adapter.Fill(table)

            src.DataSource = table
        Catch ex As SqlClient.SqlException
            src.DataSource = Nothing
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Creates one column per HyoujiItem entry, in array order, bound by field name to bds. Callers
    ''' clear the grid's columns before calling it.
    ''' </summary>
    Private Sub SetupGrid(ByVal dgv As DataGridView, ByVal bds As BindingSource)

        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)

        ' 列は下で項目ごとに作成する
        dgv.AutoGenerateColumns = False

        dgv.AutoSize = False
        ' With AutoGenerateColumns off, binding creates no columns of its own, so only the columns
        ' added below appear.
        dgv.DataSource = bds

        Dim dgc As DataGridViewColumn
        Dim blnCombo As Boolean
        Dim i As Integer
        For i = 0 To HyoujiItemSuu - 1

            Select Case HyoujiItem(i).Type
                Case INDICATE_STRING
                    blnCombo = False
                    dgc = New DataGridViewTextBoxColumn()
                Case INDICATE_CHECK
                    blnCombo = False
                    dgc = New DataGridViewCheckBoxColumn()

                Case INDICATE_COMBO
                    blnCombo = True
                    ' CreateComboBoxWithEnums builds and adds combo columns whole, so Align,
                    ' ReadOn and SortMode from HyoujiItem are not applied to them.
                    dgv.Columns.Add(CreateComboBoxWithEnums(HyoujiItem(i).DtSorce, HyoujiItem(i).Name, HyoujiItem(i).HjName, HyoujiItem(i).ComVal, HyoujiItem(i).DispM, HyoujiItem(i).Haba, HyoujiItem(i).float, HyoujiItem(i).Hyouji))

            End Select

            ' Text and check-box columns share this setup, and the item's Name serves as both the
            ' bound field and the column name.
            If blnCombo = False Then
                dgc.Frozen = HyoujiItem(i).float    '左固定
                dgc.DataPropertyName = HyoujiItem(i).Name
                dgc.Name = HyoujiItem(i).Name
                dgc.HeaderText = HyoujiItem(i).HjName
                dgc.CellTemplate.Style.Alignment = HyoujiItem(i).Align
                dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' The width is kept at or above the column's MinimumWidth, even when Haba is
                ' smaller.
                dgc.Width = Math.Max(HyoujiItem(i).Haba, dgc.MinimumWidth)
                dgc.ReadOnly = HyoujiItem(i).ReadOn
                dgc.Visible = HyoujiItem(i).Hyouji
                ' Clicking a header never sorts, so rows stay in the order the query returned
                ' them.
                dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                dgv.Columns.Add(dgc)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds a combo column whose cell holds the bound field's value and shows the DisplayMember
    ''' text of the srcTable row whose ValueMember equals that value. Every stored value therefore
    ''' needs a matching row of the same type.
    ''' </summary>
    Private Function CreateComboBoxWithEnums(ByVal srcTable As DataTable, ByVal motoFld As String, ByVal HeadTxt As String, _
                                     ByVal valueMember As String, ByVal DispMember As String, _
                                     ByVal HWid As Integer, ByVal Frozen As Boolean, ByVal Hyouji As Boolean) As DataGridViewComboBoxColumn
        ' Create a new DataGridViewComboBoxColumn.
        Dim comboColumn As New DataGridViewComboBoxColumn()
        ' Use the table as the data source.
        comboColumn.DataSource = srcTable
        ' Set the DataPropertyName to associate the column with a data
        ' property.

        comboColumn.DataPropertyName = motoFld
        comboColumn.ValueMember = valueMember
        comboColumn.DisplayMember = DispMember
        comboColumn.Frozen = Frozen

        ' As with text columns, the column's Name equals its bound field.
        comboColumn.Name = motoFld
        comboColumn.HeaderText = HeadTxt
        comboColumn.Width = Math.Max(HWid, comboColumn.MinimumWidth)
        comboColumn.Visible = Hyouji
        Return comboColumn
    End Function

    ''' <summary>
    ''' When a staff member is selected, each per-staff view is refreshed in turn, and each builder
    ''' reallocates the shared HyoujiItem. When SelectedIndex is -1, nothing is refreshed and delete
    ''' and update are disabled, because the builders read lstStaff.SelectedItem.
    ''' </summary>
    Private Sub lstStaff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStaff.SelectedIndexChanged

        If lstStaff.SelectedIndex >= 0 Then
            Call IndicateStaffDetail()
            Call indicateSalaryTable()
            Call indicateSalaryItemTable()
            Call indicateHolydayTable()
            Call indicateTimeZone()
            btnDeleteStaff.Enabled = True
            btnUpdate.Enabled = True
        Else
            btnDeleteStaff.Enabled = False
            btnUpdate.Enabled = False
        End If

    End Sub


End Class
