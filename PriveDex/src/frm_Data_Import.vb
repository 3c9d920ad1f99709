' Reads a Shift_JIS text file, splits each line into tokens and shows them in a grid, so the user
' can assign one predefined item to each file column before confirming or cancelling. Before
' showing the form, the caller sets InportFileName and the item list (cmbItemSuu, cmbItemText,
' cmbItemID), and can also set preset IDs in DtSuu and DtID. After the form closes, the caller
' reads Yameta, cmbSetID and DtSuu. On load, the file becomes a DataTable: row 0 shows each
' column's assigned item, row 1 holds the file's first line and later rows hold the data.
' SetupGrid builds the bound columns from HyoujiItem. Clicking a row-0 cell lays ComboBox1 over
' it, and choosing an entry writes that item's ID into cmbSetID.
Option Strict On
Imports System.IO

Public Class frm_Data_Import
    ''' <summary>
    ''' Cancel sets this to True and OK sets it to False, so the caller can tell which button closed
    ''' the form.
    ''' </summary>
    Public Yameta As Boolean
    Public InportFileName As String
    ''' <summary>
    ''' Item ID chosen for each file column, indexed by column; the load fills it from DtID and the
    ''' combo updates it.
    ''' </summary>
    Public cmbSetID() As Integer
    Public cmbItemSuu As Integer
    Public cmbItemText() As String
    Public cmbItemID() As Integer

    ''' <summary>
    ''' On entry, how many preset IDs DtID holds; after a successful load it is overwritten with the
    ''' file's column count.
    ''' </summary>
    Public DtSuu As Integer
    Public DtID() As Integer

    Private flgHyouji As Boolean

    ''' <summary>
    ''' Display settings for one grid column, read by SetupGrid.
    ''' </summary>
    Private Structure St_InCode
        Public Name As String
        Public HjName As String
        Public Type As Integer ' 0:TextBox  1:CHeckBox
        Public Haba As Integer
        Public Align As DataGridViewContentAlignment
        Public ReadOn As Boolean      '値を変更出来ないか
        Public Hyouji As Boolean
        Public IME As System.Windows.Forms.ImeMode
        Public DtSorce As DataTable
        Public DispM As String
        Public ComVal As String
        Public float As Boolean
        Public AutoSize As DataGridViewAutoSizeColumnMode
    End Structure

    Private HyoujiItem() As St_InCode
    Private HyoujiItemSuu As Integer

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Yameta = True
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Yameta = False
        Me.Close()
    End Sub

    Private Sub frm_Data_Import_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Dim Lr As StreamReader

        Dim i, j, k As Integer
        Dim InData1 As String

        ' Code page 932 is Shift_JIS. The reader is opened inside the Try, so a missing file
        ' shows the failure message.

        Dim SpTkn As New clsDataSplit
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim dr As DataRow
        Try
            Lr = New StreamReader(InportFileName, System.Text.Encoding.GetEncoding(932))

            InData1 = Lr.ReadLine
            ' The token count of the first line fixes the column count k for the whole table;
            ' later lines fill only the first k columns.
            k = SpTkn.GetToken(InData1)

            ' Example: DtSuu = 2, DtID = {5, 7} and k = 4 give cmbSetID = {5, 7, 0, 0, 0}; with no
            ' presets every entry stays 0, so a column shows no item unless some cmbItemID is 0.
            If DtSuu > 0 Then
                ReDim cmbSetID(DtSuu)

                For i = 0 To DtSuu - 1
                    cmbSetID(i) = DtID(i)
                Next
                If DtSuu < k Then
                    ReDim Preserve cmbSetID(k)
                End If
            Else
                ReDim cmbSetID(k)
            End If

            DtSuu = k

            dt = ds.Tables.Add("Bumon")
            For i = 0 To k - 1
                dt.Columns.Add("項目" & i.ToString, Type.GetType("System.String"))
            Next

            ' 第一行目にコンボ設定
            dr = dt.NewRow()
            ' Row 0 gets the text of the first item whose ID matches the column's assigned ID; a
            ' column with no match leaves its cell unset.
            For i = 0 To k - 1
                For j = 0 To cmbItemSuu - 1
                    If cmbSetID(i) = cmbItemID(j) Then
                        dr("項目" & i.ToString) = cmbItemText(j)
                        Exit For
                    End If
                Next
            Next
            dt.Rows.Add(dr)

            '２行目見出し
            dr = dt.NewRow()
            For i = 0 To k - 1
                dr("項目" & i.ToString) = SpTkn.TokenStr(i)
            Next
            dt.Rows.Add(dr)

            InData1 = Lr.ReadLine
            ' ReadLine returns Nothing at end of file, and VB compares Nothing as equal to an
            ' empty string, so reading stops at end of file or at the first blank line.
            While InData1 <> ""
                j = SpTkn.GetToken(InData1)
                dr = dt.NewRow()
                For i = 0 To k - 1
                    ' A field that cannot be read for this line is stored as empty, so the load
                    ' does not stop.
                    Try
                        dr("項目" & i.ToString) = SpTkn.TokenStr(i)
                    Catch ex As Exception
                        dr("項目" & i.ToString) = ""
                    End Try
                Next
                dt.Rows.Add(dr)
                InData1 = Lr.ReadLine
            End While

            Lr.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("ファイル読み込みに失敗しました。")
            If Lr IsNot Nothing Then Lr.Close()
            btnOK.Enabled = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' The grid stays hidden while it is rebuilt and is shown again at the end of the load.
        DataGridView1.Visible = False
        DataGridView1.DataSource = dt
        HyoujiItemSuu = k

        ' Every column gets the same defaults: text box, width 100, centred, editable, visible and
        ' not frozen.
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        For i = 0 To HyoujiItemSuu - 1
            HyoujiItem(i).Name = "項目" & i.ToString
            HyoujiItem(i).HjName = ""
            HyoujiItem(i).Haba = 100
            HyoujiItem(i).Type = 0
            HyoujiItem(i).Align = DataGridViewContentAlignment.MiddleCenter
            HyoujiItem(i).ReadOn = False
            HyoujiItem(i).Hyouji = True
            HyoujiItem(i).float = False
        Next
        DataGridView1.Columns.Clear()
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.Azure
        SetupGrid()

        DataGridView1.AllowUserToAddRows = False        ' 行追加を禁止する
        DataGridView1.AllowUserToDeleteRows = False     '行削除を禁止する
        DataGridView1.RowHeadersVisible = False

        ' Column headers are hidden because rows 0 and 1 act as headers; row 0 is coloured to mark
        ' it as the row where items are chosen.
        DataGridView1.ColumnHeadersVisible = False      '列名を使わない
        For i = 0 To k - 1
            DataGridView1.Rows.Item(0).Cells(i).Style.BackColor = Color.Orange
        Next

        For i = 0 To cmbItemSuu - 1
            ' Entries are added in cmbItemID order, so a combo index maps straight to cmbItemID,
            ' and the selection handler relies on this.
            ComboBox1.Items.Add(New MyList(cmbItemText(i), CInt(cmbItemID(i).ToString), ""))
        Next
        Me.Cursor = Cursors.Default

        DataGridView1.ScrollBars = ScrollBars.Both
        DataGridView1.Visible = True
    End Sub

    ''' <summary>
    ''' Builds one grid column for each HyoujiItem entry and binds it through DataPropertyName to
    ''' the DataTable column of the same name; sorting is turned off so rows 0 and 1 stay on top.
    ''' </summary>
    Private Sub SetupGrid()
        Dim mbFlg As Boolean
        Dim tColumn As DataGridViewColumn

        DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)   ' 列幅を自動調節 

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.AutoSize = False

        For i As Integer = 0 To HyoujiItemSuu - 1
            Select Case HyoujiItem(i).Type
                Case 0              '0:TextBox
                    mbFlg = False

                    tColumn = New Global.System.Windows.Forms.DataGridViewTextBoxColumn()

                Case 1              '1:CheckBox
                    mbFlg = False

                    tColumn = New Global.System.Windows.Forms.DataGridViewCheckBoxColumn()
            End Select

            If mbFlg = False Then
                tColumn.Frozen = HyoujiItem(i).float
                tColumn.DataPropertyName = HyoujiItem(i).Name
                tColumn.Name = HyoujiItem(i).Name
                tColumn.HeaderText = HyoujiItem(i).HjName
                tColumn.CellTemplate.Style.Alignment = HyoujiItem(i).Align
                tColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                tColumn.Width = HyoujiItem(i).Haba
                tColumn.ReadOnly = HyoujiItem(i).ReadOn
                tColumn.Visible = HyoujiItem(i).Hyouji
                tColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                DataGridView1.Columns.Add(tColumn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows ComboBox1 only when the selected cell is in row 0, sizing and placing it from the
    ''' cell's display rectangle offset by the grid's position, and preselects the item assigned to
    ''' that column; selecting any other row hides it.
    ''' </summary>
    Private Sub CmbChk()
        Dim CmbFlg As Boolean

        If DataGridView1.SelectedCells.Count = 0 Then
            Exit Sub
        End If

        CmbFlg = False

        If DataGridView1.SelectedCells.Item(0).RowIndex = 0 Then
            CmbFlg = True
        End If

        If CmbFlg = True Then
            ComboBox1.Height = DataGridView1.Rows.Item(DataGridView1.SelectedCells.Item(0).RowIndex).Height
            ComboBox1.Width = DataGridView1.Columns.Item(DataGridView1.SelectedCells.Item(0).ColumnIndex).Width

            Dim r As Rectangle

            r = DataGridView1.GetCellDisplayRectangle( _
                        DataGridView1.SelectedCells.Item(0).ColumnIndex, _
                        DataGridView1.SelectedCells.Item(0).RowIndex, _
                        True)
            ComboBox1.Top = r.Top + DataGridView1.Top
            ComboBox1.Left = r.Left + DataGridView1.Left
            ComboBox1.Width = r.Width

            flgHyouji = True
            ' If no item matches the column's ID, the combo keeps its previous selection.
            For CmbNum As Integer = 0 To cmbItemSuu - 1
                If cmbItemID(CmbNum) = cmbSetID(DataGridView1.SelectedCells.Item(0).ColumnIndex) Then
                    ComboBox1.SelectedIndex = CmbNum
                End If
            Next
            flgHyouji = False
            ComboBox1.Visible = True
        Else
            ComboBox1.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Records the chosen item's ID for the selected column and puts the item into the row-0 cell;
    ''' it also runs when CmbChk presets the index, which writes back the same ID.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex < 0 Then
            Exit Sub
        End If

        If DataGridView1.SelectedCells.Count < 1 Then
            Exit Sub
        End If

        cmbSetID(DataGridView1.SelectedCells.Item(0).ColumnIndex) = cmbItemID(ComboBox1.SelectedIndex)
        DataGridView1.SelectedCells.Item(0).Value = ComboBox1.Items(ComboBox1.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Both mouse clicks and current-cell changes run CmbChk, so the combo follows both mouse and
    ''' keyboard selection.
    ''' </summary>
    Private Sub DataGridView1_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        CmbChk()
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        CmbChk()
    End Sub

End Class
