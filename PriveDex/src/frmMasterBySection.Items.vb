Partial Public Class frmMasterBySection
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 部署(0)・従業形態(1)・勤務パターン(2)を名前を聞いて追加し、新しいIDを返す。
    ''' 取り消したときは0。従業形態と勤務パターンは選択中の部署に付く。
    ''' </summary>
    Private Function addItem(ByVal cmdNo As Integer) As Integer
        ' cmdNo selects the label and, below, the table. A value outside 0 to 2 throws
        ' IndexOutOfRangeException.
        Dim strKind As String = New String() {"部署", "従業形態", "勤務パターン"}(cmdNo)
        Dim dlg As New frmJPInput
        dlg.Text = strKind & "の追加"
        dlg.lblTitle.Text = "追加する" & strKind & "の名前をご入力ください。"
        dlg.ShowDialog()
        ' Disposed here: under Mono a dialog left to the finalizer can throw there and end the program.
        Dim strName As String = dlg.txtMain.Text
        dlg.Dispose()
        ' Yameta is a plain field, so it can still be read after Dispose. Cancelling returns 0,
        ' which callers treat as nothing added. An empty name is not rejected.
        If dlg.Yameta = True Then Return 0

        ' Tables are named "mst_" plus TblID, and their key column is TblID plus "ID". For
        ' example, cmdNo 1 gives mst_Classify and ClassifyID.
        Dim TblID As String = New String() {"Section", "Classify", "WorkPat"}(cmdNo)
        Dim prms As New List(Of Object)
        Dim sortOrder As Integer = 0
        Dim tmpId As Integer = 0
        Dim cn As Object = openDB()

        '表示順は最大値+1、SQLiteはIDも最大値+1
        Dim rs As Object = newCmd("SELECT MAX(sortOrder), MAX(" & TblID & "ID) FROM mst_" & TblID & ";", cn, prms).ExecuteReader
        ' MAX returns one row even on an empty table, with NULLs in it. The IsDBNull check then
        ' leaves both values at 0, so the first row gets sortOrder 1 and, on SQLite, ID 1.
        If rs.Read Then
            If Not IsDBNull(rs.Item(0)) Then
                sortOrder = CInt(rs.Item(0))
                tmpId = CInt(rs.Item(1))
            End If
        End If
        rs.Close()
        ' For example, a MAX(ID) of 7 gives 8. Only the SQLite branch keeps this value; the other
        ' branches overwrite tmpId with the ID the database assigned.
        tmpId += 1

        '時刻は表示時にCDateで読むので空にしない
        Dim tm As String = "2000/01/01 00:00:00"
        Dim cols As String = TblID & "Name,sortOrder"
        ' prms collects the bound values in the order bindValue is called, so each value must be
        ' bound in the same position as its column name.
        Dim vals As String = bindValue(prms, strName) & "," & bindValue(prms, sortOrder + 1)
        ' A department gets default cut times. A classification or a work pattern gets the
        ' selected department's ID instead, so lstSection must have a selection or SelectedItem is
        ' Nothing and this line throws.
        If cmdNo = 0 Then
            cols &= ",cutInTime,cutOutTime"
            vals &= "," & bindValue(prms, tm) & "," & bindValue(prms, tm)
        Else
            cols &= ",SectionID"
            vals &= "," & bindValue(prms, CInt(lstSection.SelectedItem.itemdata))
        End If
        ' A work pattern gets SectionID from the branch above as well as four default times.
        If cmdNo = 2 Then
            cols &= ",StartTime,OutTime,InTime,EndTime"
            vals &= "," & bindValue(prms, tm) & "," & bindValue(prms, tm) & "," & bindValue(prms, tm) & "," & bindValue(prms, tm)
        End If
        ' Only SQLite writes the key column explicitly. The other providers assign it and report
        ' it back below.
        If DBType = DBTypes.SQLite Then
            cols &= "," & TblID & "ID"
            vals &= "," & bindValue(prms, tmpId)
        End If
        Dim strSQL As String = "INSERT INTO mst_" & TblID & " (" & cols & ") VALUES (" & vals & ");"

        Select Case DBType
            Case DBTypes.SQLite
                newCmd(strSQL, cn, prms).ExecuteNonQuery()
            Case DBTypes.Access
                newCmd(strSQL, cn, prms).ExecuteNonQuery()
                'ID取得
                tmpId = newCmd("Select @@IDENTITY;", cn, prms).ExecuteScalar
            Case Else
                ' The INSERT and SCOPE_IDENTITY run as one batch, and the scalar they return is
                ' converted to Integer on assignment.
                tmpId = newCmd(strSQL & " SELECT SCOPE_IDENTITY();", cn, prms).ExecuteScalar
        End Select
        cn.Close()
        ' Callers refill their list and select the row only when this is greater than 0.
        Return tmpId
    End Function

    ''' <summary>
    ''' 編集欄の内容を選択中の部署(0)・従業形態(1)・勤務パターン(2)に書き戻す。読み込み側の逆。
    ''' </summary>
    Private Sub updateItem(ByVal cmdNo As Integer)
        Dim prms As New List(Of Object)
        Dim strSQL As String
        Select Case cmdNo
            Case 0 '部署
                strSQL = "UPDATE mst_Section SET SectionName = " & bindValue(prms, txtSectionName.Text)
                strSQL &= ", closingDate = " & bindValue(prms, CInt(nudCloseDate.Value))
                strSQL &= ", salaryDate = " & bindValue(prms, CInt(nudSalaryDate.Value))
                ' Check boxes are stored as 1 or 0.
                strSQL &= ", useInTimeCut = " & bindValue(prms, IIf(chkINCut.Checked, 1, 0))
                strSQL &= ", useOutTimeCut = " & bindValue(prms, IIf(chkOutCut.Checked, 1, 0))
                ' Times are stored as text on the fixed date 2000/01/01 with two-digit parts. For
                ' example, hour 9 and minute 5 give "2000/01/01 09:05:00".
                strSQL &= ", cutInTime = " & bindValue(prms, "2000/01/01 " & Format(nudInCutHour.Value, "00") & ":" & Format(nudInCutMinute.Value, "00") & ":00")
                strSQL &= ", cutOutTime = " & bindValue(prms, "2000/01/01 " & Format(nudOutCutHour.Value, "00") & ":" & Format(nudOutCutMinute.Value, "00") & ":00")
                strSQL &= ", useInTimeCutBySched = " & bindValue(prms, IIf(chkInCutByShit.Checked, 1, 0))
                strSQL &= ", useOutTimeCutBySched = " & bindValue(prms, IIf(chkOutCutByShift.Checked, 1, 0))
                strSQL &= ", doCalcTax = " & bindValue(prms, IIf(chkDoCalcTax.Checked, 1, 0))
                strSQL &= ", everyRound = " & bindValue(prms, IIf(chkEveryMarume.Checked, 1, 0))
                strSQL &= ", MidNightHour = " & bindValue(prms, CInt(nudCloseTime.Value))
                ' The first radio button gives 0, the second gives 1, and anything else gives 2.
                strSQL &= ", baseHowtoCalcSalary = " & bindValue(prms, IIf(rdoBaseHowToCalc1.Checked, 0, IIf(rdoBaseHowToCalc2.Checked, 1, 2)))
                ' Needs a selected department, or SelectedItem is Nothing and this throws.
                strSQL &= " WHERE SectionID = " & bindValue(prms, CInt(lstSection.SelectedItem.itemdata))
            Case 1 '従業形態
                strSQL = "UPDATE mst_Classify SET ClassifyName = " & bindValue(prms, txtNameClass.Text)
                strSQL &= ", abbreviation = " & bindValue(prms, txtRyakuClass.Text)
                ' symbolNo stores the combo index, which follows the order in which Load added the
                ' patSymbol entries.
                strSQL &= ", symbolNo = " & bindValue(prms, cmbSymbolClass.SelectedIndex)
                strSQL &= " WHERE ClassifyID = " & bindValue(prms, CInt(lstClass.SelectedItem.itemdata))
            Case Else '勤務パターン
                strSQL = "UPDATE mst_WorkPat SET WorkPatName = " & bindValue(prms, txtNamePat.Text)
                strSQL &= ", abbreviation = " & bindValue(prms, txtRyakugoPat.Text)
                strSQL &= ", symbolNo = " & bindValue(prms, cmbSymbolPat.SelectedIndex)
                strSQL &= ", StartTime = " & bindValue(prms, "2000/01/01 " & Format(nudSttHour.Value, "00") & ":" & Format(nudSttMinute.Value, "00") & ":00")
                strSQL &= ", OutTime = " & bindValue(prms, "2000/01/01 " & Format(nudOutHour.Value, "00") & ":" & Format(nudOutMinute.Value, "00") & ":00")
                strSQL &= ", InTime = " & bindValue(prms, "2000/01/01 " & Format(nudInHour.Value, "00") & ":" & Format(nudInMinute.Value, "00") & ":00")
                strSQL &= ", EndTime = " & bindValue(prms, "2000/01/01 " & Format(nudEndHour.Value, "00") & ":" & Format(nudEndMinute.Value, "00") & ":00")
                strSQL &= " WHERE WorkPatID = " & bindValue(prms, CInt(lstPat.SelectedItem.itemdata))
        End Select

        Dim cn As Object = openDB()
        newCmd(strSQL, cn, prms).ExecuteNonQuery()
        cn.Close()
    End Sub

    ''' <summary>
    ''' 選択中の項目と一つ上の項目のsortOrderを入れ替える。goUnderの逆。
    ''' </summary>
    Private Sub goUp(ByVal targetList As System.Windows.Forms.ListBox, ByVal TblName As String, ByVal TblID As String)
        'listから一つ上に上げる
        If targetList.SelectedIndex < 1 Then Exit Sub
        ' With no selection or the first item selected, the method exits before the cursor
        ' changes.
        Me.Cursor = Cursors.WaitCursor

        Dim prms As New List(Of Object)
        ' The IDs come from the list's positions, so the list must be shown in sortOrder order for
        ' this swap to match what the user sees.
        Dim intId1 As Integer = targetList.Items(targetList.SelectedIndex).itemdata
        Dim intId2 As Integer = targetList.Items(targetList.SelectedIndex - 1).itemdata
        Dim cn As Object = openDB()
        ' ExecuteScalar returns Nothing when no row has this ID.
        Dim intSort1 As Object = newCmd("SELECT sortOrder FROM " & TblName & " WHERE " & TblID & "ID = " & bindValue(prms, intId1) & ";", cn, prms).ExecuteScalar
        Dim intSort2 As Object = newCmd("SELECT sortOrder FROM " & TblName & " WHERE " & TblID & "ID = " & bindValue(prms, intId2) & ";", cn, prms).ExecuteScalar

        'どちらかのレコードが無ければ入れ替えない
        If intSort1 IsNot Nothing AndAlso intSort2 IsNot Nothing Then
            ' The two values are swapped. For example, sortOrders 3 and 2 become 2 and 3. Only the
            ' table changes here, not targetList.
            newCmd("UPDATE " & TblName & " SET sortOrder = " & bindValue(prms, intSort2) & " WHERE " & TblID & "ID = " & bindValue(prms, intId1) & ";", cn, prms).ExecuteNonQuery()
            newCmd("UPDATE " & TblName & " SET sortOrder = " & bindValue(prms, intSort1) & " WHERE " & TblID & "ID = " & bindValue(prms, intId2) & ";", cn, prms).ExecuteNonQuery()
        End If
        cn.Close()

        'カーソルを戻す
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' 一番上へ。-1にしてから全行を1から振り直す（sortOrderが0のままの行より前に来るように）。
    ''' </summary>
    Private Sub goTop(ByVal ID As Integer, ByVal TblName As String, ByVal TblID As String)
        ' -1 sorts ahead of every non-negative sortOrder, and the renumbering then makes it 1.
        reSort(ID, -1, TblName, TblID)
    End Sub

    ''' <summary>
    ''' 一番下へ。99999999にしてから全行を1から振り直す。
    ''' </summary>
    Private Sub goBottom(ByVal ID As Integer, ByVal TblName As String, ByVal TblID As String)
        ' This goes last only while every other sortOrder is below 99999999. The renumbering then
        ' gives it the highest number.
        reSort(ID, 99999999, TblName, TblID)
    End Sub

    ''' <summary>
    ''' IDの行のsortOrderをnewSortにし、表全体をsortOrder順に1..nへ振り直す。
    ''' </summary>
    Private Sub reSort(ByVal ID As Integer, ByVal newSort As Integer, ByVal TblName As String, ByVal TblID As String)
        Me.Cursor = Cursors.WaitCursor
        Dim prms As New List(Of Object)
        Dim cn As Object = openDB()
        ' Set first so the ORDER BY below already places the row at its new position.
        newCmd("UPDATE " & TblName & " SET sortOrder = " & bindValue(prms, newSort) & " WHERE " & TblID & "ID = " & bindValue(prms, ID) & ";", cn, prms).ExecuteNonQuery()

        '主キー取得
        Dim sortTarget As New List(Of Integer)
        ' With no WHERE clause, every row in the table is renumbered together, including
        ' classifications or patterns of other departments. Rows with equal sortOrder come in
        ' whatever order the database returns.
        Dim rs As Object = newCmd("SELECT " & TblID & "ID FROM " & TblName & " ORDER BY sortOrder;", cn, prms).ExecuteReader
        Do While rs.Read
            ' GetInt32 requires the key column to hold 32-bit integers.
            sortTarget.Add(rs.GetInt32(0))
        Loop
        rs.Close()

        '更新（一行ずつ実行）
        Dim i As Integer
        For i = 0 To sortTarget.Count - 1
            ' For example, sortOrders -1, 2, 5 become 1, 2, 3.
            newCmd("UPDATE " & TblName & " SET sortOrder = " & bindValue(prms, i + 1) & " WHERE " & TblID & "ID = " & bindValue(prms, sortTarget(i)) & ";", cn, prms).ExecuteNonQuery()
        Next
        cn.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' 選択中の項目を確認後に削除し、削除したらTrueを返す。
    ''' </summary>
    Private Function deleteItem(ByVal targetList As System.Windows.Forms.ListBox, ByVal TblID As String) As Boolean
        ' With nothing selected, no confirmation is shown and nothing is deleted.
        If targetList.SelectedIndex < 0 Then Return False
        If MsgBox("本当に削除しますか?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return False

        Dim prms As New List(Of Object)
        Dim cn As Object = openDB()
        ' This statement deletes only the one row from the mst_ table.
        newCmd("DELETE FROM mst_" & TblID & " WHERE " & TblID & "ID = " & bindValue(prms, CInt(targetList.SelectedItem.itemdata)) & ";", cn, prms).ExecuteNonQuery()
        cn.Close()
        Return True
    End Function

    Private Sub btnDeleteSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteSection.Click
        If deleteItem(lstSection, "Section") Then
            Indicating = True
            ' A matchID of 0 leaves no selection, so the next line picks the first department.
            listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
            Indicating = False
            '従業形態・勤務パターンを残った部署のものにする
            If lstSection.Items.Count > 0 Then lstSection.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnDeleteClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteClass.Click
        If deleteItem(lstClass, "Classify") Then
            Indicating = True
            ' The filter text is built from the integer ID, so the WHERE clause contains only a
            ' number.
            listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True, False, 0, _
                    "SectionID = " & CInt(lstSection.SelectedItem.itemdata).ToString, 0)
            Indicating = False
        End If
    End Sub

    Private Sub btnDeletePat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeletePat.Click
        If deleteItem(lstPat, "WorkPat") Then
            Indicating = True
            listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True, False, 0, _
                    "SectionID = " & CInt(lstSection.SelectedItem.itemdata).ToString, 0)
            Indicating = False
        End If
    End Sub

    ''' <summary>
    ''' DBTypeに合わせた接続を開いて返す。
    ''' </summary>
    Private Function openDB() As Object
        Dim cn As Object
        Select Case DBType
            Case DBTypes.SQLite
                cn = New SQLite.SQLiteConnection()
            Case DBTypes.Access
                cn = New OleDb.OleDbConnection()
            Case Else
                cn = New SqlClient.SqlConnection()
        End Select
        ' pbl_strConnectionString must be in the format of the provider selected by DBType.
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' DBTypeに合わせたコマンドを作り、bindValueで集めた値をapplyValuesで渡す。
    ''' </summary>
    Private Function newCmd(ByVal strSQL As String, ByVal cn As Object, ByVal prms As List(Of Object)) As Object
        Dim cmd As Object
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLite.SQLiteCommand(strSQL, cn)
            Case DBTypes.Access
                cmd = New OleDb.OleDbCommand(strSQL, cn)
            Case Else
                cmd = New SqlClient.SqlCommand(strSQL, cn)
        End Select
        ' Values are attached after the SQL text is set, one for each bindValue call that built
        ' that text.
        applyValues(cmd, prms)
        Return cmd
    End Function

End Class
