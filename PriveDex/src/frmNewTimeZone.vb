' Dialog for adding a time band. OK rejects a start time that already exists in data_TimeBand for
' the selected staff or, failing that, the section. The caller sets
' selectedSectionID/selectedStaffID before showing it and reads addCancel after it closes.
Imports System.Data

Public Class frmNewTimeZone

    '閉じるときの状態確認用
    Public addCancel As Boolean			'キャンセルの時はTrue

    Public selectedSectionID As Integer
    Public selectedStaffID  As Integer

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sql As String = "SELECT * FROM data_TimeBand"

        ' A staff ID of zero means no staff member is chosen, so the check is scoped to the
        ' section instead.
        If selectedStaffID = 0 Then
            sql &= " WHERE SectionID = " & selectedSectionID.ToString
        Else
            sql &= " WHERE StaffID = " & selectedStaffID.ToString
        End If

        ' Start time is compared as minutes since midnight, e.g. 9:30 gives 9*60+30 = 570.
        sql &= " AND startTime = " & (nudSttHour.Value * 60 + nudSttMinute.Value).ToString

        '読込
        Dim cn, dr, cm As Object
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
                cm = New SQLite.SQLiteCommand(sql, cn)
            Case DBTypes.Access
                cm = New OleDb.OleDbCommand(sql, cn)
            Case Else
                cm = New SqlClient.SqlCommand(sql, cn)
        End Select

        dr = cm.ExecuteReader
        ' Only existence matters, so the reader is closed right after reading HasRows.
        Dim rowExist As Boolean = dr.hasrows
        dr.close()
        cn.close()

        If rowExist Then
            MsgBox("同じ開始時間が既に登録されています。")
            Exit Sub
        End If

        ' addCancel is cleared only when no duplicate was found; on a duplicate the form stays
        ' open.
        addCancel = False

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        addCancel = True
        Me.Close()
    End Sub

    Private Sub frmNewTimeZone_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cmbUpPat.Items.Add("パーセント")
        cmbUpPat.Items.Add("時給アップ(円)")
        cmbUpPat.SelectedIndex = 0


    End Sub
End Class
