' Handles three jobs for the staff master form: filling the emergency-contact address from a
' postal-code table, turning btnUpdate red when any edit control changes, and moving the selected
' staff member to the top or bottom of the sort order. Each database routine chooses SQLite, OleDb
' (Access) or SqlClient classes from DBType, opens a connection with pbl_strConnectionString, and
' works through late-bound Object variables so that one body of code serves all three providers.
' The change handlers share one rule: flgHyouji and flgHJ must both be False before the button is
' marked. Reordering writes an extreme sortOrder for the chosen row, reads every StaffID back in
' sortOrder order, renumbers them 1..n, and then refills lstStaff through listSet.
Imports System.Data.OleDb

Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form


#Region "郵便番号セットイベント"
    'データベースの郵便番号を使って住所を入力する
    Private Sub getAddress2()
        ' Declared as Object so the members called later (ConnectionString, Open, Close) bind at
        ' run time on whichever provider class is created below; this late binding needs Option
        ' Strict Off.
        Dim CONtmp As Object
        ' Only SQLite and Access are named here, so any other DBType value falls through to SQL
        ' Server.
        Select Case DBType
            Case DBTypes.SQLite
                CONtmp = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                CONtmp = New OleDbConnection
            Case Else
                CONtmp = New System.Data.SqlClient.SqlConnection
        End Select
        CONtmp.ConnectionString = pbl_strConnectionString
        CONtmp.Open()

        Dim CMDtmp As Object
        Dim RDOtmp As Object
        Dim strzipNum As String
        'ハイフンなし
        strzipNum = Trim(txtTelPost.Text)
        ' Only hyphens are removed, after trimming the ends: "123-4567" becomes "1234567", which
        ' is compared with the 郵便番号7 column. Any other separator, such as a space or a full-width
        ' hyphen, stays in the string and will not match.
        strzipNum = strzipNum.Replace("-", "")

        Dim strSQL As String
        ' The postal code goes in as a parameter, not as concatenated text. OleDb binds parameters
        ' by position, so the @zip name only matters for the other two providers; with a single
        ' parameter the result is the same for all three.
        strSQL = "SELECT 都道府県名,市区町村名,町域名 FROM ZipCode WHERE 郵便番号7 = @zip;"

        Select Case DBType
            Case DBTypes.SQLite
                CMDtmp = New System.Data.SQLite.SQLiteCommand(strSQL, CONtmp)
            Case DBTypes.Access
                CMDtmp = New OleDbCommand(strSQL, CONtmp)
            Case Else
                CMDtmp = New System.Data.SqlClient.SqlCommand(strSQL, CONtmp)
        End Select
        ' The value is passed as a String, so it is matched against the stored code as text.
        CMDtmp.Parameters.AddWithValue("@zip", strzipNum)

        RDOtmp = CMDtmp.ExecuteReader()
        ' Only the first matching row is used. When nothing matches, the three address boxes keep
        ' their current text and the user gets no message.
        If RDOtmp.Read = True Then
            txtTellPref.Text = RDOtmp.Item("都道府県名")
            ' City and town values are converted to strings and trimmed; the prefecture value is
            ' assigned as returned.
            txtTellCity.Text = RDOtmp.Item("市区町村名").ToString.Trim
            txtTellAddress.Text = RDOtmp.Item("町域名").ToString.Trim
        End If
        ' The reader is closed before the connection, which the providers require while a reader
        ' is still open on it.
        RDOtmp.Close()
        CONtmp.Close()
    End Sub
#End Region


#Region "変更時色刺しイベント"
    ''' <summary>
    ''' Every handler in this region follows one pattern: btnUpdate turns red as an unsaved-change
    ''' marker, but only when both flgHyouji and flgHJ are False. Code that fills the controls while
    ''' either flag is True leaves the color alone. Nothing in these handlers sets the color back.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtKana_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKana.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub chkNotIndicate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotIndicate.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbClassify_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbClassify.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub rdoSalaryType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSalaryType1.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If

        ' sender is late-bound, so .checked resolves at run time to the radio button's Checked
        ' property. Unchecking this button also raises CheckedChanged, which is why pnlBaseJikyuu
        ' is shown again whenever another salary type is chosen.
        If sender.checked = True Then
            lblSalaryType.Text = "時給履歴"
            ' The panel is hidden only for the first salary type; the handlers for types 2 and 3
            ' change the label but never touch the panel.
            pnlBaseJikyuu.Visible = False

        Else
            pnlBaseJikyuu.Visible = True

        End If
    End Sub
    Private Sub rdoSalaryType2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSalaryType2.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
        ' The label is set only when this button becomes checked. The unchecked event that fires
        ' on the button being left is ignored, so the label always reflects the newly selected
        ' type.
        If sender.checked = True Then
            lblSalaryType.Text = "日給履歴"
        End If
    End Sub
    Private Sub rdoSalaryType3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSalaryType3.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
        ' Same pattern as type 2, with the monthly label.
        If sender.checked = True Then
            lblSalaryType.Text = "月給履歴"
        End If
    End Sub
    Private Sub rdoTaxType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTaxType1.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub rdoTaxType2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTaxType2.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub nudFuyou_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudFuyou.ValueChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbSunday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSunday.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbMonday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMonday.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbTuesday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTuesday.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbWednesday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWednesday.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbThursday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbThursday.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbFriday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFriday.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbSaturday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSaturday.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbTuukinType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTuukinType.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub nudSyoyouHour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSyoyouHour.ValueChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub nudSyoyouMinute_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSyoyouMinute.ValueChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtStation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStation.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtKeiro_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKeiro.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub dtpInDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpInDate.ValueChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub dtpBirthDay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpBirthDay.ValueChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub cmbEto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEto.SelectedIndexChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub rdoSex1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSex1.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub rdoSex2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSex2.CheckedChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtTel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTel.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtMobile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMobile.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtPost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPost.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtPref_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPref.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtCity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCity.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtBuilding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBuilding.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtBikou_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBikou.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub

    ''緊急連絡先
    Private Sub txtTellTel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTellTel.TextChanged
        ' Emergency-contact fields follow the same marking rule. A change to txtTelPost only marks
        ' the button here; the address lookup in getAddress2 runs only when that method is called.
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtTelPost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTelPost.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtTellPref_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTellPref.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtTellCity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTellCity.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtTellAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTellAddress.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtTellBuilding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTellBuilding.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub
    Private Sub txtTellBikou_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTellBikou.TextChanged
        If Not flgHyouji And Not flgHJ Then
            btnUpdate.BackColor = Color.Red
        End If
    End Sub

#End Region

#Region "並べ替え"
    ''' <summary>
    ''' Moves the selected staff member to the first position by giving it sortOrder 0 and then
    ''' renumbering the whole table.
    ''' </summary>
    Private Sub btnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTop.Click
        ' Index 0 is already first, and -1 means nothing is selected, so both cases leave without
        ' touching the database.
        If lstStaff.SelectedIndex <= 0 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        '選んでいるデータ以外を後ろにずらす　一番上にあるデータは並べ替えできないのでずれない
        Dim CONtmp As Object
        Dim RDOtmp As Object
        Dim sortTarget() As Integer

        Dim strSQL As String
        ' 0 sorts ahead of every other row as long as the others already hold 1 or more, which the
        ' renumbering below produces. The StaffID comes from the selected item's itemdata and is
        ' concatenated into the SQL text.
        strSQL = "UPDATE mst_Staff SET sortOrder = 0 WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & ";"

        Select Case DBType
            Case DBTypes.SQLite
                CONtmp = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                CONtmp = New OleDb.OleDbConnection
            Case Else
                CONtmp = New System.Data.SqlClient.SqlConnection
        End Select
        CONtmp.ConnectionString = pbl_strConnectionString
        CONtmp.Open()

        Dim CMDtmp As Object

        Select Case DBType
            Case DBTypes.SQLite
                CMDtmp = New System.Data.SQLite.SQLiteCommand(strSQL, CONtmp)
            Case DBTypes.Access
                CMDtmp = New OleDb.OleDbCommand(strSQL, CONtmp)
            Case Else
                CMDtmp = New System.Data.SqlClient.SqlCommand(strSQL, CONtmp)
        End Select
        CMDtmp.ExecuteNonQuery()


        '主キー取得
        strSQL = "SELECT StaffID FROM mst_Staff ORDER BY sortOrder;"

        Select Case DBType
            Case DBTypes.SQLite
                CMDtmp = New System.Data.SQLite.SQLiteCommand(strSQL, CONtmp)
            Case DBTypes.Access
                CMDtmp = New OleDb.OleDbCommand(strSQL, CONtmp)
            Case Else
                CMDtmp = New System.Data.SqlClient.SqlCommand(strSQL, CONtmp)
        End Select
        ' The reader reads StaffIDs from all of mst_Staff, not only the section shown in
        ' cmbSection, so the renumbering covers every section at once.
        RDOtmp = CMDtmp.ExecuteReader

        Dim i As Integer = 0
        ' With no rows, i stays 0, the update string below stays empty, and no UPDATE runs.
        If RDOtmp.HasRows = True Then
            Do While RDOtmp.Read = True
                ' The array grows one element per row, so after the loop i equals the number of
                ' StaffIDs read.
                ReDim Preserve sortTarget(i)
                ' GetInt32 expects StaffID to come back as a 32-bit integer from each provider.
                sortTarget(i) = RDOtmp.GetInt32(0)
                i = i + 1
            Loop
        End If
        RDOtmp.Close()

        '更新
        Dim ii As Integer = 0
        strSQL = ""
        ' The renumbering is gap-free from 1. Example: A=1, B=2, C=3 with C selected; C is set to
        ' 0, the read order is C, A, B, and the new values are C=1, A=2, B=3.
        For ii = 0 To i - 1
            strSQL = strSQL & "UPDATE mst_Staff SET sortOrder = " & (ii + 1).ToString & " WHERE StaffID = " & sortTarget(ii).ToString & " ;"
        Next

        'sqlを実行
        Dim sqlTmp() As String
        ' Each built statement ends in " ;", so splitting on ";" gives one piece per UPDATE plus a
        ' trailing empty piece, which the check below skips. Running the pieces one at a time
        ' means no provider has to accept several statements in one command.
        sqlTmp = strSQL.Split(";")

        Dim iii As Integer = 0

        For iii = 0 To UBound(sqlTmp)
            If sqlTmp(iii) <> "" Then
                Select Case DBType
                    Case DBTypes.SQLite
                        CMDtmp = New System.Data.SQLite.SQLiteCommand(sqlTmp(iii), CONtmp)
                    Case DBTypes.Access
                        CMDtmp = New OleDb.OleDbCommand(sqlTmp(iii), CONtmp)
                    Case Else
                        CMDtmp = New System.Data.SqlClient.SqlCommand(sqlTmp(iii), CONtmp)
                End Select

                ' The command is reused on the same open connection, and each UPDATE is executed
                ' on its own.
                CMDtmp.ExecuteNonQuery()
            End If
        Next

        CONtmp.Close()
        ' The list is then refilled for the section chosen in cmbSection, and the selected item's
        ' itemdata is passed as the last argument to listSet.
        Me.Cursor = Cursors.Default
        '再表示
        listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, lstStaff.SelectedItem.itemdata)

    End Sub

    ''' <summary>
    ''' This is the mirror of btnTop_Click: the selected row gets a very large sortOrder so it sorts
    ''' last, and then everything is renumbered.
    ''' </summary>
    Private Sub btnButtom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnButtom.Click
        ' This exits when the selection is already last. Example: with 5 items the last index is
        ' 4, and 4 > 3 exits. An empty list also exits here, because -1 > -2.
        If lstStaff.SelectedIndex > lstStaff.Items.Count - 2 Then Exit Sub
        ' This guards against no selection when the list has exactly one item, a case the check
        ' above lets through (-1 > -1 is False).
        If lstStaff.SelectedIndex < 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        '選んでいるデータ以外を前にずらす　一番下にあるデータは並べ替えできないのでずれない
        Dim CONtmp As Object
        Dim RDOtmp As Object

        Dim sortTarget() As Integer

        Dim strSQL As String
        ' 99999999 sorts after every other row as long as the table holds fewer rows than that,
        ' since the renumbering keeps all other values between 1 and the row count.
        strSQL = "UPDATE mst_Staff SET sortOrder = 99999999 WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString & ";"

        Select Case DBType
            Case DBTypes.SQLite
                CONtmp = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                CONtmp = New OleDb.OleDbConnection
            Case Else
                CONtmp = New System.Data.SqlClient.SqlConnection
        End Select
        CONtmp.ConnectionString = pbl_strConnectionString
        CONtmp.Open()

        Dim CMDtmp As Object

        Select Case DBType
            Case DBTypes.SQLite
                CMDtmp = New System.Data.SQLite.SQLiteCommand(strSQL, CONtmp)
            Case DBTypes.Access
                CMDtmp = New OleDb.OleDbCommand(strSQL, CONtmp)
            Case Else
                CMDtmp = New System.Data.SqlClient.SqlCommand(strSQL, CONtmp)
        End Select
        CMDtmp.ExecuteNonQuery()


        '主キー取得
        strSQL = "SELECT StaffID FROM mst_Staff ORDER BY sortOrder;"

        Select Case DBType
            Case DBTypes.SQLite
                CMDtmp = New System.Data.SQLite.SQLiteCommand(strSQL, CONtmp)
            Case DBTypes.Access
                CMDtmp = New OleDb.OleDbCommand(strSQL, CONtmp)
            Case Else
                CMDtmp = New System.Data.SqlClient.SqlCommand(strSQL, CONtmp)
        End Select
        RDOtmp = CMDtmp.ExecuteReader

        Dim i As Integer = 0
        If RDOtmp.HasRows = True Then
            Do While RDOtmp.Read = True
                ReDim Preserve sortTarget(i)
                ' The IDs are collected in sortOrder order, with the moved row last.
                sortTarget(i) = RDOtmp.GetInt32(0)
                i = i + 1
            Loop
        End If
        RDOtmp.Close()

        '更新
        Dim ii As Integer = 0
        strSQL = ""
        For ii = 0 To i - 1
            ' Example: A=1, B=2, C=3 with A selected; A is set to 99999999, the read order is B,
            ' C, A, and the new values are B=1, C=2, A=3.
            strSQL = strSQL & "UPDATE mst_Staff SET sortOrder = " & (ii + 1).ToString & " WHERE StaffID = " & sortTarget(ii).ToString & " ;"
        Next

        'sqlを実行
        Dim sqlTmp() As String
        ' The split and skip logic is the same as in btnTop_Click; only the trailing empty piece
        ' is dropped.
        sqlTmp = strSQL.Split(";")

        Dim iii As Integer = 0

        For iii = 0 To UBound(sqlTmp)
            If sqlTmp(iii) <> "" Then
                Select Case DBType
                    Case DBTypes.SQLite
                        CMDtmp = New System.Data.SQLite.SQLiteCommand(sqlTmp(iii), CONtmp)
                    Case DBTypes.Access
                        CMDtmp = New OleDb.OleDbCommand(sqlTmp(iii), CONtmp)
                    Case Else
                        CMDtmp = New System.Data.SqlClient.SqlCommand(sqlTmp(iii), CONtmp)
                End Select

                CMDtmp.ExecuteNonQuery()
            End If
        Next

        CONtmp.Close()
        ' As with btnTop, the list is refilled for the current cmbSection section with the moved
        ' StaffID passed to listSet.
        Me.Cursor = Cursors.Default
        '再表示
        listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, lstStaff.SelectedItem.itemdata)

    End Sub

#End Region

End Class
