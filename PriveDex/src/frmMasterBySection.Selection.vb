' Loads master data into an editing form as the user picks from three linked lists: sections, and
' each section's employment classifications and work patterns. Choosing a section fills its fields
' from mst_Section, shows how many extra closing dates it has in data_SectionDate, then refills
' the classification and pattern lists with only that section's rows. Choosing a classification or
' pattern fills its own fields the same way. Each handler opens its own connection for the
' provider that DBType selects, runs SQL built from the item's integer ID, reads one row and
' closes the connection. The update buttons call updateItem with 0, 1 or 2, rebuild the matching
' list and raise Indicating around each fill and rebuild.
Partial Public Class frmMasterBySection
    Inherits System.Windows.Forms.Form

    Private Sub lstSection_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lstSection.SelectedIndexChanged

        ' sender is late bound, so SelectedIndex and Text resolve at run time; -1 means nothing is
        ' selected, and then only the buttons are disabled while the edit fields keep their old
        ' values.
        If sender.selectedindex >= 0 Then
            Indicating = True
            btnDeleteSection.Enabled = True
            btnUpdateSection.Enabled = True
            btnMoreClose.Enabled = True
            ' Captions are the item's text plus a suffix, e.g. "Sales" becomes "Salesの内容".
            grpEditSection.Text = sender.text & "の内容"
            grpClass.Text = sender.text & "の従業形態"
            grpPat.Text = sender.text & "の勤務パターン"


            Dim rs As Object
            Dim cmdDB As Object
            Dim strSQL As String

            ' ItemData goes through CInt, so the SQL always gets an integer literal, e.g. ItemData
            ' 7 gives "WHERE SectionID = 7".
            strSQL = "SELECT * FROM mst_Section WHERE SectionID = " & CInt(sender.SelectedItem.itemdata).ToString

            Dim cn As Object

            ' SQLite, Access through OleDb, and anything else through SqlClient; the command
            ' choice below must match the connection type chosen here.
            Select Case DBType
                Case DBTypes.SQLite
                    cn = New SQLite.SQLiteConnection()
                Case DBTypes.Access
                    cn = New OleDb.OleDbConnection()
                Case Else
                    cn = New SqlClient.SqlConnection()
            End Select
            ' The shared connection string has to suit whichever provider DBType picked.
            cn.ConnectionString = pbl_strConnectionString
            cn.Open()

            Select Case DBType
                Case DBTypes.SQLite
                    cmdDB = New SQLite.SQLiteCommand(strSQL, cn)
                Case DBTypes.Access
                    cmdDB = New OleDb.OleDbCommand(strSQL, cn)
                Case Else
                    cmdDB = New SqlClient.SqlCommand(strSQL, cn)
            End Select

            rs = cmdDB.ExecuteReader

            ' With no matching row, every edit control keeps the previous selection's values.
            If rs.read Then
                txtSectionName.Text = rs.item("SectionName")
                ' A NumericUpDown throws if the assigned value lies outside its Minimum and
                ' Maximum.
                nudCloseDate.Value = CInt(rs.item("closingDate"))
                nudSalaryDate.Value = CInt(rs.item("salaryDate"))

                ' The field value converts implicitly to Boolean, so a DBNull here raises an
                ' InvalidCastException.
                chkINCut.Checked = rs.item("useInTimeCut")
                chkOutCut.Checked = rs.item("useOutTimeCut")
                ' Only the hour and minute of the stored time are used, e.g. 09:15 sets 9 and 15.
                nudInCutHour.Value = CDate(rs.item("cutInTime")).Hour
                nudInCutMinute.Value = CDate(rs.item("cutInTime")).Minute
                nudOutCutHour.Value = CDate(rs.item("cutOutTime")).Hour
                nudOutCutMinute.Value = CDate(rs.item("cutOutTime")).Minute

                '20121215---
                chkInCutByShit.Checked = rs.item("useInTimeCutBySched")
                chkOutCutByShift.Checked = rs.item("useOutTimeCutBySched")
                chkDoCalcTax.Checked = rs.item("doCalcTax")
                chkEveryMarume.Checked = rs.item("everyRound")
                nudCloseTime.Value = CInt(rs.item("MidNightHour"))
                ' 0 selects the first option, 1 the second, and any other value, e.g. 2 or 5, the
                ' third.
                If CInt(rs.item("baseHowtoCalcSalary")) = 0 Then
                    rdoBaseHowToCalc1.Checked = True
                ElseIf CInt(rs.item("baseHowtoCalcSalary")) = 1 Then
                    rdoBaseHowToCalc2.Checked = True
                Else
                    rdoBaseHowToCalc3.Checked = True
                End If
                '20121215 end
            End If
            ' The reader is closed before a second command runs on the same connection.
            rs.close()

            '複数締日の日付数
            strSQL = "SELECT COUNT(CloseDay) AS cntCloseDay FROM data_SectionDate "
            ' COUNT(CloseDay) counts only this section's rows whose CloseDay is not null.
            strSQL = strSQL & " WHERE SectionID = " & CInt(sender.SelectedItem.itemdata).ToString

            Select Case DBType
                Case DBTypes.SQLite
                    cmdDB = New SQLite.SQLiteCommand(strSQL, cn)
                Case DBTypes.Access
                    cmdDB = New OleDb.OleDbCommand(strSQL, cn)
                Case Else
                    cmdDB = New SqlClient.SqlCommand(strSQL, cn)
            End Select

            rs = cmdDB.ExecuteReader

            lblSecondDay.Text = ""
            If rs.read Then
                If Not IsDBNull(rs.item("cntCloseDay")) Then
                    ' The label is cleared above, so a count of 0 leaves it empty.
                    If CInt(rs.item("cntCloseDay")) > 0 Then
                        ' A count of 3 shows "別途3回の締め日".
                        lblSecondDay.Text = "別途" & rs.item("cntCloseDay") & "回の締め日"
                    End If
                End If
            End If

            rs.close()

            ' The connection is closed before listSet, which is called separately for each child
            ' list.
            cn.close()

            ' Both child lists are filtered by the selected section's ID, so they always belong to
            ' the section now shown.
            listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True, False, 0, _
                   "SectionID = " & CInt(lstSection.SelectedItem.itemdata).ToString, 0)

            listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True, False, 0, _
                   "SectionID = " & CInt(lstSection.SelectedItem.itemdata).ToString, 0)

            Indicating = False
        Else
            ' Buttons are disabled here, but the captions and fields are left unchanged.
            btnDeleteSection.Enabled = False
            btnUpdateSection.Enabled = False
            btnMoreClose.Enabled = False

        End If
    End Sub

    Private Sub lstClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
           Handles lstClass.SelectedIndexChanged

        ' Same pattern as the section handler, but it reads a single mst_Classify row.
        If sender.selectedindex >= 0 Then
            Indicating = True
            btnDeleteClass.Enabled = True
            btnUpdateClass.Enabled = True
            grpContClass.Text = sender.text & "の内容"


            Dim rs As Object
            Dim cmdDB As Object
            Dim strSQL As String

            strSQL = "SELECT * FROM mst_Classify WHERE ClassifyID = " & CInt(sender.SelectedItem.itemdata).ToString

            Dim cn As Object

            Select Case DBType
                Case DBTypes.SQLite
                    cn = New SQLite.SQLiteConnection()
                Case DBTypes.Access
                    cn = New OleDb.OleDbConnection()
                Case Else
                    cn = New SqlClient.SqlConnection()
            End Select
            cn.ConnectionString = pbl_strConnectionString
            cn.Open()

            Select Case DBType
                Case DBTypes.SQLite
                    cmdDB = New SQLite.SQLiteCommand(strSQL, cn)
                Case DBTypes.Access
                    cmdDB = New OleDb.OleDbCommand(strSQL, cn)
                Case Else
                    cmdDB = New SqlClient.SqlCommand(strSQL, cn)
            End Select

            rs = cmdDB.ExecuteReader
            If rs.read Then
                txtNameClass.Text = rs.item("ClassifyName")
                txtRyakuClass.Text = rs.item("abbreviation")
                ' symbolNo becomes the combo index directly, so it must be below the item count; a
                ' larger value throws ArgumentOutOfRangeException.
                cmbSymbolClass.SelectedIndex = rs.item("symbolNo")
            End If
            rs.close()
            cn.close()
            Indicating = False
        Else
            btnDeleteClass.Enabled = False
            btnUpdateClass.Enabled = False
        End If
    End Sub

    Private Sub lstPat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
           Handles lstPat.SelectedIndexChanged

        If sender.selectedindex >= 0 Then
            Indicating = True
            btnDeletePat.Enabled = True
            btnUpdatePat.Enabled = True
            grpContType.Text = sender.text & "の内容"

            Dim rs As Object
            Dim cmdDB As Object
            Dim strSQL As String

            ' The ID is again forced through CInt before it is concatenated into the SQL.
            strSQL = "SELECT * FROM mst_WorkPat WHERE WorkPatID = " & CInt(sender.SelectedItem.itemdata).ToString

            Dim cn As Object

            Select Case DBType
                Case DBTypes.SQLite
                    cn = New SQLite.SQLiteConnection()
                Case DBTypes.Access
                    cn = New OleDb.OleDbConnection()
                Case Else
                    cn = New SqlClient.SqlConnection()
            End Select
            cn.ConnectionString = pbl_strConnectionString
            cn.Open()

            Select Case DBType
                Case DBTypes.SQLite
                    cmdDB = New SQLite.SQLiteCommand(strSQL, cn)
                Case DBTypes.Access
                    cmdDB = New OleDb.OleDbCommand(strSQL, cn)
                Case Else
                    cmdDB = New SqlClient.SqlCommand(strSQL, cn)
            End Select

            rs = cmdDB.ExecuteReader
            If rs.read Then
                txtNamePat.Text = rs.item("WorkPatName")
                txtRyakugoPat.Text = rs.item("abbreviation")
                cmbSymbolPat.SelectedIndex = rs.item("symbolNo")
                ' StartTime, OutTime, InTime and EndTime are each split into an hour control and a
                ' minute control.
                nudSttHour.Value = CDate(rs.item("StartTime")).Hour
                nudSttMinute.Value = CDate(rs.item("StartTime")).Minute
                nudOutHour.Value = CDate(rs.item("OutTime")).Hour
                nudOutMinute.Value = CDate(rs.item("OutTime")).Minute
                nudInHour.Value = CDate(rs.item("InTime")).Hour
                nudInMinute.Value = CDate(rs.item("InTime")).Minute
                nudEndHour.Value = CDate(rs.item("EndTime")).Hour
                nudEndMinute.Value = CDate(rs.item("EndTime")).Minute
            End If
            rs.close()
            cn.close()
            Indicating = False
        Else
            btnDeletePat.Enabled = False
            btnUpdatePat.Enabled = False
        End If


    End Sub

    Private Sub btnUpdateSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles btnUpdateSection.Click
        ' Without a selected section, nothing is saved or rebuilt.
        If lstSection.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' The argument picks the kind of item: 0 for a section, 1 for a classification, 2 for a
        ' work pattern.
        updateItem(0)
        Indicating = True
        ' The section list is rebuilt unfiltered, with the current SectionID as the final
        ' argument; Indicating stays True for the whole rebuild.
        listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", CInt(lstSection.SelectedItem.itemdata))
        Indicating = False

        ' The button's colour is reset once the update has run.
        btnUpdateSection.BackColor = System.Drawing.Color.WhiteSmoke

    End Sub

    Private Sub btnUpdateClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnUpdateClass.Click
        ' This also reads lstSection.SelectedItem below, so a section must still be selected when
        ' a classification is updated.
        If lstClass.SelectedIndex >= 0 Then
            updateItem(1)
            Indicating = True
            listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True, False, 0, _
                            "SectionID = " & CInt(lstSection.SelectedItem.itemdata).ToString, CInt(lstClass.SelectedItem.itemdata))
            Indicating = False
        End If

        ' The colour is reset here even when no classification is selected.
        btnUpdateClass.BackColor = System.Drawing.Color.WhiteSmoke
    End Sub

    Private Sub btnUpdatePat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnUpdatePat.Click
        ' The pattern list is rebuilt with the same section filter that the section handler uses.
        If lstPat.SelectedIndex >= 0 Then
            updateItem(2)
            Indicating = True
            listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True, False, 0, _
                                       "SectionID = " & CInt(lstSection.SelectedItem.itemdata).ToString, CInt(lstPat.SelectedItem.itemdata))
            Indicating = False
        End If
        ' The colour is reset whether or not a pattern was updated.
        btnUpdatePat.BackColor = System.Drawing.Color.WhiteSmoke
    End Sub

End Class
