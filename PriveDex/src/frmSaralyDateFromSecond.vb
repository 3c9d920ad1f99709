''' <summary>
''' Lets the user view, add, edit and delete closing-day and pay-day pairs in data_SectionDate for
''' the section held in the public field selectedSectionID, which Hyouji reads when the form loads,
''' so it must already hold the section by then. Hyouji builds the SELECT and fills a DataTable
''' behind bindingSource through GetData. On its first run it also builds the grid columns from the
''' HyoujiItem descriptions through SetupGrid. Add, delete and in-cell edits each open their own
''' connection of the kind chosen by DBType and run one statement, and add and delete then call
''' Hyouji again. flgHyouji is raised while Hyouji runs so the grid event handlers ignore the events
''' caused by reloading, and CellBeginEdit stores the row's old CloseDay for the UPDATE that follows
''' an edit.
''' </summary>
Public Class frmSaralyDateFromSecond
    Public selectedSectionID As Integer
    Private bindingSource As New BindingSource
    ''' <summary>
    ''' Typed Object so it can hold a SQLite, OleDb or SqlClient adapter; its Fill call is
    ''' late-bound.
    ''' </summary>
    Private dataAdapter As Object
    ''' <summary>
    ''' False until SetupGrid has run once, so later reloads keep the existing columns and only swap
    ''' the data.
    ''' </summary>
    Dim Syokai As Boolean = False
    ''' <summary>
    ''' True only while Hyouji runs; CellValueChanged and CurrentCellChanged return at once while it
    ''' is set.
    ''' </summary>
    Dim flgHyouji As Boolean
    ''' <summary>
    ''' Row index of the last deleted row; Hyouji uses it once to place the current cell and then
    ''' resets it to 0.
    ''' </summary>
    Dim deleteRowNo As Integer
    ''' <summary>
    ''' One entry per grid column, in column order; refilled on every Hyouji call.
    ''' </summary>
    Dim HyoujiItem() As St_InCode
    Dim HyoujiItemSuu As Integer
    Dim strWhere As String
    ''' <summary>
    ''' CloseDay text of the row being edited, captured before the edit so the UPDATE can still find
    ''' the record when CloseDay itself is changed.
    ''' </summary>
    Dim editCloseDay As String
    ''' <summary>
    ''' Describes one grid column for SetupGrid and for CellFormatting, which finds an entry by
    ''' comparing its HjName with a column's header text.
    ''' </summary>
    Private Structure St_InCode
        Dim Name As String                      ' フィールド名称
        Dim HjName As String                    ' 見出し名
        Dim Type As Integer     ' 型式　0=テキストボックス、1=チェックボックス、2=コンボボックス
        Dim Haba As Integer     ' 項目幅
        Dim Align As DataGridViewContentAlignment   ' 入力欄のどっちよせ
        Dim ReadOn As Boolean   ' 読み取り専用にするか
        Dim Hyouji As Boolean   '表示・非表示
        Dim IME As ImeMode      ' IMEモード
        Dim SQL As String       ' コンボボックスの場合、このコードにてコンボボックスの内容を決定する
        Dim DispM As String     ' Data Source に表示されているフィールド
        Dim ComVal As String    ' Data Source にて見えない所にあるフィールド
        Dim DtSorce As DataTable    ' DataGridViewの中に各行に表示されている１つのコンボボックス
        ''' <summary>
        ''' Copied to the column's Frozen property.
        ''' </summary>
        Dim float As Boolean
        ''' <summary>
        ''' Read only by CellFormatting: underPeriodDo turns number formatting on, kirisute drops
        ''' the fraction, addDoller adds a dollar prefix.
        ''' </summary>
        Dim underPeriodDo As Boolean
        Dim kirisute As Boolean
        Dim addDoller As Boolean
    End Structure
    ''' <summary>
    ''' Nothing is saved here; edits are written to the database as each cell value changes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Close()
    End Sub

    Private Sub frmSaralyDateFromSecond_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reset so the first Hyouji call builds the grid columns.
        Syokai = False
        Hyouji()

    End Sub
    ''' <summary>
    ''' Hides the grid, reloads the section's rows ordered by CloseDay, builds columns on the first
    ''' call only, places the current cell, then shows the grid again.
    ''' </summary>
    Private Sub Hyouji()
        flgHyouji = True
        DataGridView1.Visible = False

        Dim SearchCondition As String = ""
        strWhere = ""
        SearchCondition = "SELECT CloseDay,SaralyDay " '' *"" has no chance to hide field.
        SearchCondition = SearchCondition & " FROM data_SectionDate"
        ' With selectedSectionID = 3 the full statement becomes "SELECT CloseDay,SaralyDay  FROM
        ' data_SectionDate WHERE SectionID = 3 ORDER BY CloseDay ;".
        strWhere = " WHERE SectionID = " & Me.selectedSectionID.ToString
        SearchCondition = SearchCondition & strWhere
        SearchCondition = SearchCondition & " ORDER BY CloseDay "

        SearchCondition = SearchCondition & ";"

        ' Must match the two entries filled below and the loop bound of 1.
        HyoujiItemSuu = 2
        ReDim HyoujiItem(0 To HyoujiItemSuu - 1)

        HyoujiItem(0).Name = "CloseDay"
        HyoujiItem(1).Name = "SaralyDay"


        HyoujiItem(0).HjName = "締め日"
        HyoujiItem(1).HjName = "支給日"

        ' Both columns get the same settings: editable, right-aligned text boxes 100 pixels wide
        ' with the IME disabled, since both hold day numbers.
        For I = 0 To 1

            HyoujiItem(I).Type = 0 ' テキストボックス
            HyoujiItem(I).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(I).ReadOn = False
            HyoujiItem(I).Haba = 100
            HyoujiItem(I).Hyouji = True
            HyoujiItem(I).IME = ImeMode.Disable

        Next

        MyDG_LastCol = 1  

        MyDG_LeftCol = 0  

        ' SearchCondition was built above and is never empty here, so the data is fetched on every
        ' call.
        If SearchCondition <> "" Then
            GetData(SearchCondition)
            ' Later calls only replace bindingSource.DataSource, which the existing columns are
            ' already bound to.
            If Syokai = False Then
                Syokai = True
                DataGridView1.Columns.Clear()
                SetupGrid()
            End If
        End If

        ' After deleting row 2 of six, the grid has five rows and the cursor goes to the new row
        ' 2; after deleting row 5 of six, the cursor goes to row 4. A deleted row 0 leaves
        ' deleteRowNo at 0, so that case, like a normal reload, goes to the last row.
        If DataGridView1.RowCount > 0 Then
            'Modified 2013/08/27 start
            If deleteRowNo > 0 Then
                If deleteRowNo < DataGridView1.Rows.Count Then
                    DataGridView1.CurrentCell() = DataGridView1.Rows(deleteRowNo).Cells(0)
                Else
                    DataGridView1.CurrentCell() = DataGridView1.Rows(deleteRowNo - 1).Cells(0)
                End If
                ' Cleared so a later reload, such as after an add, goes back to the last row.
                deleteRowNo = 0
            Else
                DataGridView1.CurrentCell() = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0)
            End If
            'End Modified
            DataGridView1.Focus()
        End If

        DataGridView1.Visible = True

        ' Lowered only after the current cell is set, so the CurrentCellChanged raised above is
        ' ignored.
        flgHyouji = False
    End Sub
    ''' <summary>
    ''' Picks the adapter class from DBType, fills a fresh DataTable and hands it to bindingSource.
    ''' Only SqlException is caught and shown; errors of the other providers reach the caller.
    ''' </summary>
    Private Sub GetData(ByVal selectCommand As String)
        Try
Start:      Dim strConn As String = pbl_strConnectionString

            'VBupdate2011
            Select Case DBType
                Case DBTypes.SQLite
                    dataAdapter = New SQLite.SQLiteDataAdapter(selectCommand, strConn)
                Case DBTypes.Access
                    dataAdapter = New OleDb.OleDbDataAdapter(selectCommand, strConn)
                Case Else
                    ' Any DBType other than SQLite or Access uses SqlClient.
                    dataAdapter = New SqlClient.SqlDataAdapter(selectCommand, strConn)
            End Select

            Dim workTable As New DataTable()
            workTable.Locale = System.Globalization.CultureInfo.InvariantCulture
            'VBupdate2011
            dataAdapter.Fill(workTable)
            ' Swapping the DataSource is enough for the bound grid to show the new rows.
            bindingSource.DataSource = workTable
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the grid to bindingSource and adds one column per HyoujiItem entry, in array order.
    ''' </summary>
    Private Sub SetupGrid()
        Dim set1 As Integer
        Dim set3 As DataGridViewColumn
        Dim ComboFlg As Boolean

        DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        ' Set before DataSource is assigned, so the DataTable's fields are not added as extra
        ' columns next to the ones built here.
        DataGridView1.AutoGenerateColumns = False

        DataGridView1.AutoSize = False

        DataGridView1.DataSource = bindingSource
        For set1 = 0 To HyoujiItemSuu - 1

            ' Type 0 gives a text box and 1 a check box; 2 builds a combo column that is added at
            ' once, and ComboFlg skips the shared setup below for it.
            Select Case HyoujiItem(set1).Type
                Case 0
                    ComboFlg = False
                    set3 = New DataGridViewTextBoxColumn
                Case 1
                    ComboFlg = False
                    set3 = New DataGridViewCheckBoxColumn
                Case 2
                    ComboFlg = True

                    DataGridView1.Columns.Add(CreateComboBoxWithEnums(HyoujiItem(set1).DtSorce, _
                                            HyoujiItem(set1).Name, HyoujiItem(set1).HjName, HyoujiItem(set1).ComVal, HyoujiItem(set1).DispM, _
                                            HyoujiItem(set1).Haba, HyoujiItem(set1).float, HyoujiItem(set1).Hyouji))
            End Select

            If ComboFlg = False Then
                set3.Frozen = HyoujiItem(set1).float
                ' DataPropertyName binds the column to the DataTable field of that name, and Name
                ' lets the other handlers look it up as Columns("CloseDay") or
                ' Columns("SaralyDay").
                set3.DataPropertyName = HyoujiItem(set1).Name
                set3.Name = HyoujiItem(set1).Name
                set3.HeaderText = HyoujiItem(set1).HjName
                set3.CellTemplate.Style.Alignment = HyoujiItem(set1).Align
                set3.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                set3.Width = HyoujiItem(set1).Haba
                set3.ReadOnly = HyoujiItem(set1).ReadOn
                set3.Visible = HyoujiItem(set1).Hyouji

                '' IMEmode cannot change according as its header caption.
                set3.SortMode = DataGridViewColumnSortMode.NotSortable

                ' The column is not sortable, so rows keep the ORDER BY CloseDay order and row
                ' indexes match what Hyouji expects.
                DataGridView1.Columns.Add(set3)
            End If

        Next

    End Sub
    ''' <summary>
    ''' Builds a combo column whose list comes from srcTable; the valueMember field is stored in the
    ''' bound field motoFld, and DispMember is what the user sees.
    ''' </summary>
    Private Function CreateComboBoxWithEnums( _
    ByVal srcTable As DataTable, _
    ByVal motoFld As String, _
    ByVal HeadTxt As String, _
    ByVal valueMember As String, _
    ByVal DispMember As String, _
    ByVal HWid As Integer, _
    ByVal Frozen As Boolean, _
    ByVal Hyouji As Boolean _
    ) As DataGridViewComboBoxColumn
        Dim set31 As New DataGridViewComboBoxColumn
        set31.DataSource = srcTable
        set31.DataPropertyName = motoFld

        set31.ValueMember = valueMember
        set31.DisplayMember = DispMember
        set31.Frozen = Frozen
        set31.Name = motoFld
        set31.HeaderText = HeadTxt
        set31.Width = HWid
        set31.Visible = Hyouji

        Return set31
    End Function

    ''' <summary>
    ''' Asks for a new closing day and pay day, refuses zero values or a closing day already stored
    ''' for this section, inserts the pair and reloads.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim strSQL As String

        Dim cn As Object

        Dim SdrReader As Object
        Dim intRowsCount As Integer
        Dim Mycmd As Object
        'zoom add
        Using myform1 As New frmAddCloseDate

        myform1.ShowDialog()
        ' Leaves without touching the database; the Using block still disposes the dialog.
        If myform1.yameta = True Then Exit Sub


        ' A zero in either box is rejected before any query runs.
        If CInt(Val(myform1.nudCloseDate.Value)) = 0 Or CInt(Val(myform1.nudSalaryDate.Value)) = 0 Then
            MsgBox("日付の設定が不正です")
            Exit Sub
        End If

        strSQL = "SELECT * FROM data_SectionDate"
        ' For closing day 25 in section 3 this reads "SELECT * FROM data_SectionDate WHERE
        ' CloseDay = 25 AND SectionID = 3".
        strSQL = strSQL & " WHERE CloseDay = " & CInt(Val(myform1.nudCloseDate.Value.ToString)).ToString
        strSQL = strSQL & " AND SectionID = " & selectedSectionID.ToString


        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection
            Case Else
                cn = New SqlClient.SqlConnection
        End Select
        cn.ConnectionString = pbl_strConnectionString
        ' The same connection serves both the duplicate check and the INSERT.
        cn.Open()


        Select Case DBType
            Case DBTypes.SQLite
                Mycmd = New SQLite.SQLiteCommand(strSQL, cn)
            Case DBTypes.Access
                Mycmd = New OleDb.OleDbCommand(strSQL, cn)
            Case Else
                Mycmd = New SqlClient.SqlCommand(strSQL, cn)
        End Select

        SdrReader = Mycmd.ExecuteReader

        intRowsCount = 0

        ' An existing row empties strSQL, which later means skip the insert and show the duplicate
        ' message.
        If SdrReader.hasrows = True Then

            strSQL = ""

        Else

            '''' This guy must be new.こいつは新顔
            strSQL = "INSERT INTO data_SectionDate (SectionID,CloseDay,SaralyDay) VALUES (" & Me.selectedSectionID.ToString
            strSQL = strSQL & "," & CInt(Val(myform1.nudCloseDate.Value.ToString)).ToString
            strSQL = strSQL & "," & CInt(Val(myform1.nudSalaryDate.Value.ToString)).ToString

            strSQL = strSQL & ")" & ";"

        End If

        ' Closed before the INSERT runs on the same connection.
        SdrReader.Close()

        If strSQL <> "" Then

            Select Case DBType
                Case DBTypes.SQLite
                    Mycmd = New SQLite.SQLiteCommand(strSQL, cn)
                Case DBTypes.Access
                    Mycmd = New OleDb.OleDbCommand(strSQL, cn)
                Case Else
                    Mycmd = New SqlClient.SqlCommand(strSQL, cn)
            End Select

            Mycmd.ExecuteNonQuery()


        Else
            MsgBox("同じ締め日が既に登録されています")
        End If
        cn.Close()

        Call Hyouji()

        ' Rows are sorted by CloseDay, so this is the largest closing day and not always the new
        ' one: adding 15 when 10 and 25 exist leaves the cursor on 25.
        DataGridView1.CurrentCell = DataGridView1.Item(0, DataGridView1.Rows.Count - 1)
        DataGridView1.Focus()

        End Using
    End Sub
    ''' <summary>
    ''' After confirmation, removes the record whose CloseDay matches the first selected cell's row
    ''' within this section, then reloads.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim strSQL As String ''sqlutf
        If DataGridView1.SelectedCells.Count > 0 Then


            ' A negative row index means a header cell, so nothing is deleted.
            If DataGridView1.SelectedCells(0).RowIndex < 0 Then
            Else
                Dim CloseDate As Integer
                If MsgBox("本当に削除しますか?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                    deleteRowNo = DataGridView1.SelectedCells(0).RowIndex     'remember the deleted row so that the cursor returns there after redisplay

                    'Modified 2013/08/13 start
                    strSQL = ""
                    ' The cell value is converted implicitly to Integer before it is put into the
                    ' DELETE.
                    CloseDate = DataGridView1.Item("CloseDay", DataGridView1.SelectedCells(0).RowIndex).Value
                    strSQL = "DELETE FROM data_SectionDate WHERE CloseDay = " & CloseDate.ToString
                    'end Modified
                    strSQL = strSQL & " AND SectionID = " & selectedSectionID.ToString

                    If strSQL <> "" Then


                        Dim cn As Object
                        Select Case DBType
                            Case DBTypes.SQLite
                                cn = New SQLite.SQLiteConnection
                            Case DBTypes.Access
                                cn = New OleDb.OleDbConnection
                            Case Else
                                cn = New SqlClient.SqlConnection
                        End Select

                        cn.ConnectionString = pbl_strConnectionString
                        cn.Open()
                        Dim Mycmd As Object

                        Select Case DBType
                            Case DBTypes.SQLite
                                Mycmd = New SQLite.SQLiteCommand(strSQL, cn)
                            Case DBTypes.Access
                                Mycmd = New OleDb.OleDbCommand(strSQL, cn)
                            Case Else
                                Mycmd = New SqlClient.SqlCommand(strSQL, cn)
                        End Select
                        Mycmd.ExecuteNonQuery()

                        cn.Close()

                        ' Hyouji uses deleteRowNo to put the cursor back near the deleted row.
                        Call Hyouji()

                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the HyoujiItem entry whose HjName matches the column header and, if its underPeriodDo
    ''' is set, rewrites the displayed value as a formatted number without changing the stored data.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(ByVal sender As Object, _
                  ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
                  Handles DataGridView1.CellFormatting
        Dim set33 As Integer

        For set33 = 0 To HyoujiItemSuu - 1

            If DataGridView1.Columns(e.ColumnIndex).HeaderText = HyoujiItem(set33).HjName Then
                If HyoujiItem(set33).underPeriodDo Then
                    If IsDBNull(e.Value) = False AndAlso e.Value <> Nothing Then
                        If HyoujiItem(set33).kirisute Then
                            If HyoujiItem(set33).addDoller Then
                                ' Commas and dollar signs are stripped before Val, and CInt
                                ' rounds: "1,234.6" shows as "1,235" or "$1,235". With "###,###" a
                                ' zero shows as an empty string.
                                e.Value = CInt(Val((e.Value.ToString.Replace(",", "")).Replace("$", ""))).ToString("$###,###")

                            Else
                                e.Value = CInt(Val((e.Value.ToString.Replace(",", "")))).ToString("###,###")

                            End If
                        Else

                            ' Tests whether the value is whole: "12" gives 12 on both sides and
                            ' takes the integer format, while "12.5" gives 12 against 12.5 and
                            ' takes the decimal format.
                            If CInt(e.Value.ToString.Replace(",", "")) = Val(e.Value.ToString.Replace(",", "")) Then
                                If HyoujiItem(set33).addDoller Then
                                    e.Value = CInt(Val((e.Value.ToString.Replace(",", "")).Replace("$", ""))).ToString("$###,###")

                                Else
                                    e.Value = CInt(Val((e.Value.ToString.Replace(",", "")))).ToString("###,###")

                                End If

                            Else
                                If HyoujiItem(set33).addDoller Then
                                    ' Keeps up to two decimals and a leading zero: "1234.567"
                                    ' shows as "$1,234.57", and "0.5" as "$0.5".
                                    e.Value = Val((e.Value.ToString.Replace(",", "")).Replace("$", "")).ToString("$###,##0.##")

                                Else
                                    e.Value = Val((e.Value.ToString.Replace(",", ""))).ToString("###,##0.##")

                                End If

                            End If


                        End If
                    End If
                End If

                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes the changed value of a CloseDay or SaralyDay cell straight to the database with an
    ''' UPDATE keyed on the pre-edit closing day.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        Dim strCloum As String
        Dim strValue1 As String
        Dim strCode As String
        Dim cn As Object
        Dim Mycmd As Object
        Dim Msg As Exception

        If flgHyouji = True Then
            ''1- BindgSource set++
            ''2- datagridview1.sort++
            ''datagridview Fill ++
            ''Setup Grid  ++
            ''flgHyouji = False ++
            Exit Sub
        End If

        strCode = ""
        strCloum = ""
        strValue1 = ""

        ' The cases are not constants; each compares the edited column's index with the current
        ' Index of a named column.
        Select Case e.ColumnIndex

            Case DataGridView1.Columns("CloseDay").Index

                strCloum = "CloseDay"
                Try
                    ' The value comes from the row of the first selected cell, not from
                    ' e.RowIndex; any failure leaves an empty string.
                    strValue1 = DataGridView1.Item("CloseDay", DataGridView1.SelectedCells(0).RowIndex).Value
                Catch Msg
                    strValue1 = ""
                End Try

            Case DataGridView1.Columns("SaralyDay").Index

                strCloum = "SaralyDay"
                Try
                    strValue1 = DataGridView1.Item("SaralyDay", DataGridView1.SelectedCells(0).RowIndex).Value
                Catch Msg
                    strValue1 = ""
                End Try

        End Select


        If strCloum <> "" Then

            ' The WHERE clause takes the CloseDay the row had before the edit (CellBeginEdit) and
            ' SectionID from this form, so only that section's record is touched.
            strCode = "UPDATE data_SectionDate SET " & strCloum & " = '" & strValue1 & "'"
            ' Editing SaralyDay to 28 on the row whose CloseDay was 20, in section 3, gives
            ' "UPDATE data_SectionDate SET SaralyDay = '28' WHERE CloseDay = 20 AND SectionID =
            ' 3".
            strCode = strCode & " WHERE CloseDay = " & editCloseDay
            strCode = strCode & " AND SectionID = " & selectedSectionID.ToString


            Select Case DBType
                Case DBTypes.SQLite
                    cn = New SQLite.SQLiteConnection
                Case DBTypes.Access
                    cn = New OleDb.OleDbConnection
                Case Else
                    cn = New SqlClient.SqlConnection
            End Select

            cn.ConnectionString = pbl_strConnectionString
            cn.Open()

            Select Case DBType
                Case DBTypes.SQLite
                    Mycmd = New SQLite.SQLiteCommand(strCode, cn)
                Case DBTypes.Access
                    Mycmd = New OleDb.OleDbCommand(strCode, cn)
                Case Else
                    Mycmd = New SqlClient.SqlCommand(strCode, cn)
            End Select


            Try
                ' On failure only a message is shown; the grid keeps the edited value until the
                ' next reload.
                Mycmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try
            cn.Close()

        End If

    End Sub
    Private Sub DataGridView1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' Kept for CellValueChanged, which finds the record by this closing day.
        editCloseDay = DataGridView1.Item("CloseDay", e.RowIndex).Value.ToString
    End Sub
    ''' <summary>
    ''' Gives the grid the IME mode of the entry whose header matches the selected cell's column,
    ''' then enables Delete.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged

        Dim Setting0 As Integer
        If flgHyouji = True Then Exit Sub

        ' The empty Catch also covers the case of no selected cells, where SelectedCells(0)
        ' throws.
        Try
            For Setting0 = 0 To HyoujiItemSuu - 1

                ''' VB.netの仕組み;;datagridviewのcurrentcell＝選択された(反転する)セルである。
                ''' VB.netの仕組み;;scroll value and currentcell is not same thing.When you just scroll down or sideway, scroll value change and currentcell does not change.

                If DataGridView1.Columns(DataGridView1.SelectedCells(0).ColumnIndex).HeaderText = HyoujiItem(Setting0).HjName Then

                    DataGridView1.ImeMode = HyoujiItem(Setting0).IME

                    Exit For

                End If

            Next

        Catch ex As Exception

        End Try

        ' Delete is enabled on any current-cell change outside a reload.
        btnDelete.Enabled = True ' when the cell changed, delete button changes to Enable.

    End Sub
    ''' <summary>
    ''' Raised when typed text cannot be converted to the bound field's type, such as letters in a
    ''' day column.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

        'Modified 2013/10/05 start
        MsgBox("数字で入力して下さい")

    End Sub
End Class
