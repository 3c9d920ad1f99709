' Holds the state of a Windows Forms time card window: the date being shown, closing-day rows,
' midnight, rounding and cut options, holiday, Saturday and overtime premiums, salary inputs, the
' staff being paid, and three binding sources. The constructor builds the designer controls, and
' disposal releases the component container before the base form.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'adapterのバッファ

    '表示対象の日付
    Dim indicateData As Date
    Dim indicateDateNo As Integer
    ''''締日の設定''''''''''''''
    Dim ClosingDate As Integer '集計期間の最終日、27とか
    ''' <summary>
    ''' Nothing until rows are assigned, so any reader must check it before indexing.
    ''' </summary>
    Dim DrCloseDay() As DataRow

    '深夜時間
    Dim MidnightHour As Integer
    Dim doCalcTax As Boolean
    Dim marumePat As Integer
    Dim doCutStt As Boolean
    Dim doCutEnd As Boolean
    Dim cutSttTime As Date
    ''' <summary>
    ''' Date fields start at Date.MinValue and the Boolean switches above start False until set.
    ''' </summary>
    Dim cutEndTime As Date
    '予定が入っていたらカットする
    Dim doCutSttBySched As Boolean
    Dim doCutEndBySched As Boolean
    '強制休憩を入れる(１時間ごと)
    Dim doKyukeiEveryRound As Boolean

    '新メニューの休日割増
    Dim useDetailUpPat As Boolean '詳細割増するか
    Dim upNomalDayWithHoliday As Integer '休日割増対象の基本日数
    Dim sectionUpNomalDayWithHoliday As Integer
    Dim holydayUpPatSec As Integer '単独休日
    Dim holydayUpValueSec As Double

    Dim saturdayUpPatSec As Integer '土曜割増
    Dim saturdayUpValueSec As Double

    '残業判定
    Dim zangyouJudgeTime As Integer
    Dim zangyouUpPat As Integer
    Dim zangyouUpValue As Double

    '給与計算
    Dim lastDay As Date
    Dim payDay As Integer
    Dim SaralyType As Integer '月給 ０ 時給　１
    Dim SinkokuType As Integer '0:普通 1:扶養扱い 2:保険扱い
    Dim FuyouSuu As Integer
    Dim UseStaffTimeZone As Boolean '個人時給を使用するか
    Dim baseJikyuu As Integer

    Dim NoZoneUp As Boolean '社員区分によって有効
    Dim NoHolydayUp As Boolean

    '変更日
    Dim intChangeDate As Integer

    ''' <summary>
    ''' The array starts as Nothing and staffSaralySuu starts at 0, so the count must be kept in
    ''' step with the array whenever it is resized.
    ''' </summary>
    Dim staffSaraly() As staff_Saraly '給与計算対象者
    Dim staffSaralySuu As Integer '人数


    '表示するインコード
    Dim flgHyouji As Boolean

    Dim cls_timeCard As clsTimeCard

    Dim selectedRecID As Integer '選択されているタイムカードの通し番号
    Dim fromRecalc As Boolean
    Dim flgSaralyMeisaiAru As Boolean

    Dim intKoutuuhi As Integer

    Dim HyoujiItem() As St_InCode
    Dim HyoujiItemSuu As Integer

    ''' <summary>
    ''' Field initializers run before the constructor body, so these sources exist when
    ''' InitializeComponent runs.
    ''' </summary>
    Dim bindingSourceTimeZone As New BindingSource
    Dim bindingSourceTeate As New BindingSource
    Dim bindingSourceKoujo As New BindingSource

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' Containers are touched only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
