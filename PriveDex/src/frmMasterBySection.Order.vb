' Reorders section, classification and work pattern rows in the master-by-section form, and turns
' the matching update button red when an edit control changes. Each reorder button passes the
' selected row to goTop, goBottom, goUp or goUnder and then reloads its list through listSet, with
' the shared Indicating flag raised during the reload. The change handlers check Indicating and
' flgHJ, so a reload or another flagged state does not count as a user edit, and they only react
' while a row is selected. goUnder opens its own connection, reads both sortOrder values and swaps
' them with two UPDATEs. The extra closing-day button opens a dialog for the selected section and
' then shows that section's count of data_SectionDate rows in lblSecondDay.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.SQLite

Partial Public Class frmMasterBySection
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Swaps the sortOrder of the selected list item with the one just below it in table TblName,
    ''' keyed on the column TblID &amp; "ID". For example, TblName "mst_Section" and TblID "Section"
    ''' give the key column SectionID; if item 7 has sortOrder 3 and the next item 9 has 5, then
    ''' afterwards 7 holds 5 and 9 holds 3. Only the database changes here, so callers must reload
    ''' the ListBox.
    ''' </summary>
    Private Sub goUnder(ByVal targetList As System.Windows.Forms.ListBox, ByVal TblName As String, ByVal TblID As String)

        'listから一つ下に下げる
        If targetList.SelectedIndex > targetList.Items.Count - 2 Then
            ' The last item has nothing below it. With 5 items, Count - 2 is 3, so index 4 exits
            ' here. An index of -1 passes this check, so callers make sure something is selected
            ' before calling.
            Exit Sub
        End If

        'カーソルを「砂時計」にする
        Me.Cursor = Cursors.WaitCursor

        ' Connection, command and reader are declared As Object and bound late, so one code path
        ' serves SQLite, Access (OleDb) and SQL Server objects, whose members are resolved at run
        ' time.
        Dim intId1 As Integer
        Dim intSort1 As Integer
        Dim strSQL As String
        Dim cmd As Object
        Dim objR As Object
        Dim cn As Object

        ' The item's itemdata is used as the row ID in the WHERE clauses below.
        intId1 = targetList.Items(targetList.SelectedIndex).itemdata

        Dim intId2 As Integer
        Dim intSort2 As Integer
        intId2 = targetList.Items(targetList.SelectedIndex + 1).itemdata

        '一つ下のレコードの順番と自身の順番を入れ替える（クエリー）
        strSQL = "SELECT sortOrder FROM " & TblName & " WHERE " & TblID & "ID = " & intId1.ToString & ";"
        ' Provider choice follows DBType. Any value other than SQLite or Access falls through to
        ' SqlClient.
        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLiteConnection
            Case DBTypes.Access
                cn = New OleDbConnection
            Case Else
                cn = New SqlConnection
        End Select
        cn.ConnectionString = pbl_strConnectionString   '書き込み可能
        cn.Open()
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New System.Data.SQLite.SQLiteCommand(strSQL, cn)
            Case DBTypes.Access
                cmd = New OleDbCommand(strSQL, cn)
            Case Else
                cmd = New SqlCommand(strSQL, cn)
        End Select
        cmd.ExecuteNonQuery()
        objR = cmd.ExecuteReader
        ' If no row has this ID, the method stops before any UPDATE. It closes the reader and
        ' connection and restores the cursor itself, because this early exit skips the cleanup at
        ' the end.
        If objR.HasRows = True Then
            objR.Read()
            ' sortOrder is read as a 32-bit integer from the first column of the single row.
            intSort1 = objR.GetInt32(0)
        Else
            objR.Close()
            cn.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The same connection runs the next command, so this reader is closed first.
        objR.Close()

        strSQL = "SELECT sortOrder FROM " & TblName & " WHERE " & TblID & "ID = " & intId2.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New System.Data.SQLite.SQLiteCommand(strSQL, cn)
            Case DBTypes.Access
                cmd = New OleDbCommand(strSQL, cn)
            Case Else
                cmd = New SqlCommand(strSQL, cn)
        End Select
        objR = cmd.ExecuteReader
        ' If the lower row is missing, nothing has been written yet, so leaving here keeps both
        ' sortOrder values unchanged.
        If objR.HasRows = True Then
            objR.Read()
            intSort2 = objR.GetInt32(0)
        Else
            objR.Close()
            cn.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        objR.Close()

        'レコードを入れ替える
        strSQL = "UPDATE " & TblName & " SET sortOrder = " & intSort2.ToString & _
                    " WHERE " & TblID & "ID = " & intId1.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteCommand(strSQL, cn)
            Case DBTypes.Access
                cmd = New OleDbCommand(strSQL, cn)
            Case Else
                cmd = New SqlCommand(strSQL, cn)
        End Select
        ' After this first UPDATE both rows hold intSort2 for a moment. The second UPDATE gives
        ' the lower row intSort1, which completes the swap.
        cmd.ExecuteNonQuery()

        strSQL = "UPDATE " & TblName & " SET sortOrder = " & intSort1.ToString & _
                    " WHERE " & TblID & "ID = " & intId2.ToString & ";"
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLiteCommand(strSQL, cn)
            Case DBTypes.Access
                cmd = New OleDbCommand(strSQL, cn)
            Case Else
                cmd = New SqlCommand(strSQL, cn)
        End Select
        cmd.ExecuteNonQuery()

        ' The connection is opened and closed within this one call, so no connection is kept
        ' across clicks.
        cn.Close()

        'カーソルを戻す
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' goTop takes the row ID rather than the ListBox. listSet then rebuilds lstSection with
    ''' Indicating set to True, so change events fired by the reload don't mark btnUpdateSection
    ''' red. The moved row's ID is passed as the last argument.
    ''' </summary>
    Private Sub btnToTopSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToTopSection.Click
        If lstSection.SelectedIndex >= 0 Then
            goTop(lstSection.SelectedItem.itemdata, "mst_Section", "Section")
            Indicating = True
            listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", lstSection.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the move-to-top handler, with goBottom in place of goTop.
    ''' </summary>
    Private Sub btnToBottomSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToBottomSection.Click
        If lstSection.SelectedIndex >= 0 Then
            goBottom(lstSection.SelectedItem.itemdata, "mst_Section", "Section")
            Indicating = True
            listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", lstSection.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is already first and cannot move up, so this handler needs index 1 or more.
    ''' </summary>
    Private Sub btnUpSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpSection.Click
        If lstSection.SelectedIndex >= 1 Then
            goUp(lstSection, "mst_Section", "Section")
            Indicating = True
            listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", lstSection.SelectedItem.itemdata)
            Indicating = False
        End If

    End Sub

    ''' <summary>
    ''' Uses the same limit as goUnder's own guard: there must be a selection and it must not be the
    ''' last item.
    ''' </summary>
    Private Sub btnDownSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownSection.Click
        If lstSection.SelectedIndex >= 0 AndAlso lstSection.SelectedIndex < lstSection.Items.Count - 1 Then
            goUnder(lstSection, "mst_Section", "Section")
            Indicating = True
            listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", lstSection.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Classification rows are reloaded with the filter "SectionID = " plus the selected section's
    ''' ID (for example "SectionID = 12"), so the list only shows that section's rows. This reads
    ''' lstSection.SelectedItem, so a section must be selected.
    ''' </summary>
    Private Sub btnTopClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTopClass.Click
        If lstClass.SelectedIndex >= 0 Then
            goTop(lstClass.SelectedItem.itemdata, "mst_Classify", "Classify")
            Indicating = True
            listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstClass.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the classification to the bottom by ID, then reloads with the same section filter.
    ''' </summary>
    Private Sub btnButtomClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnButtomClass.Click
        If lstClass.SelectedIndex >= 0 Then
            goBottom(lstClass.SelectedItem.itemdata, "mst_Classify", "Classify")
            Indicating = True
            listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstClass.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Needs index 1 or more, as in the section version, before calling goUp and reloading under
    ''' the section filter.
    ''' </summary>
    Private Sub btuUpClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btuUpClass.Click
        If lstClass.SelectedIndex >= 1 Then
            goUp(lstClass, "mst_Classify", "Classify")
            Indicating = True
            listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstClass.SelectedItem.itemdata)
            Indicating = False
        End If

    End Sub

    ''' <summary>
    ''' Needs a selection that is not the last item, as goUnder requires.
    ''' </summary>
    Private Sub btnDownClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownClass.Click
        If lstClass.SelectedIndex >= 0 AndAlso lstClass.SelectedIndex < lstClass.Items.Count - 1 Then
            goUnder(lstClass, "mst_Classify", "Classify")
            Indicating = True
            listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstClass.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Work patterns are scoped by section in the same way as classifications, through the
    ''' SectionID filter built from lstSection.
    ''' </summary>
    Private Sub btnTopPat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTopPat.Click
        If lstPat.SelectedIndex >= 0 Then
            goTop(lstPat.SelectedItem.itemdata, "mst_WorkPat", "WorkPat")
            Indicating = True
            listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstPat.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Move-to-bottom for work patterns, reloading under the same section filter.
    ''' </summary>
    Private Sub btnButtomPat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnButtomPat.Click
        If lstPat.SelectedIndex >= 0 Then
            goBottom(lstPat.SelectedItem.itemdata, "mst_WorkPat", "WorkPat")
            Indicating = True
            listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstPat.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Move-up for work patterns; index 0 is excluded.
    ''' </summary>
    Private Sub btnUpPat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpPat.Click
        If lstPat.SelectedIndex >= 1 Then
            goUp(lstPat, "mst_WorkPat", "WorkPat")
            Indicating = True
            listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstPat.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' Move-down for work patterns; the last item is excluded.
    ''' </summary>
    Private Sub btnDownPat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownPat.Click
        If lstPat.SelectedIndex >= 0 AndAlso lstPat.SelectedIndex < lstPat.Items.Count - 1 Then
            goUnder(lstPat, "mst_WorkPat", "WorkPat")
            Indicating = True
            listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True _
                    , False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, lstPat.SelectedItem.itemdata)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' grpCutIn is enabled or disabled from the checkbox on every change, including during a
    ''' reload, so the group always matches the loaded value. Only the red "unsaved" mark is held
    ''' back by Indicating and flgHJ.
    ''' </summary>
    Private Sub chkINCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkINCut.CheckedChanged
        grpCutIn.Enabled = sender.checked
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the in-cut checkbox, but drives grpOutCut.
    ''' </summary>
    Private Sub chkOutCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOutCut.CheckedChanged
        grpOutCut.Enabled = sender.checked
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless a section is selected. The dialog receives the section ID as a string
    ''' and runs modally, so the count below is read only after the dialog closes and reflects
    ''' whatever it saved.
    ''' </summary>
    Private Sub btnMoreClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoreClose.Click
        If lstSection.SelectedIndex >= 0 Then
            '部門別追加締め日設定フォームを表示
            Dim frmSecondDay As New frmSaralyDateFromSecond
            frmSecondDay.selectedSectionID = lstSection.SelectedItem.itemdata.ToString
            frmSecondDay.ShowDialog()
            ' Disposed here: under Mono a dialog left to the finalizer can throw there and end the program.
            frmSecondDay.Dispose()

            ' A fresh connection of the configured provider is opened just for the count and
            ' closed at the end of this handler.
            Dim cn As Object
            Select Case DBType
                Case DBTypes.SQLite
                    cn = New SQLiteConnection
                Case DBTypes.Access
                    cn = New OleDbConnection
                Case Else
                    cn = New SqlConnection
            End Select

            cn.ConnectionString = pbl_strConnectionString   '読み書き可能
            cn.Open()

            'レコードカウント
            Dim CMD As Object
            Dim Read As Object

            Dim strSQL As String
            ' COUNT(CloseDay) counts only rows whose CloseDay is not NULL. For example, 3 rows for
            ' the section, one with a NULL CloseDay, give 2, and the label reads "別途2回の締め日".
            strSQL = "SELECT COUNT(CloseDay) AS cntCloseDay FROM data_SectionDate "
            strSQL = strSQL & " WHERE SectionID = " & lstSection.SelectedItem.itemdata.ToString

            Select Case DBType
                Case DBTypes.SQLite
                    CMD = New SQLiteCommand(strSQL, cn)
                Case DBTypes.Access
                    CMD = New OleDbCommand(strSQL, cn)
                Case Else
                    CMD = New SqlCommand(strSQL, cn)
            End Select

            Read = CMD.ExecuteReader()

            ' The label is cleared first, so a count of 0 or no readable row leaves it blank
            ' instead of showing the previous section's text.
            lblSecondDay.Text = ""
            If Read.read Then
                If Not IsDBNull(Read.item("cntCloseDay")) Then
                    If CInt(Read.item("cntCloseDay")) > 0 Then
                        lblSecondDay.Text = "別途" & Read.item("cntCloseDay") & "回の締め日"
                    End If
                End If
            End If
            Read.close()
            cn.close()

        End If
    End Sub

    ''' <summary>
    ''' Section field handlers share one pattern. They ignore changes made while Indicating or flgHJ
    ''' is True, and they only mark btnUpdateSection red when a section is selected, so the red
    ''' color means the shown section has unsaved edits.
    ''' </summary>
    Private Sub txtSectionName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSectionName.TextChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same unsaved-edit marking for the closing date.
    ''' </summary>
    Private Sub nudCloseDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudCloseDate.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub nudSalaryDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSalaryDate.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub chkDoCalcTax_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDoCalcTax.CheckedChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same marking for the closing time.
    ''' </summary>
    Private Sub nudCloseTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudCloseTime.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same marking for the in-cut hour. The minute and out-cut handlers below follow the same
    ''' rule.
    ''' </summary>
    Private Sub nudInCutHour_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudInCutHour.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub nudInCutMinute_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudInCutMinute.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub nudOutCutHour_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudOutCutHour.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub nudOutCutMinute_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudOutCutMinute.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same marking for the shift-based in-cut option.
    ''' </summary>
    Private Sub chkInCutByShit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInCutByShit.CheckedChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub chkOutCutByShift_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOutCutByShift.CheckedChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub chkEveryMarume_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEveryMarume.CheckedChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each radio button raises its own CheckedChanged when the choice moves, so one change can run
    ''' both this handler and the one for rdoBaseHowToCalc2. Either one sets the same red color.
    ''' </summary>
    Private Sub rdoBaseHowToCalc1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoBaseHowToCalc1.CheckedChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub rdoBaseHowToCalc2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoBaseHowToCalc2.CheckedChanged
        If Indicating = False And flgHJ = False Then
            If lstSection.SelectedIndex >= 0 Then
                btnUpdateSection.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Classification edits mark btnUpdateClass instead. They depend on lstClass having a
    ''' selection, not lstSection.
    ''' </summary>
    Private Sub txtNameClass_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNameClass.TextChanged
        If Indicating = False And flgHJ = False Then
            If lstClass.SelectedIndex >= 0 Then
                btnUpdateClass.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub txtRyakuClass_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRyakuClass.TextChanged
        If Indicating = False And flgHJ = False Then
            If lstClass.SelectedIndex >= 0 Then
                btnUpdateClass.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new symbol choice counts as a classification edit under the same Indicating and flgHJ
    ''' checks.
    ''' </summary>
    Private Sub cmbSymbolClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSymbolClass.SelectedIndexChanged
        If Indicating = False And flgHJ = False Then
            If lstClass.SelectedIndex >= 0 Then
                btnUpdateClass.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Work pattern edits mark btnUpdatePat, and only while a row in lstPat is selected.
    ''' </summary>
    Private Sub nudSttMinute_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSttMinute.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstPat.SelectedIndex >= 0 Then
                btnUpdatePat.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub nudOutMinute_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudOutMinute.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstPat.SelectedIndex >= 0 Then
                btnUpdatePat.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub nudInMinute_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudInMinute.ValueChanged
        If Indicating = False And flgHJ = False Then
            If lstPat.SelectedIndex >= 0 Then
                btnUpdatePat.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renaming a work pattern is flagged the same way as its minute fields.
    ''' </summary>
    Private Sub txtNamePat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNamePat.TextChanged
        If Indicating = False And flgHJ = False Then
            If lstPat.SelectedIndex >= 0 Then
                btnUpdatePat.BackColor = Color.Red
            End If
        End If
    End Sub

End Class
