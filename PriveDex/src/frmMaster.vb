' Maintains the mst_SalaryItem master in a DataGridView, showing one kind of row at a time
' (forKoujo 0 or 1, chosen by rdoSalaryItemType1) and letting the user edit cells, add rows,
' soft-delete rows and reorder them by sortOrder. Hyouji drives each refresh: it fills the
' HyoujiItem column definitions, GetData loads the rows into the shared bindingSource, and
' SetupGrid builds the grid columns from those definitions. Cell edits, additions, deletions and
' moves are written straight to the database, and all but cell edits then call Hyouji to reload.
' flgHyouji is raised during a reload so the grid's change events do not write back. Every
' database call picks SQLite, OleDb (Access) or SqlClient objects from DBType and uses them
' late-bound through untyped variables.
Option Explicit On

Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.Data.SqlClient

Public Class frmMaster

    ''' <summary>
    ''' Shared by GetData, which sets its DataSource to each newly loaded table, and SetupGrid,
    ''' which binds the grid to it, so a reload only has to supply a new table.
    ''' </summary>
    Private bindingSource As New BindingSource
    ''' <summary>
    ''' Holds whichever provider adapter the last query created; it is typed as Object so SQLite,
    ''' OleDb and SqlClient adapters can share it, with Fill resolved at run time.
    ''' </summary>
    Private dataAdapter As Object
    ''' <summary>
    ''' Decides whether Hyouji clears and rebuilds the grid columns; this class only ever assigns
    ''' False to it, so every reload rebuilds them.
    ''' </summary>
    Private Syokai As Boolean = False
    ''' <summary>
    ''' Describes one grid column. Name is both the database field and the grid column name, HjName
    ''' is the header text that CellFormatting and CurrentCellChanged use to find the entry, and
    ''' Type picks the cell kind in SetupGrid (0 text, 1 check box, 2 combo box). Haba is the width,
    ''' Hyouji the visibility, float the frozen flag, and IME the input mode applied when the cell
    ''' becomes current.
    ''' </summary>
    Private Structure St_InCode
        Dim Name As String
        Dim HjName As String
        Dim Type As Integer
        Dim Haba As Integer
        Dim Align As DataGridViewContentAlignment
        Dim ReadOn As Boolean
        Dim Hyouji As Boolean
        Dim IME As ImeMode
        Dim SQL As String
        ''' <summary>
        ''' Read only for Type 2 columns, where they are passed to CreateComboBoxWithEnums as the
        ''' display member, the value member and the list source.
        ''' </summary>
        Dim DispM As String
        Dim ComVal As String
        Dim DtSorce As DataTable
        Dim float As Boolean
        ''' <summary>
        ''' Formatting flags read by DataGridView1_CellFormatting; the salary item list leaves all
        ''' three False, so its values are shown as loaded.
        ''' </summary>
        Dim underPeriodDo As Boolean
        Dim kirisute As Boolean
        Dim addDoller As Boolean
    End Structure
    ''' <summary>
    ''' True while Hyouji reloads the grid; CellValueChanged and CurrentCellChanged return at once
    ''' while it is set, so binding new data does not trigger database updates.
    ''' </summary>
    Private flgHyouji As Boolean
    ''' <summary>
    ''' Selects which master the form works on; only the value 0 has table and column names set in
    ''' Hyouji and in the add, edit, delete and move handlers.
    ''' </summary>
    Private cmdNo As Integer
    Private CateNo As Integer
    ''' <summary>
    ''' Grid index of the row just deleted; Hyouji uses it once to choose the row to select after
    ''' reloading and then resets it to 0.
    ''' </summary>
    Private deleteRowNo As Integer
    ''' <summary>
    ''' Column definitions for the current master, HyoujiItemSuu entries long; Hyouji fills them
    ''' before GetData and SetupGrid read them, so that order of calls has to be kept.
    ''' </summary>
    Private HyoujiItem() As St_InCode
    Private HyoujiItemSuu As Integer

    Private ItemCatData As DataSet
    Private SellerData As DataSet
    Private UnitData As DataSet
    Private PayPatData As DataSet
    Private PayHowData As DataSet
    Private PayFutanData As DataSet
    Private TankaData As DataSet
    Private CustomerData As DataSet
    Private MaterialData As DataSet
    Private ColorData As DataSet
    Private itijiTable As DataTable
    ''' <summary>
    ''' WHERE clause of the last list query, kept after Hyouji builds it.
    ''' </summary>
    Private strWhere As String

    ''' <summary>
    ''' Fills a ListBox from any table: optional WHERE text in Sonota, ordering by sortOrder when
    ''' Hyoujijun is True, an optional leading caption item with ID 0 chosen by subeteType, then one
    ''' item per row built from the strField text and the IDField value. The row whose ID equals
    ''' matchID becomes selected.
    ''' </summary>
    Private Sub listSet(ByVal toLst As ListBox, ByVal motoTable As String, ByVal strField As String, _
                ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, _
                ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        ' The table name and Sonota are joined into the SQL text as given, and the table must have
        ' a sortOrder column when Hyoujijun is True.
        Dim SQL As String = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            SQL += " WHERE " & Sonota
        End If
        If Hyoujijun = True Then
            SQL += " ORDER BY sortOrder;"
        Else
            SQL += ";"
        End If
        ' Declared without a type so that a connection and command from any provider can be used
        ' late-bound; DBType chooses SQLite, OleDb for Access, and SqlClient for anything else.
        Dim myConnection
        Select Case DBType
            Case DBTypes.SQLite
                myConnection = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myConnection = New OleDb.OleDbConnection
            Case Else
                myConnection = New SqlClient.SqlConnection
        End Select
        myConnection.ConnectionString = pbl_strConnectionString
        myConnection.Open()

        Dim myCommand
        Select Case DBType
            Case DBTypes.SQLite
                myCommand = New SQLite.SQLiteCommand(SQL, myConnection)
            Case DBTypes.Access
                myCommand = New OleDb.OleDbCommand(SQL, myConnection)
            Case Else
                myCommand = New SqlClient.SqlCommand(SQL, myConnection)
        End Select

        Dim myReader As Object = myCommand.ExecuteReader()
        toLst.Items.Clear()
        ' A subeteType outside the three handled codes adds no caption item even when Subete is
        ' True.
        If Subete = True Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toLst.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toLst.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toLst.Items.Add(New MyList("選択して下さい", 0, ""))
                Case Else

            End Select

        End If
        If myReader.HasRows = True Then
            While myReader.Read()
                ' The ID is converted through its text with CInt, so IDField has to hold an
                ' integer-like value for each row.
                toLst.Items.Add(New MyList(myReader.Item(strField).ToString(), CInt(myReader.Item(IDField).ToString()), ""))
                ' Checked on every row, so if several rows match, the last one read stays
                ' selected.
                If myReader.Item(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            End While
        End If

        myReader.Close()
        myConnection.Close()

        ' A matchID of 0 clears the selection after the loop, even when a row whose ID is 0 was
        ' matched.
        If matchID = 0 Then
            toLst.SelectedIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Same query and item building as listSet, but for a ComboBox and with a different default.
    ''' Example: Subete True, subeteType Zentai and matchID 0 put the Zentai caption at index 0 and
    ''' select it.
    ''' </summary>
    Private Sub ComboSET(ByVal toCmb As ComboBox, ByVal motoTable As String, ByVal strField As String, _
                ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, _
                ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        Dim SQL As String = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            SQL += " WHERE " & Sonota
        End If
        If Hyoujijun = True Then
            SQL += " ORDER BY sortOrder;"
        Else
            SQL += ";"
        End If
        Dim myConnection
        Select Case DBType
            Case DBTypes.SQLite
                myConnection = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myConnection = New OleDb.OleDbConnection
            Case Else
                myConnection = New SqlClient.SqlConnection
        End Select
        myConnection.ConnectionString = pbl_strConnectionString
        myConnection.Open()

        Dim myCommand
        Select Case DBType
            Case DBTypes.SQLite
                myCommand = New SQLite.SQLiteCommand(SQL, myConnection)
            Case DBTypes.Access
                myCommand = New OleDb.OleDbCommand(SQL, myConnection)
            Case Else
                myCommand = New SqlClient.SqlCommand(SQL, myConnection)
        End Select

        Dim myReader As Object = myCommand.ExecuteReader()
        toCmb.Items.Clear()
        If Subete = True Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toCmb.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                Case Else

            End Select

        End If
        If myReader.HasRows = True Then
            While myReader.Read()
                toCmb.Items.Add(New MyList(myReader.Item(strField).ToString(), CInt(myReader.Item(IDField).ToString()), ""))
                If myReader.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            End While
        End If

        myReader.Close()
        myConnection.Close()

        ' Unlike listSet, 0 selects the first item rather than clearing; with no items nothing is
        ' selected because index 0 would not exist.
        If matchID = 0 And toCmb.Items.Count > 0 Then
            toCmb.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Before closing, makes sure data_SalaryForItem has a forBaseFlg = 1 row for each staff member
    ''' paired with each salary item not flagged as deleted, and then closes the form. Existing
    ''' pairs are loaded once and checked in memory, and missing pairs become INSERT statements.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim SQL As String
        '手当のデータを設置
        SQL = "SELECT StaffID, SalaryItemID"
        SQL += " FROM data_SalaryForItem"
        ' Only rows with forBaseFlg = 1 are loaded, so a pair counts as present only when such a
        ' row exists; a row for the same pair with another flag does not stop an insert.
        SQL += " WHERE forBaseFlg = 1"
        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        Dim dtTeate As New DataSet
        ' Fill is resolved at run time on the late-bound adapter, whichever provider DBType
        ' picked.
        dataAdapter.fill(dtTeate)
        Dim foundRows As DataRow()
        '従業員の人数分ループを回す
        '従業員データを取得
        SQL = "SELECT StaffID "
        ' All staff are read without a filter, so each StaffID is paired with the items.
        SQL += " FROM mst_Staff"
        Select Case DBType
            Case DBTypes.SQLite
                dataAdapter = New SQLite.SQLiteDataAdapter(SQL, pbl_strConnectionString)
            Case DBTypes.Access
                dataAdapter = New OleDb.OleDbDataAdapter(SQL, pbl_strConnectionString)
            Case Else
                dataAdapter = New SqlClient.SqlDataAdapter(SQL, pbl_strConnectionString)
        End Select
        Dim dtStaff As New DataSet
        dataAdapter.fill(dtStaff)
        Dim Rcnt As Integer
        '手当を取得
        SQL = "SELECT SalaryItemID"
        SQL += " FROM mst_SalaryItem"
        ' Items flagged as deleted are left out, so no new rows are created for them, while rows
        ' already in data_SalaryForItem stay in place.
        SQL += " WHERE flgDelete = 0"
        Dim myCon
        Select Case DBType
            Case DBTypes.SQLite
                myCon = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myCon = New OleDb.OleDbConnection
            Case Else
                myCon = New SqlClient.SqlConnection
        End Select
        myCon.ConnectionString = pbl_strConnectionString
        myCon.Open()
        ' The Finally block closes the connection even if a query or insert throws; Close() after
        ' it is reached only when every statement succeeded.
        Try
        '取得した手当分ループを回す
        Dim myCmd
        Select Case DBType
            Case DBTypes.SQLite
                myCmd = New SQLite.SQLiteCommand(SQL, myCon)
            Case DBTypes.Access
                myCmd = New OleDb.OleDbCommand(SQL, myCon)
            Case Else
                myCmd = New SqlClient.SqlCommand(SQL, myCon)
        End Select
        ' All INSERTs are collected into one string, then run one statement at a time. Example: 3 staff
        ' and 4 items with 2 pairs already present give 10 statements.
        Dim myRdr = myCmd.ExecuteReader()
        SQL = ""
        ' Each reader row is one item, and the inner loop pairs it with each staff row from
        ' dtStaff.
        While myRdr.read()
            Dim RowNo As Integer = 0
            For Rcnt = 0 To dtStaff.Tables(0).Rows.Count - 1
                'データを取得じゃなくて対象が手当テーブルにデータがなかったら追加だけでいい
                RowNo = CInt(dtStaff.Tables(0).Rows(Rcnt).Item("StaffID"))
                ' DataTable.Select filters the in-memory copy, for example "StaffID = 5 AND
                ' SalaryItemID = 12"; an empty result means the pair has to be inserted.
                foundRows = dtTeate.Tables(0).Select("StaffID = " & RowNo.ToString & " AND SalaryItemID = " & CInt(myRdr.item("SalaryItemID")).ToString)
                If foundRows.Length = 0 Then
                    SQL += "INSERT INTO data_SalaryForItem (StaffID,SalaryItemID,forBaseFlg,appDate) VALUES ("
                    SQL += RowNo.ToString
                    SQL += "," & CInt(myRdr.item("SalaryItemID")).ToString
                    SQL += ",1"
                    Select Case DBType
                        ' appDate is written as the text date for SQL Server and as 0 for SQLite
                        ' and Access.
                        Case DBTypes.SQLServer
                            SQL += ",'1900/01/01'"
                        Case Else
                            SQL += ",0"
                    End Select
                    ' Each INSERT ends with a semicolon, which the split below uses as its
                    ' separator; the values are numbers and a fixed date, so no semicolon appears
                    ' inside a statement.
                    SQL += ");"
                End If
            Next
        End While
        ' The reader is closed first because the inserts run on the same connection.
        myRdr.close()
        ' With nothing missing, SQL stays empty and nothing runs; otherwise the split leaves an
        ' empty piece after the last semicolon, which the check skips, and myCmd is reused for
        ' each statement on the open connection.
        If SQL <> "" Then
            For Each stmt As String In SQL.Split(";"c)
                If stmt <> "" Then
                    myCmd.CommandText = stmt
                    myCmd.ExecuteNonQuery()
                End If
            Next
        End If

        Finally
            myCon.close()
        End Try
        Close()
    End Sub

    ''' <summary>
    ''' Opens on the salary item list (cmdNo 0) with the columns rebuilt, the same state
    ''' btnItemMaster_Click restores.
    ''' </summary>
    Private Sub frmMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = "手当・控除マスタ"
        cmdNo = 0
        Syokai = False
        Hyouji(cmdNo)
    End Sub

    ''' <summary>
    ''' Reloads the grid for master HyoujiNo: it builds the query and the HyoujiItem definitions,
    ''' loads the data, rebuilds the columns when Syokai is False, and then picks the current row.
    ''' The grid is hidden and flgHyouji raised during the work so that the edit handlers ignore the
    ''' changes binding makes.
    ''' </summary>
    Private Sub Hyouji(ByVal HyoujiNo As Integer)
        flgHyouji = True
        DataGridView1.Visible = False
        Dim SQL As String = ""
        strWhere = ""

        Select Case HyoujiNo
            Case 0   '手当LIST
                SQL = "SELECT * "
                SQL += " FROM mst_SalaryItem"
                ' A checked rdoSalaryItemType1 lists forKoujo 0 rows and anything else lists
                ' forKoujo 1 rows; soft-deleted rows are excluded either way.
                If rdoSalaryItemType1.Checked Then
                    strWhere = " WHERE forKoujo = 0"
                Else
                    strWhere = " WHERE forKoujo = 1"
                End If
                strWhere += " AND flgDelete = 0"
                SQL += strWhere
                SQL += " ORDER BY sortOrder ;"

                ' Five columns: four editable ones and the hidden key SalaryItemID, which the
                ' edit, delete and move handlers read back from the grid row.
                HyoujiItemSuu = 5
                ReDim HyoujiItem(0 To HyoujiItemSuu - 1)
                HyoujiItem(0).Name = "SalaryItemName"
                HyoujiItem(1).Name = "forTax"
                HyoujiItem(2).Name = "forAnyTime"
                HyoujiItem(3).Name = "forTrafic"
                HyoujiItem(4).Name = "SalaryItemID"

                HyoujiItem(0).HjName = "項目名"
                ' The forTax header text differs between the two kinds, and CellFormatting and
                ' CurrentCellChanged find entries by header text, so HjName has to match what
                ' SetupGrid put in the header.
                If rdoSalaryItemType1.Checked Then
                    HyoujiItem(1).HjName = "課税対象"
                Else
                    HyoujiItem(1).HjName = "課税控除"
                End If
                HyoujiItem(2).HjName = "毎回摘要"
                HyoujiItem(3).HjName = "交通費該当"
                HyoujiItem(4).HjName = "SalaryItemID"

                ' Indexes 0 to 3 start as centred, 100-pixel, editable check-box columns; index 0
                ' is then made a left-aligned 200-pixel text column with Hiragana input. Index 4
                ' keeps default values: a text column of width 0, which SetupGrid raises to the
                ' column's minimum width.
                For Taime As Integer = 0 To 3
                    HyoujiItem(Taime).Type = 1

                    HyoujiItem(Taime).Align = DataGridViewContentAlignment.MiddleCenter
                    HyoujiItem(Taime).ReadOn = False
                    HyoujiItem(Taime).Haba = 100
                    HyoujiItem(Taime).Hyouji = True
                Next
                HyoujiItem(0).Type = 0
                HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft
                HyoujiItem(0).Haba = 200
                HyoujiItem(0).IME = ImeMode.Hiragana

                ' forTrafic is hidden for forKoujo 1 rows but stays in the grid and the data, so
                ' CellValueChanged can still look up its column index.
                If rdoSalaryItemType2.Checked Then
                    HyoujiItem(3).Hyouji = False
                End If
                HyoujiItem(4).Hyouji = False

                MyDG_LastCol = 0
        End Select

        MyDG_LeftCol = 0

        ' SQL stays empty for any HyoujiNo other than 0, so the rows and columns from the previous
        ' load stay as they were.
        If SQL <> "" Then
            GetData(SQL)

            ' Columns are cleared before SetupGrid adds them; otherwise each reload would append a
            ' second set.
            If Syokai = False Then
                DataGridView1.Columns.Clear()
                SetupGrid()
            End If

        End If

        ' After a delete, the row now at the deleted index is chosen, or the one above it when the
        ' deleted row was last. Example: five rows, row 4 deleted, four rows remain; 4 is not
        ' below 4, so row 3 is chosen. Without a delete, the last row is chosen.
        If DataGridView1.RowCount > 0 Then
            ' Deleting row 0 leaves deleteRowNo at 0, so that case takes the last-row path below.
            If deleteRowNo > 0 Then
                If deleteRowNo < DataGridView1.Rows.Count Then
                    DataGridView1.CurrentCell = DataGridView1.Rows(deleteRowNo).Cells(0)
                Else
                    DataGridView1.CurrentCell = DataGridView1.Rows(deleteRowNo - 1).Cells(0)
                End If
                deleteRowNo = 0
            Else
                DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0)
            End If
            DataGridView1.Focus()
        End If
        ' The flag is cleared only at the end, so setting CurrentCell above does not run the IME
        ' and delete-button logic in CurrentCellChanged.
        DataGridView1.Visible = True
        flgHyouji = False
    End Sub

    ''' <summary>
    ''' Loads selectCommand into a new DataTable through the adapter for DBType and binds it through
    ''' bindingSource. Only SqlException is caught and shown; errors from the SQLite or OleDb
    ''' providers propagate to the caller.
    ''' </summary>
    Private Sub GetData(ByVal selectCommand As String)
        Dim connectionString As String
        Try
            connectionString = pbl_strConnectionString
            Select Case DBType
                Case DBTypes.SQLite
                    dataAdapter = New SQLite.SQLiteDataAdapter(selectCommand, connectionString)
                Case DBTypes.Access
                    dataAdapter = New OleDb.OleDbDataAdapter(selectCommand, connectionString)
                Case Else
                    dataAdapter = New SqlClient.SqlDataAdapter(selectCommand, connectionString)
            End Select
            Dim table As New DataTable()
            ' The invariant culture keeps the table's comparisons, sorting and filtering
            ' independent of the user's regional settings.
            table.Locale = System.Globalization.CultureInfo.InvariantCulture
            ' Check-box fields are read as Boolean, the only values Mono's check-box cell shows and
            ' toggles; CellValueChanged still stores 1 or 0.
            For Humei As Integer = 0 To HyoujiItemSuu - 1
                If HyoujiItem(Humei).Type = 1 Then table.Columns.Add(HyoujiItem(Humei).Name, GetType(Boolean))
            Next
            dataAdapter.Fill(table)
            ' Assigning a new table replaces the rows shown by every control bound to
            ' bindingSource.
            bindingSource.DataSource = table
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Builds one grid column per HyoujiItem entry and binds the grid to bindingSource; with
    ''' AutoGenerateColumns False only these columns appear, each tied to its field through
    ''' DataPropertyName.
    ''' </summary>
    Private Sub SetupGrid()

        DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.AutoSize = False

        DataGridView1.DataSource = bindingSource
        Dim column As DataGridViewColumn
        Dim DoComboColumn As Boolean
        For Humei As Integer = 0 To HyoujiItemSuu - 1
            ' Type 2 columns are added at once by CreateComboBoxWithEnums, and DoComboColumn True
            ' skips the shared setup below for them.
            Select Case HyoujiItem(Humei).Type
                Case 0
                    DoComboColumn = False
                    column = New DataGridViewTextBoxColumn()
                Case 1
                    DoComboColumn = False
                    column = New DataGridViewCheckBoxColumn()
                Case 2
                    DoComboColumn = True
                    DataGridView1.Columns.Add(CreateComboBoxWithEnums(HyoujiItem(Humei).DtSorce, HyoujiItem(Humei).Name, HyoujiItem(Humei).HjName, HyoujiItem(Humei).ComVal, HyoujiItem(Humei).DispM, HyoujiItem(Humei).Haba, HyoujiItem(Humei).float, HyoujiItem(Humei).Hyouji))
            End Select
            If DoComboColumn = False Then
                column.Frozen = HyoujiItem(Humei).float
                column.DataPropertyName = HyoujiItem(Humei).Name
                column.Name = HyoujiItem(Humei).Name
                column.HeaderText = HyoujiItem(Humei).HjName
                column.CellTemplate.Style.Alignment = HyoujiItem(Humei).Align
                column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' The grid rejects a width below MinimumWidth, so Math.Max lifts a width of 0, as
                ' the hidden SalaryItemID entry has, to that minimum.
                column.Width = Math.Max(HyoujiItem(Humei).Haba, column.MinimumWidth)
                column.ReadOnly = HyoujiItem(Humei).ReadOn
                column.Visible = HyoujiItem(Humei).Hyouji
                ' Header sorting is turned off so the row order stays the sortOrder order; the
                ' move buttons swap a row with its grid neighbour and rely on that order.
                column.SortMode = DataGridViewColumnSortMode.NotSortable
                DataGridView1.Columns.Add(column)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a combo-box column whose list comes from srcTable: each cell stores the valueMember
    ''' value in field motoFld and shows the DispMember text. Unlike the text and check-box columns,
    ''' it sets no alignment, read-only flag or sort mode.
    ''' </summary>
    Private Function CreateComboBoxWithEnums( _
            ByVal srcTable As DataTable, _
            ByVal motoFld As String, ByVal HeadTxt As String, ByVal valueMember As String, _
            ByVal DispMember As String, ByVal HWid As Integer, ByVal Frozen As Boolean, _
            ByVal Hyouji As Boolean) _
            As DataGridViewComboBoxColumn
        Dim column As New DataGridViewComboBoxColumn()
        column.DataSource = srcTable
        column.DataPropertyName = motoFld
        column.ValueMember = valueMember
        column.DisplayMember = DispMember
        column.Frozen = Frozen
        column.Name = motoFld
        column.HeaderText = HeadTxt
        column.Width = HWid
        column.Visible = Hyouji
        Return column
    End Function

    ''' <summary>
    ''' Inserts a new item of the kind chosen by the radio buttons, with a placeholder name and a
    ''' sortOrder one above the table's highest, then reloads and selects the last row. Example: a
    ''' highest sortOrder of 7 gives 8; an empty table returns NULL, which is read as 0, so the
    ''' first item gets 1.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim SQL As String
        '----------------------------------------
        '新規データの場合SortOrder項目の最高値を求め
        'それに１を加算しそれをSortOrderとする
        '----------------------------------------
        Select Case cmdNo
            Case 0 '手当
                ' The maximum is taken over the whole table, deleted rows and both kinds included,
                ' so the new row sorts after every row in either list.
                SQL = "SELECT MAX(sortOrder) AS 最高値 FROM mst_SalaryItem ;"
            Case Else
                Return
        End Select

        Dim myConnection
        Select Case DBType
            Case DBTypes.SQLite
                myConnection = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myConnection = New OleDb.OleDbConnection
            Case Else
                myConnection = New SqlClient.SqlConnection
        End Select
        myConnection.ConnectionString = pbl_strConnectionString
        myConnection.Open()

        Dim myCommand
        Select Case DBType
            Case DBTypes.SQLite
                myCommand = New SQLite.SQLiteCommand(SQL, myConnection)
            Case DBTypes.Access
                myCommand = New OleDb.OleDbCommand(SQL, myConnection)
            Case Else
                myCommand = New SqlClient.SqlCommand(SQL, myConnection)
        End Select

        Dim myReader As Object = myCommand.ExecuteReader()
        Dim sortOrder As Integer = 0
        If (myReader.Read() = True) Then
            If IsDBNull(myReader.item("最高値")) = False Then
                sortOrder = CInt(myReader.GetInt32(0))
            End If
        End If
        myReader.Close()
        sortOrder = sortOrder + 1

        Dim recOrder As Integer = 0
        ' For SQLite an explicit SalaryItemID of the current maximum plus one is computed the same
        ' way; the other providers leave SalaryItemID out of the INSERT so the database supplies
        ' it.
        If DBType = DBTypes.SQLite Then
            Select Case cmdNo
                Case 0
                    SQL = "SELECT MAX(SalaryItemID) AS 最高値 FROM mst_SalaryItem ;"
            End Select

            myCommand = New SQLite.SQLiteCommand(SQL, myConnection)
            myReader = myCommand.ExecuteReader()
            If (myReader.Read() = True) Then
                If IsDBNull(myReader.item("最高値")) = False Then
                    recOrder = CInt(myReader.GetInt32(0))
                End If
            End If
            myReader.Close()
            recOrder = recOrder + 1
        End If

        Dim intKoujo As String
        ' The new row's forKoujo follows the radio buttons, so it belongs to the list currently
        ' shown.
        If rdoSalaryItemType1.Checked = True Then
            intKoujo = "0"
        Else
            intKoujo = "1"
        End If

        Select Case cmdNo
            '手当新規追加
            Case 0
                If DBType = DBTypes.SQLite Then
                    SQL = "INSERT INTO mst_SalaryItem (SalaryItemID,forKoujo,sortOrder,SalaryItemName)"
                    SQL += " VALUES (" & recOrder.ToString & "," & intKoujo & "," & sortOrder.ToString & ",'新しい項目');"
                Else
                    SQL = "INSERT INTO mst_SalaryItem (forKoujo,sortOrder,SalaryItemName)"
                    SQL += " VALUES (" & intKoujo & "," & sortOrder.ToString & ",'新しい項目');"
                End If
            Case 1
        End Select

        Select Case DBType
            Case DBTypes.SQLite
                myCommand = New SQLite.SQLiteCommand(SQL, myConnection)
            Case DBTypes.Access
                myCommand = New OleDb.OleDbCommand(SQL, myConnection)
            Case Else
                myCommand = New SqlClient.SqlCommand(SQL, myConnection)
        End Select
        myCommand.ExecuteNonQuery()

        myConnection.Close()

        ' With no delete pending, Hyouji selects the last row, which is the new item because it
        ' has the highest sortOrder among the rows shown.
        Hyouji(cmdNo)

        ' Column 0 is the name column, so editing starts on the placeholder name.
        DataGridView1.CurrentCell = DataGridView1.Item(0, DataGridView1.Rows.Count - 1)
        DataGridView1.Focus()
    End Sub

    ''' <summary>
    ''' After confirmation, sets flgDelete = 1 on the row of the first selected cell instead of
    ''' removing it; Hyouji filters on flgDelete = 0, so the item leaves the list while its row
    ''' remains in the table.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim primaryKey As Integer
        Dim SQL As String

        If DataGridView1.SelectedCells.Count > 0 Then
            If DataGridView1.SelectedCells( _
                    0).RowIndex >= 0 Then
                If MsgBox("本当に削除しますか?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    SQL = ""
                    '削除する奴の後ろに列があったら対象行を保持し削除後の修正をしやすくする
                    deleteRowNo = DataGridView1.SelectedCells(0).RowIndex
                    Select Case cmdNo
                        '手当

                        Case 0
                            ' The key comes from the hidden SalaryItemID column of the same row.
                            primaryKey = CInt(DataGridView1.Item("SalaryItemID", DataGridView1.SelectedCells(0).RowIndex).Value)
                            SQL = "UPDATE mst_SalaryItem SET flgDelete = 1 WHERE SalaryItemID = " & primaryKey.ToString
                    End Select


                    ' For a cmdNo other than 0, SQL stays empty, so nothing runs and the grid is
                    ' not reloaded; deleteRowNo then stays set until the next Hyouji call uses it.
                    If SQL <> "" Then
                        Dim myConnection
                        Select Case DBType
                            Case DBTypes.SQLite
                                myConnection = New SQLite.SQLiteConnection
                            Case DBTypes.Access
                                myConnection = New OleDb.OleDbConnection
                            Case Else
                                myConnection = New SqlClient.SqlConnection
                        End Select
                        myConnection.ConnectionString = pbl_strConnectionString
                        myConnection.Open()

                        Dim myCommand
                        Select Case DBType
                            Case DBTypes.SQLite
                                myCommand = New SQLite.SQLiteCommand(SQL, myConnection)
                            Case DBTypes.Access
                                myCommand = New OleDb.OleDbCommand(SQL, myConnection)
                            Case Else
                                myCommand = New SqlClient.SqlCommand(SQL, myConnection)
                        End Select
                        myCommand.ExecuteNonQuery()
                        myConnection.Close()

                        Hyouji(cmdNo)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reformats numeric cell text for display only and leaves the bound value unchanged. The
    ''' column's entry is found by header text, and only entries with underPeriodDo set are touched.
    ''' With kirisute the number is made an integer; without it, whole numbers get the integer
    ''' format and others keep up to two decimals. addDoller strips any dollar sign and puts one in
    ''' front.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting( _
           ByVal sender As Object, _
           ByVal e As DataGridViewCellFormattingEventArgs _
           ) Handles DataGridView1.CellFormatting

        For Humei As Integer = 0 To HyoujiItemSuu - 1
            If DataGridView1.Columns(e.ColumnIndex).HeaderText = HyoujiItem(Humei).HjName Then
                If HyoujiItem(Humei).underPeriodDo Then
                    If Not IsDBNull(e.Value) Then
                        If e.Value <> Nothing Then
                            If HyoujiItem(Humei).kirisute Then
                                If HyoujiItem(Humei).addDoller Then
                                    ' Example: "1,234.4" loses its comma, Val gives 1234.4, CInt
                                    ' rounds to 1234, and the format gives "$1,234"; CInt rounds
                                    ' halves to the even number, so 1234.5 also gives 1234.
                                    e.Value = CInt(Val(e.Value.ToString().Replace(",", "").Replace("$", ""))).ToString("$###,###")
                                Else
                                    e.Value = CInt(Val(e.Value.ToString().Replace(",", ""))).ToString("###,###")
                                End If
                            Else
                                ' Whole-number test: CInt of the text equals Val of it only when
                                ' there is no fraction. Example: "12.50" gives 12 against 12.5, so
                                ' it takes the decimal format and shows "12.5", while "12" shows
                                ' "12".
                                If CInt(e.Value.ToString().Replace(",", "")) = Val(e.Value.ToString().Replace(",", "")) Then
                                    If HyoujiItem(Humei).addDoller Then
                                        e.Value = CInt(Val(e.Value.ToString().Replace(",", "").Replace("$", ""))).ToString("$###,###")
                                    Else
                                        e.Value = CInt(Val(e.Value.ToString().Replace(",", ""))).ToString("###,###")
                                    End If
                                Else
                                    If HyoujiItem(Humei).addDoller Then
                                        e.Value = Val(e.Value.ToString().Replace(",", "").Replace("$", "")).ToString("$###,##0.##")
                                    Else
                                        e.Value = Val(e.Value.ToString().Replace(",", "")).ToString("###,##0.##")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' Stops at the first entry with a matching header, so each column gets its own
                ' settings only when headers are unique.
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one edited cell straight back to mst_SalaryItem. The name is taken as typed and each
    ''' check box as "1" or "0", with DBNull or a value that cannot be read counting as "0". The row
    ''' is the one holding the first selected cell, and the key comes from its hidden SalaryItemID
    ''' column.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged( _
            ByVal sender As Object, _
            ByVal e As DataGridViewCellEventArgs _
            ) Handles DataGridView1.CellValueChanged

        ' A reload sets cell values through binding, and returning here keeps those values from
        ' being written back.
        If flgHyouji = True Then
            Return
        End If

        Dim s As String = ""
        Dim hjMei As String = ""

        Select Case cmdNo
            Case 0   '手当
                ' The case values are column indexes looked up by name at run time; any other
                ' column leaves hjMei empty, so nothing is written.
                Select Case e.ColumnIndex
                    Case (DataGridView1.Columns("SalaryItemName").Index)  '項目名
                        hjMei = "SalaryItemName"
                        Try
                            s = CStr(DataGridView1.Item("SalaryItemName", DataGridView1.SelectedCells(0).RowIndex).Value)
                        Catch ex As Exception
                            s = ""
                        End Try
                    Case (DataGridView1.Columns("forTax").Index) 'チェックボックスの箱を消されるとエラー
                        hjMei = "forTax"
                        Try
                            If IsDBNull(DataGridView1.Item("forTax", DataGridView1.SelectedCells(0).RowIndex).Value) = False Then
                                If CBool(DataGridView1.Item("forTax", DataGridView1.SelectedCells(0).RowIndex).Value) = True Then
                                    s = "1"
                                Else
                                    s = "0"
                                End If
                            Else
                                s = "0"
                            End If
                        Catch ex As Exception
                            s = "0"
                        End Try
                    Case (DataGridView1.Columns("forAnyTime").Index) 'チェックボックスの箱を消されるとエラー
                        hjMei = "forAnyTime"
                        Try
                            If IsDBNull(DataGridView1.Item("forAnyTime", DataGridView1.SelectedCells(0).RowIndex).Value) = False Then
                                If CBool(DataGridView1.Item("forAnyTime", DataGridView1.SelectedCells(0).RowIndex).Value) = True Then
                                    s = "1"
                                Else
                                    s = "0"
                                End If
                            Else
                                s = "0"
                            End If
                        Catch ex As Exception
                            s = "0"
                        End Try
                    Case (DataGridView1.Columns("forTrafic").Index) 'チェックボックスの箱を消されるとエラー
                        hjMei = "forTrafic"
                        Try
                            If IsDBNull(DataGridView1.Item("forTrafic", DataGridView1.SelectedCells(0).RowIndex).Value) = False Then
                                If CBool(DataGridView1.Item("forTrafic", DataGridView1.SelectedCells(0).RowIndex).Value) = True Then
                                    s = "1"
                                Else
                                    s = "0"
                                End If
                            Else
                                s = "0"
                            End If
                        Catch ex As Exception
                            s = "0"
                        End Try
                End Select
        End Select

        If hjMei <> "" Then
            Dim SQL As String
            Select Case cmdNo
                '手当
                Case 0
                    ' hjMei is one of the four fixed names above, and single quotes in the value
                    ' are doubled, so a value a'b is sent as 'a''b'; check-box values go in as the
                    ' quoted strings '1' and '0'.
                    SQL = "UPDATE mst_SalaryItem SET " & hjMei & " = '" & Replace(s, "'", "''") & "'"
                    SQL += " WHERE SalaryItemID = " & DataGridView1.Item("SalaryItemID", DataGridView1.SelectedCells(0).RowIndex).Value.ToString & ";"
            End Select

            Dim myConnection
            Select Case DBType
                Case DBTypes.SQLite
                    myConnection = New SQLite.SQLiteConnection
                Case DBTypes.Access
                    myConnection = New OleDb.OleDbConnection
                Case Else
                    myConnection = New SqlClient.SqlConnection
            End Select
            myConnection.ConnectionString = pbl_strConnectionString
            myConnection.Open()

            Dim myCommand
            Select Case DBType
                Case DBTypes.SQLite
                    myCommand = New SQLite.SQLiteCommand(SQL, myConnection)
                Case DBTypes.Access
                    myCommand = New OleDb.OleDbCommand(SQL, myConnection)
                Case Else
                    myCommand = New SqlClient.SqlCommand(SQL, myConnection)
            End Select

            ' A failed update is reported and swallowed; the grid keeps the edited value until the
            ' next reload even though the table did not change.
            Try
                myCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")
            End Try

            myConnection.Close()

            Return
        End If
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Select Case cmdNo
            Case 1
                If e.ColumnIndex = (DataGridView1.Columns("do").Index) Then

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Applies the IME mode of the current column's entry, found by header text, so the name column
    ''' switches to Hiragana while the check-box columns use their unset default. Any error, such as
    ''' no selected cell, is ignored.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        If flgHyouji = True Then
            Exit Sub
        End If

        Try
            For Humei As Integer = 0 To HyoujiItemSuu - 1
                If DataGridView1.Columns(DataGridView1.SelectedCells(0).ColumnIndex).HeaderText = HyoujiItem(Humei).HjName Then
                    DataGridView1.ImeMode = HyoujiItem(Humei).IME
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        ' This line sits outside the Try, so the delete button is enabled even when the IME lookup
        ' fails.
        btnDelete.Enabled = True

    End Sub

    ''' <summary>
    ''' Any data error the grid raises, such as a value that cannot be converted to the column's
    ''' type, shows the same message asking for a number.
    ''' </summary>
    Private Sub DataGridView1_DataError( _
            ByVal sender As Object, _
            ByVal e As DataGridViewDataErrorEventArgs _
            ) Handles DataGridView1.DataError
        MsgBox("数字で入力して下さい")
    End Sub

    ''' <summary>
    ''' Has no Handles clause; it reloads the current list when it is attached to an event.
    ''' </summary>
    Private Sub cmbCat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Hyouji(cmdNo)
    End Sub
    ''' <summary>
    ''' Returns to the salary item list and rebuilds its columns, the same steps as frmMaster_Load.
    ''' </summary>
    Private Sub btnItemMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemMaster.Click
        Text = "手当・控除マスタ"
        cmdNo = 0
        Syokai = False
        Hyouji(cmdNo)
    End Sub

    ''' <summary>
    ''' Sets cmdNo to 1 and clears the title without reloading, so the grid keeps its rows; with
    ''' cmdNo 1, btnAdd returns at once and Hyouji loads nothing.
    ''' </summary>
    Private Sub btnCustMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustMaster.Click
        Text = ""
        cmdNo = 1
        Syokai = False
    End Sub

    ''' <summary>
    ''' Same as btnCustMaster_Click, but with cmdNo 2.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Text = ""
        cmdNo = 2
        Syokai = False
    End Sub

    ''' <summary>
    ''' Moves the selected row to the top: its sortOrder is set to 0, then every row of the table is
    ''' read in sortOrder order and renumbered 1, 2, 3 and so on. Example: IDs A, B and C at 1, 2
    ''' and 3 with C selected; C becomes 0, the read order is C, A, B, and they get 1, 2 and 3.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        If DataGridView1.SelectedCells.Count = 0 Then Return
        ' Row 0 is already at the top.
        If DataGridView1.SelectedCells(0).RowIndex < 1 Then Return

        Dim SQL As String

        Dim cmdText As Object
        Dim myID As Object
        Dim myReader As Object
        Dim recCnt As Integer
        Dim arrID() As Integer
        Dim i As Integer
        Dim arrSQls() As String
        Dim iMax As Integer
        Dim Joken As String = ""
        Dim itemID As String = ""
        Dim itemTable As String = ""

        '新しい表示順位を得る
        Select Case cmdNo
            '手当控除
            Case 0
                ' itemID is a field-name prefix, and "ID" is appended to it when each query is
                ' built.
                itemTable = "mst_SalaryItem"
                itemID = "SalaryItem"
        End Select

        Me.Cursor = Cursors.WaitCursor

        SQL = "UPDATE " & itemTable & " SET sortOrder = 0 WHERE " & itemID & "ID = " & DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex).Value.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                myID = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myID = New OleDb.OleDbConnection
            Case Else
                myID = New SqlClient.SqlConnection
        End Select
        myID.ConnectionString = pbl_strConnectionString
        myID.Open()

        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        cmdText.ExecuteNonQuery()

        ' Joken is empty, so the query covers every row of the table, deleted ones and both kinds
        ' included, and the renumbering keeps one sequence across all of them.
        SQL = "SELECT " & itemID & "ID FROM " & itemTable & Joken & "  ORDER BY sortOrder;"
        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        myReader = cmdText.ExecuteReader()

        recCnt = 0
        If myReader.HasRows = True Then
            While myReader.Read()
                ' ReDim Preserve grows the array by one per row and keeps the IDs already read.
                ReDim Preserve arrID(recCnt)
                arrID(recCnt) = CInt(myReader.GetInt32(0))
                recCnt = recCnt + 1
            End While
        End If
        myReader.Close()

        '''''''念の為変更データ書換
        i = 0
        ' With no rows, recCnt is 0 and iMax is -1, so the loop does not run.
        iMax = recCnt - 1
        SQL = ""
        For i = 0 To iMax
            SQL += "UPDATE " & itemTable & " SET sortOrder = " & (i + 1).ToString & " WHERE " & itemID & "ID = " & arrID(i).ToString & " ;"
        Next
        ' Splitting on the semicolon leaves an empty last piece, which the check below skips.
        arrSQls = SQL.Split(";"c)
        i = 0
        iMax = UBound(arrSQls)
        For i = 0 To iMax
            If arrSQls(i) <> "" Then
                Select Case DBType
                    Case DBTypes.SQLite
                        cmdText = New SQLite.SQLiteCommand(arrSQls(i), myID)
                    Case DBTypes.Access
                        cmdText = New OleDb.OleDbCommand(arrSQls(i), myID)
                    Case Else
                        cmdText = New SqlClient.SqlCommand(arrSQls(i), myID)
                End Select
                cmdText.ExecuteNonQuery()
            End If
        Next
        myID.Close()

        Hyouji(cmdNo)
        ' The moved row now has the lowest sortOrder, so it is the first grid row.
        DataGridView1.CurrentCell = DataGridView1.Item(0, 0)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves the selected row to the bottom with the same steps as Button16_Click, but the row's
    ''' sortOrder is first set to 99999999 so it sorts after the others, provided they are all below
    ''' that. Example: A, B and C at 1, 2 and 3 with A selected read B, C, A and become 1, 2 and 3.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        If DataGridView1.SelectedCells.Count = 0 Then Return
        ' A row index above Rows.Count - 2 means the last row, which is already at the bottom.
        If DataGridView1.SelectedCells(0).RowIndex > DataGridView1.Rows.Count - 2 Then Return

        Dim SQL As String

        Dim cmdText As Object
        Dim myID As Object
        Dim myReader As Object
        Dim recCnt As Integer
        Dim arrID() As Integer
        Dim i As Integer
        Dim arrSQls() As String
        Dim iMax As Integer
        Dim Joken As String = ""
        Dim itemID As String = ""
        Dim itemTable As String = ""

        '新しい表示順位を得る
        Select Case cmdNo
            '手当控除
            Case 0
                itemTable = "mst_SalaryItem"
                itemID = "SalaryItem"
        End Select


        Me.Cursor = Cursors.WaitCursor


        SQL = "UPDATE " & itemTable & " SET sortOrder = 99999999 WHERE " & itemID & "ID = " & DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex).Value.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                myID = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myID = New OleDb.OleDbConnection
            Case Else
                myID = New SqlClient.SqlConnection
        End Select
        myID.ConnectionString = pbl_strConnectionString
        myID.Open()

        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        cmdText.ExecuteNonQuery()

        SQL = "SELECT " & itemID & "ID FROM " & itemTable & Joken & "  ORDER BY sortOrder;"
        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        myReader = cmdText.ExecuteReader()

        recCnt = 0
        If myReader.HasRows = True Then
            While myReader.Read()
                ReDim Preserve arrID(recCnt)
                arrID(recCnt) = CInt(myReader.GetInt32(0))
                recCnt = recCnt + 1
            End While
        End If
        myReader.Close()

        '''''''念の為変更データ書換
        i = 0
        iMax = recCnt - 1
        SQL = ""
        For i = 0 To iMax
            SQL += "UPDATE " & itemTable & " SET sortOrder = " & (i + 1).ToString & " WHERE " & itemID & "ID = " & arrID(i).ToString & " ;"
        Next
        arrSQls = SQL.Split(";"c)
        i = 0
        iMax = UBound(arrSQls)
        For i = 0 To iMax
            If arrSQls(i) <> "" Then
                Select Case DBType
                    Case DBTypes.SQLite
                        cmdText = New SQLite.SQLiteCommand(arrSQls(i), myID)
                    Case DBTypes.Access
                        cmdText = New OleDb.OleDbCommand(arrSQls(i), myID)
                    Case Else
                        cmdText = New SqlClient.SqlCommand(arrSQls(i), myID)
                End Select
                cmdText.ExecuteNonQuery()
            End If
        Next
        myID.Close()

        Hyouji(cmdNo)
        ' The moved row now has the highest sortOrder, so it is the last grid row.
        DataGridView1.CurrentCell = DataGridView1.Item(0, DataGridView1.Rows.Count - 1)

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Moves the selected row up one place by swapping its sortOrder with that of the grid row
    ''' above it, both read from the table. Example: the selected row at 7 and the row above at 4
    ''' end up at 4 and 7, so after the reload they trade places. Unlike the top and bottom buttons,
    ''' nothing is renumbered.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        If DataGridView1.SelectedCells.Count = 0 Then Return
        If DataGridView1.SelectedCells(0).RowIndex < 1 Then Return

        Dim recCNT As Integer
        Dim DispJun As Integer
        Dim DispJun1 As Integer
        Dim susumu As Integer
        Dim susumu1 As Integer
        Dim SQL As String
        Dim myReader As Object
        Dim cmdText As Object
        Dim myID As Object
        Dim Joken As String = ""
        Dim itemID As String = ""
        Dim itemTable As String = ""

        Select Case cmdNo
            '手当控除
            Case 0
                itemTable = "mst_SalaryItem"
                itemID = "SalaryItem"
        End Select


        Me.Cursor = Cursors.WaitCursor

        '選択行のID
        susumu = CInt(DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex).Value)
        '選択行の前のID
        susumu1 = CInt(DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex - 1).Value)
        SQL = "SELECT sortOrder FROM  " & itemTable & " WHERE " & itemID & "ID = " & DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex).Value.ToString & ";"

        Select Case DBType
            Case DBTypes.SQLite
                myID = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myID = New OleDb.OleDbConnection
            Case Else
                myID = New SqlClient.SqlConnection
        End Select
        myID.ConnectionString = pbl_strConnectionString
        myID.Open()

        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        cmdText.ExecuteNonQuery()
        myReader = cmdText.ExecuteReader()

        ' If the row is no longer in the table, the connection is closed, the cursor restored, and
        ' nothing changes.
        If myReader.HasRows = True Then
            myReader.Read()
            recCNT = myReader.GetInt32(0)
        Else
            myReader.Close()
            myID.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        myReader.Close()

        '前のレコード
        DispJun = DataGridView1.SelectedCells(0).RowIndex - 1
        ' DispJun is the grid index the selection moves to after the reload, one above the
        ' original row.
        SQL = "SELECT sortOrder FROM " & itemTable & " WHERE " & itemID & "ID = " & DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex - 1).Value.ToString & ";"

        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        myReader = cmdText.ExecuteReader()

        If myReader.HasRows = True Then
            myReader.Read()
            DispJun1 = myReader.GetInt32(0)
        Else
            myReader.Close()
            myID.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        myReader.Close()


        '選択行の表示順を前の行の表示順[DispJun1]に
        SQL = "UPDATE " & itemTable & " SET sortOrder = " & DispJun1.ToString & " WHERE " & itemID & "ID = " & susumu.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        ' The selected row is updated first and its neighbour second, each as a separate
        ' statement.
        cmdText.ExecuteNonQuery()

        '前のID[susumu1]を選択行の表示順[recCNT]へ
        SQL = "UPDATE " & itemTable & " SET sortOrder = " & recCNT.ToString & " WHERE " & itemID & "ID = " & susumu1.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        cmdText.ExecuteNonQuery()

        myID.Close()

        Hyouji(cmdNo)

        ' The selection follows the moved row to its new index.
        DataGridView1.CurrentCell = DataGridView1.Item(0, DispJun)


        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Mirror of Button15_Click: swaps the sortOrder of the selected row with that of the row below
    ''' it, so the selected row moves down one place. Example: the selected row at 2 and the next at
    ''' 5 end up at 5 and 2. The last row returns at once because it has no row below.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        If DataGridView1.SelectedCells.Count = 0 Then Return
        If DataGridView1.SelectedCells(0).RowIndex > DataGridView1.Rows.Count - 2 Then Return

        Dim recCNT As Integer
        Dim DispJun As Integer
        Dim DispJun1 As Integer
        Dim susumu As Integer
        Dim susumu1 As Integer
        Dim SQL As String
        Dim myReader As Object
        Dim cmdText As Object
        Dim myID As Object
        Dim Joken As String = ""
        Dim itemID As String = ""
        Dim itemTable As String = ""

        '新しい表示順位を得る
        Select Case cmdNo
            '手当控除
            Case 0
                itemTable = "mst_SalaryItem"
                itemID = "SalaryItem"
        End Select
        Me.Cursor = Cursors.WaitCursor

        susumu = CInt(DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex).Value)
        '選択行の次のID
        susumu1 = CInt(DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex + 1).Value)
        SQL = "SELECT sortOrder FROM " & itemTable & " WHERE " & itemID & "ID = " & DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex).Value.ToString & ";"

        Select Case DBType
            Case DBTypes.SQLite
                myID = New SQLite.SQLiteConnection
            Case DBTypes.Access
                myID = New OleDb.OleDbConnection
            Case Else
                myID = New SqlClient.SqlConnection
        End Select
        myID.ConnectionString = pbl_strConnectionString
        myID.Open()

        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        cmdText.ExecuteNonQuery()
        myReader = cmdText.ExecuteReader()

        If myReader.HasRows = True Then
            myReader.Read()
            recCNT = myReader.GetInt32(0)
        Else
            myReader.Close()
            myID.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        myReader.Close()

        '次のレコード
        DispJun = DataGridView1.SelectedCells(0).RowIndex + 1
        ' DispJun is the new index, one below the original row.
        SQL = "SELECT sortOrder FROM " & itemTable & " WHERE " & itemID & "ID = " & DataGridView1.Item(itemID & "ID", DataGridView1.SelectedCells(0).RowIndex + 1).Value.ToString & ";"

        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        myReader = cmdText.ExecuteReader()

        If myReader.HasRows = True Then
            myReader.Read()
            DispJun1 = myReader.GetInt32(0)
        Else
            myReader.Close()
            myID.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        myReader.Close()


        '選択行の表示順を次の行の表示順[DispJun1]に
        SQL = "UPDATE " & itemTable & " SET sortOrder = " & DispJun1.ToString & " WHERE " & itemID & "ID = " & susumu.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        cmdText.ExecuteNonQuery()

        '次のID[susumu1]を選択行の表示順[recCNT]へ
        SQL = "UPDATE " & itemTable & " SET sortOrder = " & recCNT.ToString & " WHERE " & itemID & "ID = " & susumu1.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                cmdText = New SQLite.SQLiteCommand(SQL, myID)
            Case DBTypes.Access
                cmdText = New OleDb.OleDbCommand(SQL, myID)
            Case Else
                cmdText = New SqlClient.SqlCommand(SQL, myID)
        End Select
        cmdText.ExecuteNonQuery()

        myID.Close()

        Hyouji(cmdNo)

        ' Selects the moved row at its new position.
        DataGridView1.CurrentCell = DataGridView1.Item(0, DispJun)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reloads whenever this button's checked state changes in either direction, switching between
    ''' the forKoujo 0 and forKoujo 1 lists; the columns are rebuilt because the forTax header and
    ''' the forTrafic visibility differ between the two.
    ''' </summary>
    Private Sub rdoSalaryItemType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSalaryItemType1.CheckedChanged
        Hyouji(cmdNo)
    End Sub
End Class
