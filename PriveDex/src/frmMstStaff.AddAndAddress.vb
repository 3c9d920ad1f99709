Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the new StaffID, or 0 when the dialog is cancelled. It asks for a name in frmJPInput
    ''' and gives the new staff member the next sortOrder. It then inserts a mst_Staff row and a
    ''' data_StaffSection2 row for the section chosen in cmbSection. All the statements after the
    ''' dialog share the one connection opened below. Case 0 is the only command this method builds.
    ''' </summary>
    Private Function addItem(ByVal cmdNo As Integer) As Integer
        Dim dlg As New frmJPInput
        Select Case cmdNo

            ' Case 0 sets the dialog up for a staff name: hiragana input and at most 50
            ' characters.
            Case 0
                dlg.Text = "スタッフの追加"
                dlg.lblTitle.Text = "追加するスタッフの名前をご入力ください。"
                dlg.txtMain.ImeMode = Windows.Forms.ImeMode.Hiragana
                dlg.txtMain.MaxLength = 50
        End Select
        dlg.ShowDialog()
        ' tmpId stays 0 on cancel. On SQLite it becomes MAX+1, and on the other providers the
        ' database assigns the ID and it is read back after the insert.
        Dim tmpId As Integer = 0
        '>>125
        If dlg.Yameta = True Then
            ' Disposed here: under Mono a dialog left to the finalizer can throw there and end the program.
            dlg.Dispose()
            Return tmpId
        End If
        '>>125

        Dim sql As String
        Select Case cmdNo
            Case 0
                ' The maximum covers the whole table, not just the current section. A new staff
                ' member therefore sorts after the staff of every section, which matches the
                ' whole-table renumbering in btnTop_Click and btnButtom_Click.
                sql = "SELECT MAX(sortOrder) AS 最高値 FROM mst_Staff ;"
        End Select
        '>>66
        Dim myConnection As Object
        ' The provider follows DBType. The connection and command are typed Object, so their
        ' members are bound at run time.
        Select Case DBType
            Case DBTypes.SQLite
                myConnection = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                myConnection = New System.Data.OleDb.OleDbConnection
            Case Else
                myConnection = New System.Data.SqlClient.SqlConnection
        End Select
        myConnection.ConnectionString = pbl_strConnectionString

        'データベースへの接続を開始
        myConnection.Open()

        Dim tmpDB As Object
        Select Case DBType
            Case DBTypes.SQLite
                tmpDB = New System.Data.SQLite.SQLiteCommand(sql, myConnection)
            Case DBTypes.Access
                tmpDB = New System.Data.OleDb.OleDbCommand(sql, myConnection)
            Case Else
                tmpDB = New System.Data.SqlClient.SqlCommand(sql, myConnection)
        End Select
        Dim p As Object = tmpDB.ExecuteReader()
        Dim sortOrder As Integer = 0
        ' On an empty table MAX returns DBNull, so sortOrder stays 0 and becomes 1. If the highest
        ' order is 7, the new row gets 8.
        If p.Read = True Then
            If IsDBNull(p.item("最高値")) = False Then
                sortOrder = p.GetInt32(0)
            End If
        End If
        p.Close()
        sortOrder = sortOrder + 1
        '202
        If DBType = DBTypes.SQLite Then

            'IDの最大値確認
            Select Case cmdNo
                Case 0
                    ' Only SQLite computes StaffID here and inserts it explicitly. For example, a
                    ' highest StaffID of 5 gives 6, and an empty table gives 1.
                    sql = "SELECT MAX(StaffID) AS 最高値 FROM mst_Staff ;"
            End Select

            tmpDB = New System.Data.SQLite.SQLiteCommand(sql, myConnection)
            p = tmpDB.ExecuteReader()
            If p.Read = True Then
                If IsDBNull(p.item("最高値")) = False Then
                    tmpId = p.GetInt32(0)
                End If
            End If
            p.Close()
            tmpId = tmpId + 1
            '<<202
        End If
        Select Case cmdNo
            Case 0
                Select Case DBType
                    Case DBTypes.SQLite
                        ' Both INSERTs go in one command text, separated by a semicolon.
                        ' incomeDate is today and BirthDay is 20 years back, both as short-date
                        ' text. These are the same fallbacks IndicateStaffDetail shows for rows
                        ' without dates. InDate is stored as an OLE Automation date number.
                        sql = "INSERT INTO mst_Staff (SectionID,StaffID,StaffName,sortOrder,incomeDate,BirthDay)"
                        ' Doubling single quotes keeps the name inside its SQL literal. For
                        ' example, O'Neil is written as 'O''Neil'.
                        sql = sql & " VALUES (" & cmbSection.SelectedItem.itemdata.ToString & "," & tmpId.ToString & ",'" & dlg.txtMain.Text.Replace("'", "''") & "'," & sortOrder.ToString & ",'" & Now.ToShortDateString & "','" & Now.AddYears(-20).ToShortDateString & "');"
                        sql = sql & "INSERT INTO data_StaffSection2 (SectionID,StaffID,InDate)"
                        sql = sql & " VALUES (" & cmbSection.SelectedItem.itemdata.ToString & "," & tmpId.ToString & "," & Now.ToOADate & ");"
                        tmpDB = New System.Data.SQLite.SQLiteCommand(sql, myConnection)
                        tmpDB.ExecuteNonQuery()

                    ' Access runs the insert and then reads @@IDENTITY. This must happen on the
                    ' same open connection so that it returns the ID this insert generated.
                    Case DBTypes.Access
                        sql = "INSERT INTO mst_Staff (SectionID,StaffName,sortOrder,incomeDate,BirthDay)"
                        sql = sql & " VALUES (" & cmbSection.SelectedItem.itemdata.ToString & ",'" & dlg.txtMain.Text.Replace("'", "''") & "'," & sortOrder.ToString & ",'" & Now.ToShortDateString & "','" & Now.AddYears(-20).ToShortDateString & "');"
                        tmpDB = New System.Data.OleDb.OleDbCommand(sql, myConnection)
                        tmpDB.ExecuteNonQuery()
                        'ID取得
                        sql = "Select @@IDENTITY;"
                        tmpDB = New System.Data.OleDb.OleDbCommand(sql, myConnection)
                        p = tmpDB.ExecuteReader
                        ' When @@IDENTITY returns no row, tmpId keeps its value of 0. The section
                        ' row is then written with StaffID 0, and btnAddStaff_Click leaves the
                        ' list unrefreshed.
                        If p.HasRows = True Then
                            p.Read()
                            tmpId = p.Item(0)
                        End If
                        p.close()
                        sql = "INSERT INTO data_StaffSection2 (SectionID,StaffID,InDate)"
                        sql = sql & " VALUES (" & cmbSection.SelectedItem.itemdata.ToString & "," & tmpId.ToString & ",'" & Now.ToOADate & "');"
                        tmpDB = New System.Data.OleDb.OleDbCommand(sql, myConnection)
                        tmpDB.ExecuteNonQuery()
                    ' SQL Server sends the INSERT and SELECT @StaffID=SCOPE_IDENTITY() in one
                    ' batch, so the generated ID comes back through the output parameter.
                    ' incomeDate and BirthDay are not written in this branch.
                    Case DBTypes.SQLServer
                        sql = "INSERT INTO mst_Staff (SectionID,StaffName,sortOrder)"
                        sql = sql & " VALUES (" & cmbSection.SelectedItem.itemdata.ToString & ",'" & dlg.txtMain.Text.Replace("'", "''") & "'," & sortOrder.ToString & ") SELECT @StaffID=SCOPE_IDENTITY();"
                        tmpDB = New System.Data.SqlClient.SqlCommand(sql, myConnection)
                        ' The parameter is declared as Output, so its Value holds the new ID once
                        ' ExecuteNonQuery returns.
                        tmpDB.Parameters.Add(New System.Data.SqlClient.SqlParameter("@StaffID", System.Data.SqlDbType.Int, 4, "StaffID"))
                        tmpDB.Parameters("@StaffID").Direction = System.Data.ParameterDirection.Output
                        tmpDB.ExecuteNonQuery()
                        tmpId = tmpDB.Parameters("@StaffID").Value
                        sql = "INSERT INTO data_StaffSection2 (SectionID,StaffID,InDate)"
                        sql = sql & " VALUES (" & cmbSection.SelectedItem.itemdata.ToString & "," & tmpId.ToString & ",'" & Now.ToShortDateString & "');"
                        tmpDB = New System.Data.SqlClient.SqlCommand(sql, myConnection)
                        tmpDB.ExecuteNonQuery()
                End Select
        End Select
        myConnection.Close()
        ' The dialog is disposed only after its text has been used in the inserts.
        dlg.Dispose()
        Return tmpId


    End Function

    Private Sub btnAddStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddStaff.Click
        ' addItem returns 0 when the dialog is cancelled, and then the list is left as it is.
        Dim newID As Integer = addItem(0)
        ' The list is reloaded with the same section filter and newID selected, so the added staff
        ' member is highlighted.
        If newID <> 0 Then listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, newID)
    End Sub


    ''' <summary>
    ''' Writes every detail control back to the staff member selected in lstStaff as a single
    ''' UPDATE. The columns and encodings mirror what IndicateStaffDetail reads. With no selection,
    ''' nothing happens.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If lstStaff.SelectedIndex < 0 Then Exit Sub
        Dim sql As String
        Dim myConnection As Object
        sql = "UPDATE mst_Staff"
        ' An unselected classification is saved as ClassifyID 0.
        If cmbClassify.SelectedIndex >= 0 Then
            sql = sql & " SET ClassifyID = " & cmbClassify.SelectedItem.itemdata.ToString
        Else
            sql = sql & " SET ClassifyID = 0"
        End If
        sql = sql & " , StaffCode = '" & txtCode.Text.Replace("'", "''") & "'"
        ' Access uses the column names dbname_PassWord and dbname_memo, and the other providers
        ' use PassWord and memo. IndicateStaffDetail reads the same pair.
        If DBType = DBTypes.Access Then
            sql = sql & " , dbname_PassWord = '" & txtPass.Text.Replace("'", "''") & "'"
        Else
            sql = sql & " , PassWord = '" & txtPass.Text.Replace("'", "''") & "'"
        End If
        sql = sql & " ,StaffName = '" & txtName.Text.Replace("'", "''") & "'"
        sql = sql & " ,StaffNameKana = '" & txtKana.Text.Replace("'", "''") & "'"
        ' The three salary radios map to 0, 1 and 2, with the third used whenever neither of the
        ' first two is checked.
        If rdoSalaryType1.Checked = True Then
            sql = sql & " ,SaralyType = 0"
        ElseIf rdoSalaryType2.Checked = True Then
            sql = sql & " ,SaralyType = 1"
        Else
            sql = sql & " ,SaralyType = 2"
        End If
        If rdoTaxType1.Checked = True Then
            sql = sql & " ,SinkokuType = 0"
        Else
            sql = sql & " ,SinkokuType = 1"
        End If
        sql = sql & " ,FuyouSuu = " & nudFuyou.Value.ToString
        ' Each weekday combo needs a selected item here. IndicateStaffDetail selects the first
        ' item when the saved pattern is missing.
        sql = sql & " ,SundayPat = " & cmbSunday.SelectedItem.itemdata.ToString
        sql = sql & " ,MondayPat = " & cmbMonday.SelectedItem.itemdata.ToString
        sql = sql & " ,TuesdayPat = " & cmbTuesday.SelectedItem.itemdata.ToString
        sql = sql & " ,WednesdayPat = " & cmbWednesday.SelectedItem.itemdata.ToString
        sql = sql & " ,ThirthdayPat = " & cmbThursday.SelectedItem.itemdata.ToString
        sql = sql & " ,FridayPat = " & cmbFriday.SelectedItem.itemdata.ToString
        sql = sql & " ,SaturdayPat = " & cmbSaturday.SelectedItem.itemdata.ToString
        sql = sql & " ,PostCode = '" & txtPost.Text.Replace("'", "''") & "'"
        sql = sql & " ,Pref = '" & txtPref.Text.Replace("'", "''") & "'"
        sql = sql & " ,City = '" & txtCity.Text.Replace("'", "''") & "'"
        sql = sql & " ,Address = '" & txtAddress.Text.Replace("'", "''") & "'"
        sql = sql & " ,Building = '" & txtBuilding.Text.Replace("'", "''") & "'"
        sql = sql & " ,Tel = '" & txtTel.Text.Replace("'", "''") & "'"
        sql = sql & " ,Mobile = '" & txtMobile.Text.Replace("'", "''") & "'"
        ' Dates are written as short-date text in the current culture, which IndicateStaffDetail
        ' parses back with IsDate and CDate.
        sql = sql & " ,incomeDate = '" & dtpInDate.Value.ToShortDateString & "'"
        sql = sql & " ,tellPost = '" & txtTelPost.Text.Replace("'", "''") & "'"
        sql = sql & " ,tellPref = '" & txtTellPref.Text.Replace("'", "''") & "'"
        sql = sql & " ,tellCity = '" & txtTellCity.Text.Replace("'", "''") & "'"
        sql = sql & " ,tellAddress = '" & txtTellAddress.Text.Replace("'", "''") & "'"
        sql = sql & " ,tellBuilding = '" & txtTellBuilding.Text.Replace("'", "''") & "'"
        sql = sql & " ,tellTell = '" & txtTellTel.Text.Replace("'", "''") & "'"
        ' The commute type and eto are saved as combo indexes, not itemdata.
        sql = sql & " ,HowToComeNo = " & cmbTuukinType.SelectedIndex.ToString
        ' Travel time is stored in minutes. For example, 1 hour 25 minutes saves 85, and
        ' IndicateStaffDetail splits it back with \ 60 and Mod 60.
        sql = sql & " ,ComeTime = " & (Convert.ToInt32(nudSyoyouHour.Value) * 60 + Convert.ToInt32(nudSyoyouMinute.Value)).ToString
        sql = sql & " ,tellMemo = '" & txtTellBikou.Text.Replace("'", "''") & "'"
        sql = sql & " ,station = '" & txtStation.Text.Replace("'", "''") & "'"
        sql = sql & " ,HowToComeMemo = '" & txtKeiro.Text.Replace("'", "''") & "'"
        sql = sql & " ,BirthDay = '" & dtpBirthDay.Value.ToShortDateString & "'"
        If rdoSex1.Checked = True Then
            sql = sql & " ,sex = 0 "
        Else
            sql = sql & " ,sex = 1 "
        End If
        sql = sql & " ,eto = " & cmbEto.SelectedIndex.ToString
        sql = sql & " ,Email = '" & txtEmail.Text.Replace("'", "''") & "'"
        If DBType = DBTypes.Access Then
            sql = sql & " ,dbname_memo = '" & txtBikou.Text.Replace("'", "''") & "'"
        Else
            sql = sql & " ,memo = '" & txtBikou.Text.Replace("'", "''") & "'"
        End If
        If chkNotIndicate.Checked = False Then
            sql = sql & " ,notIndicate = 0"
        Else
            sql = sql & " ,notIndicate = 1"
        End If
        '167
        If chkUseStaffTimeZone.Checked = False Then
            sql = sql & " ,UseStaffTimeZone = 0"
        Else
            sql = sql & " ,UseStaffTimeZone = 1"
        End If

        '200
        If chkUpNormal.Checked = False Then
            sql = sql & " ,addUsualUpWithHoliday = 0"
        Else
            sql = sql & " ,addUsualUpWithHoliday = 1"
        End If

        ' The decimal value is converted to a whole number by CInt before it is written.
        sql = sql & ",baseJikyuu = " & CInt(Val(nudBaseJikyuu.Value)).ToString


        sql = sql & " WHERE StaffID = " & lstStaff.SelectedItem.itemdata.ToString

        Select Case DBType
            Case DBTypes.SQLite
                myConnection = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                myConnection = New System.Data.OleDb.OleDbConnection
            Case Else
                myConnection = New System.Data.SqlClient.SqlConnection
        End Select
        myConnection.ConnectionString = pbl_strConnectionString

        'データベースへの接続を開始
        myConnection.Open()
        Dim tmpDB As Object
        Select Case DBType
            Case DBTypes.SQLite
                tmpDB = New System.Data.SQLite.SQLiteCommand(sql, myConnection)
            Case DBTypes.Access
                tmpDB = New System.Data.OleDb.OleDbCommand(sql, myConnection)
            Case Else
                tmpDB = New System.Data.SqlClient.SqlCommand(sql, myConnection)
        End Select

        tmpDB.ExecuteNonQuery()
        myConnection.close()

        ' The list is reloaded for the current section with the edited staff member reselected, so
        ' a changed name appears immediately.
        listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & cmbSection.SelectedItem.itemdata.ToString, lstStaff.SelectedItem.itemdata)

        '保存ボタンカラーを戻す

        btnUpdate.BackColor = System.Drawing.Color.WhiteSmoke

    End Sub

    Private Sub btnPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPost.Click
        getAddress()
    End Sub

    ''' <summary>
    ''' Looks up the home address for the postal code in txtPost. getAddress2 does the same for the
    ''' contact-address boxes. The code is trimmed and its hyphens removed to match the 7-digit
    ''' column, so " 123-4567 " is looked up as "1234567".
    ''' </summary>
    Private Sub getAddress()
        Dim myConnection As Object
        Dim tmp As String
        Dim sql As String
        tmp = Trim(txtPost.Text)
        tmp = tmp.Replace("-", "")
        ' The code is placed in a quoted literal with single quotes doubled, rather than passed as
        ' a parameter the way getAddress2 does.
        sql = "SELECT 都道府県名,市区町村名,町域名 FROM ZipCode WHERE 郵便番号7 = '" & tmp.Replace("'", "''") & "';"
        '>>66
        Select Case DBType
            Case DBTypes.SQLite
                myConnection = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                myConnection = New System.Data.OleDb.OleDbConnection
            Case Else
                myConnection = New System.Data.SqlClient.SqlConnection
        End Select
        myConnection.ConnectionString = pbl_strConnectionString
        'データベースへの接続を開始
        myConnection.Open()
        Dim tmpDB As Object
        Select Case DBType
            Case DBTypes.SQLite
                tmpDB = New System.Data.SQLite.SQLiteCommand(sql, myConnection)
            Case DBTypes.Access
                tmpDB = New System.Data.OleDb.OleDbCommand(sql, myConnection)
            Case Else
                tmpDB = New System.Data.SqlClient.SqlCommand(sql, myConnection)
        End Select

        Dim p As Object = tmpDB.ExecuteReader()
        ' Only the first matching row is used, and with no match the boxes keep their text.
        ' Setting them raises their TextChanged handlers, which turn btnUpdate red unless
        ' flgHyouji or flgHJ is set.
        If p.Read = True Then
            ' The prefecture is assigned as it comes from the row, while the city and town are
            ' trimmed.
            txtPref.Text = p.Item("都道府県名")
            txtCity.Text = p.Item("市区町村名").ToString.Trim
            txtAddress.Text = p.Item("町域名").ToString.Trim
        End If
        p.Close()
        myConnection.Close()
    End Sub

    Private Sub txtPost_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPost.KeyPress
        ' Only Enter (character 13) starts the lookup, and every other key is left to the text
        ' box.
        If e.KeyChar <> ChrW(13) Then Exit Sub
        getAddress()
    End Sub

    Private Sub btnTellPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTellPost.Click
        ' The contact postal code is looked up through getAddress2, which fills the contact
        ' prefecture, city and address boxes.
        getAddress2()
    End Sub

    Private Sub txtTelPost_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTelPost.KeyPress
        If e.KeyChar <> ChrW(13) Then Exit Sub
        getAddress2()
    End Sub
End Class
