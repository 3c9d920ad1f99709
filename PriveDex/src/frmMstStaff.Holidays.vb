' Saves edits to a staff member's time-band surcharge grid straight to the data_TimeBand table,
' and marks btnUpdate red when other staff fields change. The grid handler builds an UPDATE from
' the edited cell, the active Saturday or holiday tab and the selected staff, then runs it on a
' provider chosen by DBType. Changing tabs reloads the grid through indicateHolydayTable. While
' flgHyouji or flgHJ is True, the handlers leave the database and button untouched; the
' value-change handler checks only flgHyouji.
Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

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
        Dim DispM As String
        Dim ComVal As String
        Dim DtSorce As DataTable
        Dim float As Boolean
        Dim underPeriodDo As Boolean '小数点の是非
        Dim kirisute As Boolean '切り捨てor四捨五入
        Dim addDoller As Boolean

    End Structure
    ''' <summary>St_InCode.Type の値</summary>
    Private Const INDICATE_STRING As Integer = 0
    Private Const INDICATE_CHECK As Integer = 1
    Private Const INDICATE_COMBO As Integer = 2

    Private Sub gridHolyday_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridHolyday.CellValueChanged

        ' While flgHyouji is True, the handler returns before any database work, so value changes
        ' made in that state are not saved.
        If flgHyouji = True Then
            Exit Sub


        End If
        Dim flgNum As String
        flgNum = ""
        Dim tmpName, tmpSQL As String
        Dim cmd, con As Object

        tmpName = ""

        ' Only the upPat and upValue columns map to a database column. For any other column,
        ' tmpName stays empty and nothing is written.
        Select Case e.ColumnIndex

            Case gridHolyday.Columns("upPat").Index
                ' Tab index 0 selects the Saturday columns and any other tab the holiday columns;
                ' editing upValue on tab 0, for example, updates SaturdayUpValue.
                If tabHolydayPat.SelectedIndex = 0 Then
                    tmpName = "SaturdayUpPat"
                Else
                    tmpName = "holydayUpPat"
                End If
                Try
                    ' The row is the edited cell's. Val keeps the leading number, so "12abc"
                    ' stores 12; if reading the cell throws, 0 is stored.
                    flgNum = Val(gridHolyday.Item("upPat", e.RowIndex).Value)
                Catch ex As Exception
                    flgNum = "0"

                End Try

            Case gridHolyday.Columns("upValue").Index
                If tabHolydayPat.SelectedIndex = 0 Then
                    tmpName = "SaturdayUpValue"
                Else
                    tmpName = "holydayUpValue"
                End If
                Try
                    flgNum = Val(gridHolyday.Item("upValue", e.RowIndex).Value)
                Catch ex As Exception
                    flgNum = "0"

                End Try


        End Select

        If tmpName <> "" Then
            ' For example, upPat 12 on tab 0, startTime 540 and staff item 3 give: UPDATE
            ' data_TimeBand SET SaturdayUpPat = '12' WHERE startTime = 540 AND StaffID = 3. The
            ' value is quoted, while the keys are not; lstStaff needs a selected item.
            tmpSQL = "UPDATE data_TimeBand SET " & tmpName & " = '" & flgNum & "'"
            tmpSQL = tmpSQL & " WHERE startTime = " & gridHolyday.Item("startTime", e.RowIndex).Value.ToString
            tmpSQL = tmpSQL & " AND StaffID = " & lstStaff.SelectedItem.itemdata.ToString


            ' con and cmd are late-bound Objects, so the same Open, ExecuteNonQuery and Close
            ' calls work for whichever provider DBType picks.
            Select Case DBType
                Case DBTypes.SQLite
                    con = New SQLite.SQLiteConnection
                Case DBTypes.Access
                    con = New OleDb.OleDbConnection
                Case Else
                    con = New SqlClient.SqlConnection
            End Select

            With con
                .ConnectionString = pbl_strConnectionString
                .Open()

            End With
            Select Case DBType
                Case DBTypes.SQLite
                    cmd = New SQLite.SQLiteCommand(tmpSQL, con)
                Case DBTypes.Access
                    cmd = New OleDb.OleDbCommand(tmpSQL, con)
                Case Else
                    cmd = New SqlClient.SqlCommand(tmpSQL, con)
            End Select

            ' Only the execute is guarded: on failure a message asks the user to enter the value
            ' again, and the connection is still closed afterwards.
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("文字数オーバーか何かの理由で更新されませんでした。再度記載をお願いします")

            End Try
            con.Close()
        End If

    End Sub

    Private Sub txtPass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPass.TextChanged
        If flgHyouji = False And flgHJ = False Then
            btnUpdate.BackColor = Color.Red

        End If
    End Sub

    Private Sub tabHolydayPat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabHolydayPat.SelectedIndexChanged
        ' Reloading is skipped while either flag is set, so the grid is rebuilt only for tab
        ' changes made outside those states.
        If flgHJ = True Or flgHyouji = True Then
            Exit Sub


        End If

        indicateHolydayTable()
    End Sub


    Private Sub chkUpNormal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpNormal.CheckedChanged
        If flgHyouji = False And flgHJ = False Then
            btnUpdate.BackColor = Color.Red

        End If
    End Sub

End Class
