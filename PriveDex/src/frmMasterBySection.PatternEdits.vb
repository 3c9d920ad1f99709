' Event handlers on the section master form turn btnUpdatePat red when a pattern editing field
' changes, marking edits to the pattern that are not yet applied. Each handler uses the same
' guard: nothing happens while Me.Indicating or mdlStd.flgHJ is True. The four hour fields and the
' symbol combo also need a row selected in lstPat. None of these handlers restores the button
' colour, so once it is set red it stays red as far as this code goes.
Option Strict Off
Option Explicit On

Imports PriveDex.clsDB
Imports PriveDex.clsData
Imports PriveDex.clsPaternDetail

Partial Public Class frmMasterBySection
    Inherits System.Windows.Forms.Form

    ''' ------------------------------------------------------------
    ''' <summary>
    ''' 時：未解決の為、更新時刻変更実装30
    ''' </summary>
    ''' -------------------------------------------------------------
    Private Sub nudEndHour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudEndHour.ValueChanged
        ' VB's And evaluates all three operands without short-circuiting. The button turns red
        ' only when both flags are False and SelectedIndex is 0 or more. With no pattern selected
        ' (-1), changing the end hour leaves the colour as it was.
        If Not Me.Indicating And Not mdlStd.flgHJ And lstPat.SelectedIndex >= 0 Then
            btnUpdatePat.BackColor = Color.Red
        End If
    End Sub

    ''' ------------------------------------------------------------
    ''' <summary>
    ''' 時：未解決の為、更新時刻変更実装30
    ''' </summary>
    ''' -------------------------------------------------------------
    Private Sub nudInHour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudInHour.ValueChanged
        ' Same guard as the end hour: a change to the in hour is flagged only with a pattern
        ' selected and both flags False.
        If Not Me.Indicating And Not mdlStd.flgHJ And lstPat.SelectedIndex >= 0 Then
            btnUpdatePat.BackColor = Color.Red
        End If
    End Sub

    ''' ------------------------------------------------------------
    ''' <summary>
    ''' 時：未解決の為、更新時刻変更実装30
    ''' </summary>
    ''' -------------------------------------------------------------
    Private Sub nudOutHour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudOutHour.ValueChanged
        ' The out hour uses the identical three-part guard.
        If Not Me.Indicating And Not mdlStd.flgHJ And lstPat.SelectedIndex >= 0 Then
            btnUpdatePat.BackColor = Color.Red
        End If
    End Sub

    ''' ------------------------------------------------------------
    ''' <summary>
    ''' 時：未解決の為、更新時刻変更実装30
    ''' </summary>
    ''' -------------------------------------------------------------
    Private Sub nudSttHour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSttHour.ValueChanged
        ' The start hour also needs a selected lstPat row before it turns the button red.
        If Not Me.Indicating And Not mdlStd.flgHJ And lstPat.SelectedIndex >= 0 Then
            btnUpdatePat.BackColor = Color.Red
        End If
    End Sub

    ''' ------------------------------------------------------------
    ''' <summary>
    ''' 時：未解決の為、更新時刻変更実装30
    ''' </summary>
    ''' -------------------------------------------------------------
    Private Sub cmbSymbolPat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSymbolPat.SelectedIndexChanged
        ' A new symbol selection is treated like an hour change and needs a selected pattern.
        If Not Me.Indicating And Not mdlStd.flgHJ And lstPat.SelectedIndex >= 0 Then
            btnUpdatePat.BackColor = Color.Red
        End If
    End Sub

    ''' ------------------------------------------------------------
    ''' <summary>
    ''' 時：未解決の為、更新時刻変更実装30
    ''' </summary>
    ''' -------------------------------------------------------------
    Private Sub txtRyakugoPat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRyakugoPat.TextChanged
        ' Unlike the hour and symbol handlers, this guard has no lstPat check. Editing the
        ' abbreviation text turns the button red even when SelectedIndex is -1.
        If Not Me.Indicating And Not mdlStd.flgHJ Then
            btnUpdatePat.BackColor = Color.Red
        End If
    End Sub

    ''' ------------------------------------------------------------
    ''' <summary>
    ''' 時：未解決の為、更新時刻変更実装30
    ''' </summary>
    ''' -------------------------------------------------------------
    Private Sub nudEndMinute_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudEndMinute.ValueChanged
        ' Same two-flag guard without the selection check. The end minute is the only minute field
        ' handled here.
        If Not Me.Indicating And Not mdlStd.flgHJ Then
            btnUpdatePat.BackColor = Color.Red
        End If
    End Sub

End Class
