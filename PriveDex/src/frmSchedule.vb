Option Explicit On
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.FileIO  ' TextFieldParser を使うのに必要
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts False, as every Boolean field here does until code sets it; the three Syokai flags
    ''' below are given the same False explicitly.
    ''' </summary>
    Private flgHyouji As Boolean     '初期表示でCell_Foramattingイベントが始動しないように
    ''' <summary>
    ''' Declared As Object, so the compiler checks nothing about what is stored here; it stays
    ''' Nothing until assigned.
    ''' </summary>
    Private dataAdapter As Object    'データビュー
    ''' <summary>
    ''' indicateData and lastDay hold DateTime.MinValue until assigned, so any comparison or date
    ''' arithmetic done before they are set works from that minimum value.
    ''' </summary>
    Private indicateData As DateTime    ''カレンダーに表示している時に毎画面表示の時に使用されている日付
    Private lastDay As DateTime         'その部署の一つの月をイメージした表示をしている時の「締めの最終日」
    Private indicateDateNo As Integer   '月「締めの最終日」を起点に「予定作成画面」にいくつ締め日がある（起点「０」）
    ''' <summary>
    ''' The Integer settings from ClosingDate to zangyouUpPat all start at 0, so 0 is what any code
    ''' reading them sees before they are set.
    ''' </summary>
    Private ClosingDate As Integer      '部署ごとの締めの日　毎回データビューで値を読み取る必要無し
    ''' <summary>
    ''' This array, like mapTypeAbr and mapJuugyouAbr, is Nothing until it is assigned. Check it
    ''' before reading Length or any element.
    ''' </summary>
    Private DrCloseDay() As DataRow     'カレントの部署の締め日データを格納しておく；各行を使用
    Private MidnightHour As Integer     '部署ごとの日付の境　毎回データビューで値を読み取る必要無し
    Private doKyukeiEveryRound As Boolean '毎回設定ではじめ設定	お休みの日にあがる額を計算しだす設定するか　毎回データビューで値を読み取る必要無し
    Private useDetailUpPat As Boolean   '曜日別　時間帯別の時間あたりの時給を利用
    ''' <summary>
    ''' Its comment lists codes 1 to 4; the field's unset default of 0 is not among them.
    ''' </summary>
    Private upNomalDayWithHoliday As Integer 'お休みの立場上の類　1.何もしない（普通の時給）	2.お休みにあげる類のものは普通の日と同じ	3.土曜日と同じ	4.日曜日と同じ
    Private holydayUpPatSec As Integer  '部署ごとに加算するパターンを決める：０；なし	１：数	２：時間帯　毎回データビューで値を読み取る必要無し
    ''' <summary>
    ''' The Double fields holydayUpValueSec, saturdayUpValueSec and zangyouUpValue start at 0.0
    ''' until assigned.
    ''' </summary>
    Private holydayUpValueSec As Double '上記で１の場合その上がる額：比率なら1.0より大きい数；加算なら1円以上　毎回データビューで値を読み取る必要無し
    Private saturdayUpPatSec As Integer 'お休み上げパターンを決める：０；なし	１：数	２：時間帯　毎回データビューで値を読み取る必要無し
    Private saturdayUpValueSec As Double '上記で１の場合その上がる額：比率なら1.0より大きい数；加算なら1円以上　毎回データビューで値を読み取る必要無し
    Private zangyouJudgeTime As Integer '時間帯を決めないものが残業になる時間　毎回データビューで値を読み取る必要無し
    Private zangyouUpPat As Integer     '０：残業設定なし　１；金額　２；倍率　毎回データビューで値を読み取る必要無し
    Private zangyouUpValue As Double    '１の時その額（円）；２の時その倍率　毎回データビューで値を読み取る必要無し
    Private mapTypeAbr() As String      'と総括別内訳の略号マップ
    Private mapJuugyouAbr() As String   '従業形態名の略号マップ
    ''' <summary>
    ''' Each grid has its own BindingSource instance, so each keeps its own current-row position and
    ''' filter, independent of the other two.
    ''' </summary>
    Private bindingSourceShift As New BindingSource      '時間別スケジュール画面；下の画面をデータビューとのやりとりさせる
    Private bindingSourceSumType As New BindingSource    '時間別スケジュール画面；右側の画面をデータビューとのやりとりさせる
    Private bindingSourceEachTime As New BindingSource   '時間別スケジュール画面；一番下の画面をデータビューとのやりとりさせる
    Private Syokai As Boolean = False       '	時間別スケジュールグリッドの初期表示中	CELLFORMATTING
    Private SyokaiSumType As Boolean = False       '	給与計算総括別内訳グリッドの初期表示中	CELLFORMATTING
    Private SyokaiEachTime As Boolean = False       '	時間ごと合計人数グリッドの初期表示中	CELLFORMATTING
    'Private grdShiftのカラム番号はdtsRec.Tables(0).Columns(i).Caption = と対応している

    '画面に項目を表示するときのデータテーブルと画面の状態
    Private HyoujiItem() As St_InCode    '画面に物理的に表示している線の数
    ''' <summary>
    ''' The count is kept apart from HyoujiItem, which is declared without bounds. The array's
    ''' length is not the number of lines in use.
    ''' </summary>
    Private HyoujiItemSuu As Integer    '画面に物理的に表示している線の数
    'ワークシート（時間別グリッドには使わない）
    Private csv_HyoujiItem() As St_InCode    '画面に物理的に表示している線の数
    ''' <summary>
    ''' Like HyoujiItemSuu for HyoujiItem, this count is kept apart from csv_HyoujiItem and is not
    ''' that array's length.
    ''' </summary>
    Private csv_HyoujiItemSuu As Integer    '画面に物理的に表示している線の数

    Private indiDays As Integer  ' カレンダーを区切り国の数。２－８
    Private selectedPatID As Integer '選択しているパターンインデックス
    '曜日割り当てに使用する一覧表
    Private wpStt() As DateTime
    ''' <summary>
    ''' Like wpStt, these arrays are declared without bounds. They are Nothing until ReDim'd, so
    ''' indexing them before that throws.
    ''' </summary>
    Private wpOut() As DateTime
    Private wpIn() As DateTime
    Private wpEnd() As DateTime
    ''' <summary>
    ''' There is one unbounded Integer array per weekday, seven in all from patSunday to
    ''' patSaturday, and each is Nothing until ReDim'd; a per-day lookup has to pick the array by
    ''' weekday rather than index a single table.
    ''' </summary>
    Private patSunday() As Integer
    Private patMonday() As Integer
    Private patTuesday() As Integer
    Private patWednesDay() As Integer
    Private patThursDay() As Integer
    Private patFriday() As Integer
    Private patSaturday() As Integer
    Private flgShowEachTime As Boolean      '表示中の時　true,
    ''' <summary>
    ''' DtsRec starts as Nothing, and dtsSalaly below is set to Nothing explicitly; each must be
    ''' filled before its Tables are read.
    ''' </summary>
    Private DtsRec As DataSet

    Private selectedSchedDate As DateTime   '選択しているセルのその日付（パターンを入れる時使う）
    ''' <summary>
    ''' Like any String field, this starts as Nothing until assigned.
    ''' </summary>
    Private csv_SqlStr As String            '書き出し時ワークで使う時間帯ごと表示する時のＳＱＬ文
    Private dtsSalaly As DataSet = Nothing  '人件費の計算時利用

    ''' <summary>
    ''' The controls exist only after InitializeComponent returns, so any setup that touches a
    ''' control or grid must come after this call. The binding sources above are already created by
    ''' their field initializers.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the components
        ' throws. components is never assigned in InitializeComponent, so the IsNot Nothing check
        ' keeps this from throwing a null reference.
        Try
            ' AndAlso skips the right side when disposing is False, which is the finalizer path,
            ' where other managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same flag is passed on so the base Form releases its window handle and disposes
            ' its child controls, including the grids created in InitializeComponent.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.lblIndicateDate = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPre = New System.Windows.Forms.Button
        Me.cmbPat = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnDeletePat = New System.Windows.Forms.Button
        Me.btnByHour = New System.Windows.Forms.Button
        Me.btnShouHideEachHour = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbClass = New System.Windows.Forms.ComboBox
        Me.grdEachTime = New PriveDex.ScrollDataGridView
        Me.grdSumType = New PriveDex.ScrollDataGridView
        Me.grdShift = New PriveDex.ScrollDataGridView
        Me.chkEditable = New System.Windows.Forms.CheckBox
        Me.lblTotalSalaly = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnSlalySched = New System.Windows.Forms.Button
        CType(Me.grdEachTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSumType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 260
        Me.Label2.Text = "表示部署選択"
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(93, 6)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(121, 20)
        Me.cmbSection.TabIndex = 259
        '
        'lblIndicateDate
        '
        Me.lblIndicateDate.BackColor = System.Drawing.Color.White
        Me.lblIndicateDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIndicateDate.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblIndicateDate.Location = New System.Drawing.Point(598, 8)
        Me.lblIndicateDate.Name = "lblIndicateDate"
        Me.lblIndicateDate.Size = New System.Drawing.Size(236, 20)
        Me.lblIndicateDate.TabIndex = 263
        Me.lblIndicateDate.Text = "2012年12月12日～2013年12月12日"
        Me.lblIndicateDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.Khaki
        Me.btnNext.Location = New System.Drawing.Point(840, 2)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 31)
        Me.btnNext.TabIndex = 262
        Me.btnNext.Text = "次の締め"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnPre
        '
        Me.btnPre.BackColor = System.Drawing.Color.Khaki
        Me.btnPre.Location = New System.Drawing.Point(504, 2)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(88, 31)
        Me.btnPre.TabIndex = 261
        Me.btnPre.Text = "前の締め"
        Me.btnPre.UseVisualStyleBackColor = False
        '
        'cmbPat
        '
        Me.cmbPat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPat.FormattingEnabled = True
        Me.cmbPat.Location = New System.Drawing.Point(106, 78)
        Me.cmbPat.Name = "cmbPat"
        Me.cmbPat.Size = New System.Drawing.Size(121, 20)
        Me.cmbPat.TabIndex = 264
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 12)
        Me.Label1.TabIndex = 265
        Me.Label1.Text = "選択勤務パターン"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(233, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(398, 12)
        Me.Label3.TabIndex = 266
        Me.Label3.Text = "部署別マスタ設定で登録した勤務パターンを使ってここで登録していくことができます。"
        '
        'btnDeletePat
        '
        Me.btnDeletePat.BackColor = System.Drawing.Color.LightGray
        Me.btnDeletePat.Location = New System.Drawing.Point(648, 78)
        Me.btnDeletePat.Name = "btnDeletePat"
        Me.btnDeletePat.Size = New System.Drawing.Size(75, 23)
        Me.btnDeletePat.TabIndex = 268
        Me.btnDeletePat.Text = "予定削除"
        Me.btnDeletePat.UseVisualStyleBackColor = False
        '
        'btnByHour
        '
        Me.btnByHour.BackColor = System.Drawing.Color.LightSalmon
        Me.btnByHour.Location = New System.Drawing.Point(12, 38)
        Me.btnByHour.Name = "btnByHour"
        Me.btnByHour.Size = New System.Drawing.Size(75, 31)
        Me.btnByHour.TabIndex = 270
        Me.btnByHour.Text = "時間出勤表"
        Me.btnByHour.UseVisualStyleBackColor = False
        '
        'btnShouHideEachHour
        '
        Me.btnShouHideEachHour.BackColor = System.Drawing.Color.LightSalmon
        Me.btnShouHideEachHour.Location = New System.Drawing.Point(93, 38)
        Me.btnShouHideEachHour.Name = "btnShouHideEachHour"
        Me.btnShouHideEachHour.Size = New System.Drawing.Size(108, 31)
        Me.btnShouHideEachHour.TabIndex = 272
        Me.btnShouHideEachHour.Text = "時間別表示切替"
        Me.btnShouHideEachHour.UseVisualStyleBackColor = False
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.LightSalmon
        Me.btnPrint.Location = New System.Drawing.Point(207, 38)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(95, 31)
        Me.btnPrint.TabIndex = 273
        Me.btnPrint.Text = "印刷・CSV"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(232, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 275
        Me.Label4.Text = "表示従業形態"
        '
        'cmbClass
        '
        Me.cmbClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClass.FormattingEnabled = True
        Me.cmbClass.Location = New System.Drawing.Point(315, 6)
        Me.cmbClass.Name = "cmbClass"
        Me.cmbClass.Size = New System.Drawing.Size(121, 20)
        Me.cmbClass.TabIndex = 274
        '
        'grdEachTime
        '
        Me.grdEachTime.AllowUserToAddRows = False
        Me.grdEachTime.AllowUserToDeleteRows = False
        Me.grdEachTime.AllowUserToOrderColumns = True
        Me.grdEachTime.AllowUserToResizeRows = False
        dataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.grdEachTime.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1
        Me.grdEachTime.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEachTime.Location = New System.Drawing.Point(6, 483)
        Me.grdEachTime.Name = "grdEachTime"
        Me.grdEachTime.RowHeadersVisible = False
        Me.grdEachTime.RowTemplate.Height = 21
        Me.grdEachTime.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdEachTime.Size = New System.Drawing.Size(1005, 215)
        Me.grdEachTime.TabIndex = 271
        '
        'grdSumType
        '
        Me.grdSumType.AllowUserToAddRows = False
        Me.grdSumType.AllowUserToDeleteRows = False
        Me.grdSumType.AllowUserToOrderColumns = True
        Me.grdSumType.AllowUserToResizeRows = False
        dataGridViewCellStyle2.BackColor = System.Drawing.Color.Azure
        Me.grdSumType.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2
        Me.grdSumType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdSumType.Location = New System.Drawing.Point(897, 104)
        Me.grdSumType.Name = "grdSumType"
        Me.grdSumType.RowHeadersVisible = False
        Me.grdSumType.RowTemplate.Height = 21
        Me.grdSumType.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.grdSumType.Size = New System.Drawing.Size(114, 381)
        Me.grdSumType.TabIndex = 269
        '
        'grdShift
        '
        Me.grdShift.AllowUserToAddRows = False
        Me.grdShift.AllowUserToDeleteRows = False
        Me.grdShift.AllowUserToOrderColumns = True
        Me.grdShift.AllowUserToResizeRows = False
        dataGridViewCellStyle3.BackColor = System.Drawing.Color.Azure
        Me.grdShift.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle3
        Me.grdShift.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdShift.Location = New System.Drawing.Point(6, 104)
        Me.grdShift.Name = "grdShift"
        Me.grdShift.ReadOnly = True
        Me.grdShift.RowHeadersVisible = False
        Me.grdShift.RowTemplate.Height = 21
        Me.grdShift.Size = New System.Drawing.Size(892, 381)
        Me.grdShift.TabIndex = 267
        '
        'chkEditable
        '
        Me.chkEditable.AutoSize = True
        Me.chkEditable.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkEditable.Location = New System.Drawing.Point(741, 78)
        Me.chkEditable.Name = "chkEditable"
        Me.chkEditable.Size = New System.Drawing.Size(130, 20)
        Me.chkEditable.TabIndex = 276
        Me.chkEditable.Text = "編集状態にする"
        Me.chkEditable.UseVisualStyleBackColor = True
        '
        'lblTotalSalaly
        '
        Me.lblTotalSalaly.BackColor = System.Drawing.Color.Snow
        Me.lblTotalSalaly.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalSalaly.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTotalSalaly.Location = New System.Drawing.Point(406, 40)
        Me.lblTotalSalaly.Name = "lblTotalSalaly"
        Me.lblTotalSalaly.Size = New System.Drawing.Size(129, 23)
        Me.lblTotalSalaly.TabIndex = 277
        Me.lblTotalSalaly.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(328, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 23)
        Me.Label6.TabIndex = 278
        Me.Label6.Text = "予定人件費"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSlalySched
        '
        Me.btnSlalySched.BackColor = System.Drawing.Color.LightSalmon
        Me.btnSlalySched.Location = New System.Drawing.Point(541, 36)
        Me.btnSlalySched.Name = "btnSlalySched"
        Me.btnSlalySched.Size = New System.Drawing.Size(75, 31)
        Me.btnSlalySched.TabIndex = 279
        Me.btnSlalySched.Text = "人件費詳細"
        Me.btnSlalySched.UseVisualStyleBackColor = False
        '
        'frmSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.ClientSize = New System.Drawing.Size(1016, 704)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSlalySched)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblTotalSalaly)
        Me.Controls.Add(Me.chkEditable)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbClass)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnShouHideEachHour)
        Me.Controls.Add(Me.grdEachTime)
        Me.Controls.Add(Me.btnByHour)
        Me.Controls.Add(Me.grdSumType)
        Me.Controls.Add(Me.btnDeletePat)
        Me.Controls.Add(Me.grdShift)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbPat)
        Me.Controls.Add(Me.lblIndicateDate)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPre)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSection)
        Me.MinimumSize = New System.Drawing.Size(1024, 200)
        Me.Name = "frmSchedule"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "勤務予定表"
        CType(Me.grdEachTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSumType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' These fields must stay WithEvents: a Handles clause only binds to a WithEvents field.
    ''' Renaming a control here also means renaming it in every Handles clause for it.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' cmbSection, cmbPat and cmbClass all use DropDownList style in InitializeComponent, so the
    ''' user can only pick an existing item and cannot type free text.
    ''' </summary>
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
    Friend WithEvents lblIndicateDate As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents cmbPat As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Only grdShift is set ReadOnly in InitializeComponent; all three grids forbid adding rows,
    ''' deleting rows and resizing rows.
    ''' </summary>
    Friend WithEvents grdShift As PriveDex.ScrollDataGridView
    Friend WithEvents btnDeletePat As System.Windows.Forms.Button
    ''' <summary>
    ''' grdSumType scrolls only horizontally and grdEachTime only vertically, as set in
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents grdSumType As PriveDex.ScrollDataGridView
    Friend WithEvents btnByHour As System.Windows.Forms.Button
    Friend WithEvents grdEachTime As PriveDex.ScrollDataGridView
    Friend WithEvents btnShouHideEachHour As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbClass As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Checked is not set in InitializeComponent, so the box starts unchecked.
    ''' </summary>
    Friend WithEvents chkEditable As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' InitializeComponent sets no Text on this label, so it starts empty until code fills it.
    ''' </summary>
    Friend WithEvents lblTotalSalaly As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnSlalySched As System.Windows.Forms.Button
End Class
