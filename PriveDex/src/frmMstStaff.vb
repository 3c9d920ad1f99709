' Declares the designer-managed half of a Windows Forms staff-master form: its control fields, the
' disposal of its component container, a constructor, and private state for the rest of the
' partial class. Six BindingSource fields are created with each instance, so they exist before the
' constructor body runs. A group of DataSet and DataTable fields holds lookup data, and their
' summaries describe it as combo-box items such as pay type, gender and eto. None of the lookup
' fields or flags is assigned here, so they start as Nothing, False or zero.
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.SqlServer



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws, so the
        ' form's own handle and child controls are still released.
        Try
            ' The container is released only on an explicit Dispose call (disposing True), not
            ' from a finalizer; the Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing the same flag lets the base Form apply the same distinction between explicit
            ' disposal and finalization.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents cmbEto As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Every control field here is declared WithEvents, so Handles clauses anywhere in the partial
    ''' class can bind to its events.
    ''' </summary>
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents dtpInDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtTel As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtBuilding As System.Windows.Forms.TextBox
    Friend WithEvents dtpBirthDay As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPost As System.Windows.Forms.TextBox
    Friend WithEvents txtPref As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' Two parallel address field sets are declared, one with txtPost, txtPref, txtCity, txtAddress
    ''' and txtBuilding, the other with txtTelPost, txtTellPref, txtTellCity, txtTellAddress and
    ''' txtTellBuilding, each set with its own button; the names stand as written.
    ''' </summary>
    Friend WithEvents btnPost As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBikou As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtTellBikou As System.Windows.Forms.TextBox
    Friend WithEvents txtTellTel As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtTellBuilding As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtTellAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtTellCity As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtTelPost As System.Windows.Forms.TextBox
    Friend WithEvents txtTellPref As System.Windows.Forms.TextBox
    Friend WithEvents btnTellPost As System.Windows.Forms.Button
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnButtom As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnTop As System.Windows.Forms.Button
    Friend WithEvents txtKana As System.Windows.Forms.TextBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents btnDeleteStaff As System.Windows.Forms.Button
    Friend WithEvents lstStaff As System.Windows.Forms.ListBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents chkUseStaffTimeZone As System.Windows.Forms.CheckBox
    Friend WithEvents grpStaffHolyday As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' gridHolyday and gridTimeZone are typed as PriveDex.ScrollDataGridView rather than the stock
    ''' DataGridView, so any code that assigns or casts them must use that type.
    ''' </summary>
    Friend WithEvents gridHolyday As PriveDex.ScrollDataGridView
    Friend WithEvents tabHolydayPat As System.Windows.Forms.TabControl
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents grpStaffTimeZone As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeleteTimeZone As System.Windows.Forms.Button
    Friend WithEvents btnAddTimeZone As System.Windows.Forms.Button
    Friend WithEvents gridTimeZone As PriveDex.ScrollDataGridView
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents pnlBaseJikyuu As System.Windows.Forms.Panel
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    ''' <summary>
    ''' A NumericUpDown exposes its Value as Decimal, so code that reads the base rate works with a
    ''' Decimal rather than an Integer.
    ''' </summary>
    Friend WithEvents nudBaseJikyuu As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents chkUpNormal As System.Windows.Forms.CheckBox
    Friend WithEvents Label54 As System.Windows.Forms.Label

#Region "宣言"

#Region "フォーム操作用"
    ''' <summary>
    ''' Each BindingSource is built by a field initializer, which in Visual Basic runs after the
    ''' base constructor and before the rest of New, so InitializeComponent and later binding code
    ''' find a non-Nothing instance.
    ''' </summary>
    Private bindingSource As BindingSource = New BindingSource()

    Private bindingSourceSalary As BindingSource = New BindingSource()

    Private bindingSourceTeate As BindingSource = New BindingSource()

    Private bindingSourceKoujo As BindingSource = New BindingSource()

    Private bindingSourceTimeZone As BindingSource = New BindingSource()

    Private bindingSourceHoliday As BindingSource = New BindingSource()

    ''' <summary>表示対象として選択したコード</summary>
    Private flgHyouji As Boolean
    ''' <summary>
    ''' deleteRowNo and GrdRead have no initializer, so they start at 0 and False.
    ''' </summary>
    Private deleteRowNo As Integer

    Private GrdRead As Boolean

    ''' <summary>
    ''' HyoujiItem is declared without bounds, so it is Nothing until it is dimensioned, and
    ''' indexing it before then fails; HyoujiItemSuu is a separate count that is not tied to the
    ''' array's length.
    ''' </summary>
    Private HyoujiItem() As St_InCode
    Private HyoujiItemSuu As Integer
    ''' <summary>各コンボボックスの項目内容</summary>
    Private classData As DataSet
    ''' <summary>月給・日給・時給のデータテーブル</summary>
    Private sTypeData As DataTable
    ''' <summary>融通のあり・無しのデータテーブル</summary>
    Private tTypeData As DataTable
    ''' <summary>計算単位のデータテーブル</summary>
    Private workPatData As DataSet
    ''' <summary>通勤手段データテーブル</summary>
    Private howToComeTable As DataTable
    ''' <summary>性別のデータテーブル</summary>
    Private sexTable As DataTable
    ''' <summary>干支のデータテーブル</summary>
    Private etoTable As DataTable
    ''' <summary>
    ''' upPatData has no summary, unlike the tables above it; like them, it is a DataTable field
    ''' that starts as Nothing.
    ''' </summary>
    Private upPatData As DataTable
#End Region

#End Region

    ''' <summary>
    ''' The constructor only calls InitializeComponent, and by that point the BindingSource
    ''' initializers have already run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
