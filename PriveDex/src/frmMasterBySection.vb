' Designer-side part of a partial form class that declares the form's labels, group boxes, radio
' buttons, check boxes, numeric up-downs, close button and tooltip as WithEvents fields. The
' constructor creates them through InitializeComponent, and Dispose releases the component
' container before the base form tears down.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMasterBySection
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the assembly reach these controls, and WithEvents lets methods
    ''' bind to their events with Handles clauses.
    ''' </summary>
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoBaseHowToCalc2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBaseHowToCalc1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBaseHowToCalc3 As System.Windows.Forms.RadioButton
    Friend WithEvents chkINCut As System.Windows.Forms.CheckBox
    Friend WithEvents grpCutIn As System.Windows.Forms.GroupBox
    Friend WithEvents nudInCutMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudInCutHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents chkOutCut As System.Windows.Forms.CheckBox
    Friend WithEvents grpOutCut As System.Windows.Forms.GroupBox
    Friend WithEvents nudOutCutMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOutCutHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents chkOutCutByShift As System.Windows.Forms.CheckBox
    Friend WithEvents chkInCutByShit As System.Windows.Forms.CheckBox
    Friend WithEvents btnMoreClose As System.Windows.Forms.Button
    Friend WithEvents lblSecondDay As System.Windows.Forms.Label
    Friend WithEvents chkDoCalcTax As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents nudCloseTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents chkEveryMarume As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim is Private and starts as False until code sets it.
    ''' </summary>
    Dim Indicating As Boolean

    ''' <summary>
    ''' InitializeComponent must run first, because every control field above stays Nothing until it
    ''' does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, where other managed
            ' objects must not be touched. The Nothing check covers a form that never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
