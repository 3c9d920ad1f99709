' Declares the main window's controls and private state as part of a partial Windows Forms class,
' and handles its construction and disposal. Controls are held in WithEvents fields so that
' handlers in the class can bind to them with Handles clauses. The constructor must build the
' controls before anything touches them. Dispose releases the designer's component container
' before the base form cleans up.
Imports PriveDex.clsConst
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Net.Sockets
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region " Wind Api "

#End Region

#Region "フィールド"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '****************************
    'グローバル
    '****************************
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    
    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves any Handles-bound
    ''' handlers to that control.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblOffline As System.Windows.Forms.Label
    Friend WithEvents picUpdateDisbled As System.Windows.Forms.PictureBox
    Friend WithEvents picUpdate As System.Windows.Forms.PictureBox
    Friend WithEvents lblUpdate As System.Windows.Forms.Label

    '****************************
    'モジュールレベル
    '****************************
    Private selectedSectionID As Integer
    ''' <summary>
    ''' Both selection IDs are Integer fields, so they read as 0 until code assigns them.
    ''' </summary>
    Private selectedStaffID As Integer

    '****************************
    'パブリック
    '****************************
    Public pbl_clsErr As New clsError

    '****************************
    'プライベート
    '****************************
    Private prv_clsRdf As New clsRdf
    ''' <summary>
    ''' Unlike prv_clsRdf, which is created along with the form, this field stays Nothing until
    ''' assigned, so uses need a Nothing check.
    ''' </summary>
    Private prv_frmInfo As info
    ''' <summary>
    ''' Both flags start False.
    ''' </summary>
    Private blnIsUpdateRequired As Boolean = False
    Private blnIsInformationExists As Boolean = False

    '****************************ステータスバー表示
    Private prv_intInfoLocationX As Integer
    ''' <summary>
    ''' These coordinates default to 0 until set.
    ''' </summary>
    Private prv_intInfoLocationY As Integer

	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents grpBasicSetUp As System.Windows.Forms.GroupBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents Button3 As System.Windows.Forms.Button
	Friend WithEvents Button4 As System.Windows.Forms.Button
	Friend WithEvents Button5 As System.Windows.Forms.Button
	Friend WithEvents Button6 As System.Windows.Forms.Button
	Friend WithEvents grpDailySetUp As System.Windows.Forms.GroupBox
	Friend WithEvents grpData As System.Windows.Forms.GroupBox
	Friend WithEvents Button7 As System.Windows.Forms.Button
	Friend WithEvents btnSaralyList As System.Windows.Forms.Button
	Friend WithEvents lstStaff As System.Windows.Forms.ListBox
	Friend WithEvents btnTodayStaff As System.Windows.Forms.Button
	Friend WithEvents btnCheckCard As System.Windows.Forms.Button
	Friend WithEvents Button11 As System.Windows.Forms.Button
	Friend WithEvents Button12 As System.Windows.Forms.Button
	Friend WithEvents Button13 As System.Windows.Forms.Button
	Friend WithEvents grpDataSetUp As System.Windows.Forms.GroupBox
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
	Friend WithEvents lblTime As System.Windows.Forms.Label
	Friend WithEvents lblDate As System.Windows.Forms.Label
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents btnRecordStart As System.Windows.Forms.Button
	Friend WithEvents btnRecordEnd As System.Windows.Forms.Button
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents btnGetOldData As System.Windows.Forms.Button
	Friend WithEvents Button8 As System.Windows.Forms.Button
	Friend WithEvents btnMkDataForChild As System.Windows.Forms.Button
	Friend WithEvents btnGetFromChild As System.Windows.Forms.Button
	Friend WithEvents linkChildDownlod As System.Windows.Forms.LinkLabel
	Friend WithEvents linkHowTo As System.Windows.Forms.LinkLabel
	Friend WithEvents Button10 As System.Windows.Forms.Button
	Friend WithEvents lstUpdate As System.Windows.Forms.ListBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents pnlMenu As System.Windows.Forms.Panel
	Friend WithEvents pnlUpdate As System.Windows.Forms.Panel
	Friend WithEvents pnlSetTime As System.Windows.Forms.Panel

	''' <summary>
	''' Both values default to 0.
	''' </summary>
	Private getRecValue As Integer
	Private intChangeDate As Integer

	''' <summary>
	''' At class level, Dim is Private. These arrays stay Nothing until assigned, so indexing them
	''' or reading their Length before then throws NullReferenceException.
	''' </summary>
	Dim SectionNames() As String
	Dim SecIDs() As Integer
	Dim ClassifyIDs() As Integer '正社員 | 時給 | 分刻み
	Dim WorkPatIDs() As Integer
	Dim StaffIDs() As Integer
#End Region

	''' <summary>
	''' InitializeComponent creates and lays out the controls. Any setup code added here must come
	''' after that call, or it will reach controls that are still Nothing.
	''' </summary>
	Public Sub New()
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' The components container is released only on an explicit Dispose. When disposing is
		' False, other managed objects may already be finalized and must not be touched.
		If disposing Then
			' The components field stays Nothing if the designer created nothing that needs the
			' container.
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' The base call runs on both paths, so the form's own resources are released even when
		' components is Nothing.
		MyBase.Dispose(disposing)
	End Sub

End Class
