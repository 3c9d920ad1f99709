''' <summary>
''' Shows a salary summary grid for the schedule, bound to the first table of dtsSalaly, which must
''' be set before the form loads. Load calls indicateTable, which fills the nine-entry column layout
''' and, on its first call only, has SetupGrid build the grid columns from that layout. Later calls
''' only rebind the grid to the current table and keep the existing columns. Closing the form
''' re-enables a button on frmSchedule.
''' </summary>
Public Class frmSalalyForSchedule
    ''' <summary>
    ''' One layout entry per grid column, with HyoujiItemSuu as the count; indicateTable rebuilds
    ''' both on every call.
    ''' </summary>
    Dim HyoujiItem() As St_InCode
    Dim HyoujiItemSuu As Integer
    ''' <summary>
    ''' Stays False until the first indicateTable call has built the columns.
    ''' </summary>
    Dim syokai As Boolean
    ''' <summary>
    ''' indicateTable sets only Name, HjName, Align, ReadOn, Haba, Hyouji and IME, so Type stays 0
    ''' (text column) and float stays False (no frozen column).
    ''' </summary>
    Private Structure St_InCode
        Public Name As String
        Public HjName As String   '見出し名
        Public Type As Integer    '0=テキスト 1=チェックボックス 2=コンボボックス
        Public Haba As Integer     '幅
        Public Align As DataGridViewContentAlignment   '位置
        Public ReadOn As Boolean '読み込み専用
        Public Hyouji As Boolean
        Public IME As ImeMode
        Public SQL As String         'コンボボックスの場合
        Public DispM As String      '画面表示のみの項目ですか　TRUE=そうです　FALSE=いいえ　コンボボックス用
        Public ComVal As String     'コンボボックス　表示されている値
        'ことなります　メンバー１に表示されるもの　２に実際に入る値　ブランクをつかいます
        Public DtSorce As DataTable  'コンボボックスの場合のソース保存用。 最後にできたよ
        Public float As Boolean 'Frozen
        Public underPeriodDo As Boolean
        Public kirisute As Boolean
        Public addDoller As Boolean
    End Structure
    Public Sub New()

        ' この呼び出しは、windows form デザイナに必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。


    End Sub

    ''' <summary>
    ''' indicateTable reads Tables(0), so the set must hold at least one table before Load runs.
    ''' </summary>
    Public dtsSalaly As DataSet
    Private Sub frmSalalyForSchedule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmSchedule.btnSlalySched.Enabled = True
    End Sub

    Private Sub frmSalalyForSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call indicateTable()
    End Sub
    Private Sub frmSalalyForSchedule_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' For example, a form 800 wide with the grid at Left 10 gives a grid width of 800 - 50 =
        ' 750.
        Me.DataGridView1.Width = Me.Width - (DataGridView1.Left * 5)
        Me.DataGridView1.Height = Me.Height - (DataGridView1.Top * 5)

    End Sub

    Public Sub indicateTable()
        HyoujiItemSuu = 9
        ReDim HyoujiItem(HyoujiItemSuu - 1)
        ' These names become each column's DataPropertyName, so they must match the DataTable's
        ' column names.
        HyoujiItem(0).Name = "StaffName"
        HyoujiItem(1).Name = "労働日数"
        HyoujiItem(2).Name = "労働時間"
        HyoujiItem(3).Name = "自動差引休憩時間"
        HyoujiItem(4).Name = "残業手当"
        HyoujiItem(5).Name = "基本給"
        HyoujiItem(6).Name = "割増"
        HyoujiItem(7).Name = "休日割増"
        HyoujiItem(8).Name = "salaly"

        HyoujiItem(0).HjName = "従業員名"
        HyoujiItem(1).HjName = "労働日数"
        HyoujiItem(2).HjName = "労働時間"
        ' The line break splits this header over two lines.
        HyoujiItem(3).HjName = "自動差引" & vbCrLf & "休憩時間"
        HyoujiItem(4).HjName = "残業手当"
        HyoujiItem(5).HjName = "基本給"
        HyoujiItem(6).HjName = "割増"
        HyoujiItem(7).HjName = "休日割増"
        HyoujiItem(8).HjName = "総額"

        ' Gives every column the same defaults: right-aligned, read-only, width 80, visible and
        ' IME off. Column 0 is then overridden below.
        For I = 0 To 8
            HyoujiItem(I).Align = DataGridViewContentAlignment.MiddleRight
            HyoujiItem(I).ReadOn = True
            HyoujiItem(I).Haba = 80
            HyoujiItem(I).Hyouji = True
            HyoujiItem(I).IME = ImeMode.Disable
        Next


        ' The staff name column is text, so it is left-aligned and made wider than the number
        ' columns.
        HyoujiItem(0).Align = DataGridViewContentAlignment.MiddleLeft
        HyoujiItem(0).Haba = 120

       
        ' Because AutoGenerateColumns is False, a table given on a later call only shows columns
        ' whose names match the ones built here.
        If syokai = False Then
            syokai = True
            DataGridView1.Columns.Clear()
            SetupGrid(Me.DataGridView1, Me.dtsSalaly.Tables(0))
        Else
            ' The schedule hands over a new table when its section or class changes.
            DataGridView1.DataSource = Me.dtsSalaly.Tables(0)
        End If
        DataGridView1.ScrollBars = ScrollBars.Both
    End Sub

    Private Sub SetupGrid(ByVal grd As DataGridView, ByVal bindingSource As DataTable)

        ' This runs before any column is added.
        grd.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader)
        ' This keeps the grid to the columns listed in HyoujiItem instead of one column per table
        ' field.
        grd.AutoGenerateColumns = False
        grd.AutoSize = False
        grd.DataSource = bindingSource

        'ヘッダー
        For I = 0 To HyoujiItemSuu - 1
            Dim cln As DataGridViewColumn
            Dim Tsugi As Boolean

            ' Type 0 makes a text column and 1 a checkbox. When Tsugi is True, no column is added
            ' for that entry.
            Select Case HyoujiItem(I).Type
                Case 0
                    Tsugi = False
                    cln = New DataGridViewTextBoxColumn
                Case 1
                    Tsugi = False
                    cln = New DataGridViewCheckBoxColumn
                Case 2
                    Tsugi = True
            End Select
            If Tsugi Then
            Else
                cln.Frozen = HyoujiItem(I).float
                cln.DataPropertyName = HyoujiItem(I).Name
                cln.Name = HyoujiItem(I).Name
                cln.HeaderText = HyoujiItem(I).HjName
                cln.CellTemplate.Style.Alignment = HyoujiItem(I).Align
                cln.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                cln.Width = HyoujiItem(I).Haba
                cln.ReadOnly = HyoujiItem(I).ReadOn
                cln.Visible = HyoujiItem(I).Hyouji
                ' Sorting is turned off for every column.
                cln.SortMode = DataGridViewColumnSortMode.NotSortable

                grd.Columns.Add(cln)

            End If
           
        Next
    End Sub


End Class
