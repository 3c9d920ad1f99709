Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the single-record controls from the mst_Staff row of the staff selected in lstStaff,
    ''' the reverse of btnUpdate_Click. The grids are reloaded by lstStaff_SelectedIndexChanged.
    ''' </summary>
    Private Sub IndicateStaffDetail()
        flgHyouji = True
        Dim sql As String, con As Object, cmd As Object, dr As Object, i As Integer, j As Integer
        ' OleDb binds by position and takes ?. The other providers take the named parameter.
        sql = "SELECT * FROM mst_Staff WHERE StaffID = " & If(DBType = DBTypes.Access, "?", "@StaffID")
        Select Case DBType
            Case DBTypes.SQLite : con = New SQLite.SQLiteConnection
            Case DBTypes.Access : con = New OleDb.OleDbConnection
            Case Else : con = New SqlClient.SqlConnection
        End Select
        con.ConnectionString = pbl_strConnectionString
        con.Open()
        Select Case DBType
            Case DBTypes.SQLite : cmd = New SQLite.SQLiteCommand(sql, con)
            Case DBTypes.Access : cmd = New OleDb.OleDbCommand(sql, con)
            Case Else : cmd = New SqlClient.SqlCommand(sql, con)
        End Select
        cmd.Parameters.AddWithValue("@StaffID", lstStaff.SelectedItem.itemdata)
        dr = cmd.ExecuteReader
        If dr.Read Then
            ' MyList combos are selected by itemdata. An ID not in the list leaves cmbClassify
            ' unselected, as ComboSET does; ClassifyID 0 is saved from an unselected cmbClassify.
            Dim cmbs() As ComboBox = {cmbClassify, cmbSunday, cmbMonday, cmbTuesday, cmbWednesday, cmbThursday, cmbFriday, cmbSaturday}
            Dim flds() As String = {"ClassifyID", "SundayPat", "MondayPat", "TuesdayPat", "WednesdayPat", "ThirthdayPat", "FridayPat", "SaturdayPat"}
            For i = 0 To cmbs.Length - 1
                cmbs(i).SelectedIndex = -1
                For j = 0 To cmbs(i).Items.Count - 1
                    If cmbs(i).Items(j).itemdata = CInt(dr.item(flds(i))) Then cmbs(i).SelectedIndex = j
                Next
                ' btnUpdate_Click reads every weekday combo's item, so a deleted pattern shows as
                ' なし (ID 0, the first item).
                If i > 0 AndAlso cmbs(i).SelectedIndex < 0 Then cmbs(i).SelectedIndex = 0
            Next
            txtCode.Text = dr.item("StaffCode").ToString
            txtPass.Text = dr.item(If(DBType = DBTypes.Access, "dbname_PassWord", "PassWord")).ToString
            txtName.Text = dr.item("StaffName").ToString
            txtKana.Text = dr.item("StaffNameKana").ToString
            Select Case CInt(dr.item("SaralyType"))
                Case 0 : rdoSalaryType1.Checked = True
                Case 1 : rdoSalaryType2.Checked = True
                Case Else : rdoSalaryType3.Checked = True
            End Select
            If CInt(dr.item("SinkokuType")) = 0 Then rdoTaxType1.Checked = True Else rdoTaxType2.Checked = True
            nudFuyou.Value = CInt(dr.item("FuyouSuu"))
            txtPost.Text = dr.item("PostCode").ToString
            txtPref.Text = dr.item("Pref").ToString
            txtCity.Text = dr.item("City").ToString
            txtAddress.Text = dr.item("Address").ToString
            txtBuilding.Text = dr.item("Building").ToString
            txtTel.Text = dr.item("Tel").ToString
            txtMobile.Text = dr.item("Mobile").ToString
            ' The dates are saved as ToShortDateString text (datetime on SQL Server). A row made
            ' without them (SQLite's default '') shows the dates addItem gives a new staff member.
            dtpInDate.Value = If(IsDate(dr.item("incomeDate")), CDate(dr.item("incomeDate")), Now)
            txtTelPost.Text = dr.item("tellPost").ToString
            txtTellPref.Text = dr.item("tellPref").ToString
            txtTellCity.Text = dr.item("tellCity").ToString
            txtTellAddress.Text = dr.item("tellAddress").ToString
            txtTellBuilding.Text = dr.item("tellBuilding").ToString
            txtTellTel.Text = dr.item("tellTell").ToString
            ' HowToComeNo and eto are saved as the combo index. ComeTime is in minutes.
            cmbTuukinType.SelectedIndex = CInt(dr.item("HowToComeNo"))
            nudSyoyouHour.Value = CInt(dr.item("ComeTime")) \ 60
            nudSyoyouMinute.Value = CInt(dr.item("ComeTime")) Mod 60
            txtTellBikou.Text = dr.item("tellMemo").ToString
            txtStation.Text = dr.item("station").ToString
            txtKeiro.Text = dr.item("HowToComeMemo").ToString
            dtpBirthDay.Value = If(IsDate(dr.item("BirthDay")), CDate(dr.item("BirthDay")), Now.AddYears(-20))
            If CInt(dr.item("sex")) = 0 Then rdoSex1.Checked = True Else rdoSex2.Checked = True
            cmbEto.SelectedIndex = CInt(dr.item("eto"))
            txtEmail.Text = dr.item("Email").ToString
            txtBikou.Text = dr.item(If(DBType = DBTypes.Access, "dbname_memo", "memo")).ToString
            chkNotIndicate.Checked = CBool(dr.item("notIndicate"))
            chkUseStaffTimeZone.Checked = CBool(dr.item("UseStaffTimeZone"))
            chkUpNormal.Checked = CBool(dr.item("addUsualUpWithHoliday"))
            nudBaseJikyuu.Value = CInt(dr.item("baseJikyuu"))
        End If
        dr.Close()
        con.Close()
        flgHyouji = False
    End Sub

End Class
