' Lets the user link a department name taken from an import file (strSectionName) to a row of
' mst_Section. The user can pick an existing row or insert a new one. On load, listSet fills
' lstSection from the table and the first entry is preselected. Picking an existing row may first
' rename it to the file's name. Creating a row asks for the name in frmJPInput and reads back the
' generated SectionID, fetched differently for each DBType. The caller reads flgCancel and
' intSectionID after the form closes.
Option Strict Off
Option Explicit On

Public Class frmSelectInputSection

    ''' <summary>
    ''' Only the cancel button sets this to True; the other ways out leave it as the caller set it.
    ''' </summary>
    Public flgCancel As Boolean
    ''' <summary>
    ''' Department name from the import file, filled by the caller before showing the form; it is
    ''' shown in txtName, compared with the picked entry and offered as the default for a new name.
    ''' </summary>
    Public strSectionName As String
    ''' <summary>
    ''' SectionID picked or created, set on both confirm paths before the form closes.
    ''' </summary>
    Public intSectionID As Integer


    Private Sub frmSelectInputSection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Lists all of mst_Section sorted by sortOrder, with no filter and no placeholder row;
        ' matchID 0 makes listSet end with nothing selected.
        Call listSet(Me.lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)

        ' Since listSet leaves no selection, this picks the first department so confirming works
        ' without a click; an empty table keeps the index at -1 and confirming then shows a
        ' warning.
        If Me.lstSection.Items.Count > 0 And Me.lstSection.SelectedIndex < 0 Then Me.lstSection.SelectedIndex = 0
        Me.txtName.Text = Me.strSectionName

    End Sub


    ''' <summary>
    ''' Rebuilds toLst from one table: each row becomes a MyList holding the strField text and the
    ''' IDField value, optionally after a placeholder row, and the row whose ID equals matchID is
    ''' selected. It opens and closes its own connection of the type DBType picks.
    ''' </summary>
    Private Sub listSet(ByVal toLst As ListBox, _
                          ByVal motoTable As String, _
                          ByVal strField As String, _
                          ByVal IDField As String, _
                          ByVal Hyoujijun As Boolean, _
                          ByVal Subete As Boolean, _
                          ByVal subeteType As Integer, _
                          ByVal Sonota As String, _
                          ByVal matchID As Integer)
        'フォーム上のリストボックスにデータを設定する
        '
        '用途別リストボックス初期設定値  表示内容を設定
        '
        'subeteType
        '
        '0.なし
        '1.全て
        '2.選択して下さい
        '
        'Sonota
        '　他の WHERE や SELECT オプションを入力する
        '     基本的に表示するデータを制御します。
        '
        '例１－－－－－－－－－－－－－－－－－
        'n1.AreaD=1 AND n1.AreaID='11'
        '　データテーブルを1としてテキストフィールドの中身が1でエリアＩＤが11のものを指定する
        '
        '例２－－－－－－－－－－－－－－－－－
        'TD.OrderDate >= #2005/01/01# AND TD.OrderDate <= #2005/04/30#
        '　データテーブルTDのフィールドOrderDateの値が#2005/01/01#以上 AND
        '　データテーブルTDのフィールドOrderDateの値が#2005/04/30#以降
        '　という意味になり該当するデータが選択されるので
        '　必ず比較対象テーブルをTABLE.FIELDの型式で指名し、テーブルを結合させて処理しているSQLと合わせて使用しないこと
        '
        '例３－－－－－－－－－－－－－－－－－
        'shouhinCD = '"
        '　単なる条件指定であるＷＨＥＲＥに対しShouhinCDフィールドにEnter入力あればBlankか（リテラル型は'で囲まなければならない）
        '
        '例４－－－－－－－－－－－－－－－－－
        'n0.married = 1
        '　エンドユーザーが入力したマスタへの入力値（ＩＤ値）を選択する場合、テーブル名をつけなくてもＳＱＬ内容とかち合うことはない
        Dim txtSqlCommand As String                  'SQLコマンド用
        Dim Adapter As Object

        ' Sonota is pasted into the WHERE clause as raw SQL, so the caller must quote any literal
        ' in it, as the examples above show.
        txtSqlCommand = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            txtSqlCommand = txtSqlCommand & " WHERE " & Sonota
        End If
        'データソート設定
        If Hyoujijun = True Then
            ' Sorting needs a sortOrder column in motoTable; the query fails without one when
            ' Hyoujijun is True.
            txtSqlCommand = txtSqlCommand & " ORDER BY sortOrder;"
        Else
            txtSqlCommand = txtSqlCommand & ";"
        End If

        ' The provider follows the global DBType: 0 SQLite, 1 OLE DB for Access, anything else SQL
        ' Server; every method here that touches the database repeats this switch.
        Select Case DBType
            Case 0 'SQLite version
                Adapter = New System.Data.SQLite.SQLiteConnection
            Case 1 'ACCESS version
                Adapter = New System.Data.OleDb.OleDbConnection
            Case Else 'SQL version
                Adapter = New System.Data.SqlClient.SqlConnection
        End Select
        Adapter.ConnectionString = pbl_strConnectionString
        Adapter.Open()

        Dim cmd As Object
        Select Case DBType
            Case 0 'SQLite version
                cmd = New System.Data.SQLite.SQLiteCommand(txtSqlCommand, Adapter)
            Case 1 'ACCESS version
                cmd = New System.Data.OleDb.OleDbCommand(txtSqlCommand, Adapter)
            Case Else 'SQL version
                cmd = New System.Data.SqlClient.SqlCommand(txtSqlCommand, Adapter)
        End Select
        ' Connection, command and reader are late bound under Option Strict Off, so the same calls
        ' work with each provider.
        Dim R As Object = cmd.ExecuteReader

        '取得SQL実行
        toLst.Items.Clear()

        '全てがTrueなら"なし""全て"で先頭レコードを設定
        If Subete = True Then
            Select Case subeteType
                Case 0 '"なし"
                    Call toLst.Items.Add(New MyList("なし", 0, ""))
                Case 1 '"全て"
                    Call toLst.Items.Add(New MyList("全て", 0, ""))
                Case 2 '"XXXを選択して下さい"
                    Call toLst.Items.Add(New MyList("選択して下さい", 0, ""))
            End Select
        End If

        If R.HasRows = True Then
            While R.Read
                toLst.Items.Add(New MyList(R.Item(strField).ToString, R.Item(IDField).ToString, ""))
                ' Late-bound compare of the ID column with matchID; if several rows match, the
                ' last one stays selected.
                If R.Item(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            End While
        Else
        End If
        ' The reader is closed before its connection; the reset below means matchID 0 never leaves
        ' a selection, even when a row has ID 0.
        R.Close()
        Adapter.Close()
        'デフォルトの選択がなし
        If matchID = 0 Then toLst.SelectedIndex = -1

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        flgCancel = True
        Me.Close()

    End Sub


    ''' <summary>
    ''' Confirms the highlighted department. When its name differs from the file's, the user must
    ''' accept the mismatch, and may then rename the row to the file's name before its ID is
    ''' returned.
    ''' </summary>
    Private Sub btnGetForSelectedSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetForSelectedSection.Click

        If Me.lstSection.SelectedIndex < 0 Then
            MsgBox("部署が選択されていません")
            Exit Sub
        End If

        ' SelectedItem and its name and itemdata members are reached late bound on the MyList
        ' entry.
        If Me.strSectionName <> Me.lstSection.SelectedItem.name Then
            If MsgBox("選択した部署と取込みファイルに記載されている部署名が異なりますがよろしいですか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If

            ' Answering No keeps the stored name unchanged but still returns the selected ID.
            If MsgBox("部署名を" & Me.strSectionName & "に変更しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                Dim txtSqlCmd As String                 'SQLコマンド
                txtSqlCmd = "UPDATE mst_Section"
                txtSqlCmd += " SET SectionName = @SectionName"
                ' The ID is concatenated into the SQL, while the name goes through a parameter.
                txtSqlCmd += " WHERE SectionID = " & Me.lstSection.SelectedItem.itemdata

                Dim Adapter As Object
                Select Case DBType
                    Case 0 'SQLite version
                        Adapter = New System.Data.SQLite.SQLiteConnection
                    Case 1 'ACCESS version
                        Adapter = New System.Data.OleDb.OleDbConnection
                    Case Else 'SQL version
                        Adapter = New System.Data.SqlClient.SqlConnection
                End Select
                Adapter.ConnectionString = pbl_strConnectionString
                Adapter.Open()

                Dim cmd As Object
                Select Case DBType
                    Case 0 'SQLite version
                        cmd = New System.Data.SQLite.SQLiteCommand(txtSqlCmd, Adapter)
                    Case 1 'ACCESS version
                        cmd = New System.Data.OleDb.OleDbCommand(txtSqlCmd, Adapter)
                    Case Else 'SQL version
                        cmd = New System.Data.SqlClient.SqlCommand(txtSqlCmd, Adapter)
                End Select
                ' A Nothing name is stored as an empty string.
                cmd.Parameters.AddWithValue("@SectionName", If(Me.strSectionName, ""))
                cmd.ExecuteNonQuery()
                Adapter.close()

            End If

        End If

        ' Reached after a rename and also when the names already match, so the returned ID is
        ' always the listed entry's.
        Me.intSectionID = Me.lstSection.SelectedItem.itemdata
        Me.Close()

    End Sub


    ''' <summary>
    ''' Creates a department: asks for a name prefilled with the file's, inserts it and stores the
    ''' new SectionID in intSectionID before closing.
    ''' </summary>
    Private Sub btnGetAsNewSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAsNewSection.Click

        Dim frm作業用 As New frmJPInput
        frm作業用.lblTitle.Text = "変更がある場合は部署名を設定してください。空白でない場合は基本的にこのままご利用ください。"
        frm作業用.txtMain.Text = Me.strSectionName


        Call frm作業用.ShowDialog()

        ' Quitting the input form (Yameta) or entering a blank name leaves this form open with
        ' nothing written.
        If frm作業用.Yameta Then Exit Sub

        If frm作業用.txtMain.Text.Trim = "" Then
            MsgBox("部署名が空白では登録できません")
            Exit Sub
        End If

        'データベース出力
        'DB接続
        Dim Adapter As Object
        ' One connection serves both the ID lookup and the insert, which Access needs because
        ' @@IDENTITY reports the last identity on that same connection.
        Select Case DBType
            Case 0 'SQLite version
                Adapter = New System.Data.SQLite.SQLiteConnection
            Case 1 'ACCESS version
                Adapter = New System.Data.OleDb.OleDbConnection
            Case Else 'SQL version
                Adapter = New System.Data.SqlClient.SqlConnection
        End Select
        Adapter.ConnectionString = pbl_strConnectionString
        Adapter.Open()

        Dim txtSqlCmd As String                 'SQLコマンド
        Dim cmd As Object
        Select Case DBType
            Case 0 'SQLite version
                Dim intMaxSectionID As Integer = 0
                Dim rst As System.Data.SQLite.SQLiteDataReader
                ' On SQLite the ID is assigned here: ifnull turns an empty table's NULL max into
                ' 0, so the first department gets ID 1, and with a max of 7 the new row gets 8.
                txtSqlCmd = "SELECT ifnull(Max(SectionID), 0) AS max"
                txtSqlCmd += " FROM mst_Section"
                cmd = New System.Data.SQLite.SQLiteCommand(txtSqlCmd, Adapter)
                rst = cmd.ExecuteReader
                If rst.Read Then
                    intMaxSectionID = rst.Item("max")
                End If
                rst.Close()
                intMaxSectionID += 1
                ' intSectionID is set here, before the insert has run.
                txtSqlCmd = "INSERT INTO mst_Section (SectionID, SectionName) VALUES (" & intMaxSectionID.ToString & ",@SectionName) "
                intSectionID = intMaxSectionID
            Case 1 'ACCESS version
                ' Access and SQL Server let the table generate SectionID, so it is read back after
                ' the insert.
                txtSqlCmd = "INSERT INTO mst_Section (SectionName) VALUES (@SectionName) "
            Case Else 'SQL version
                txtSqlCmd = "INSERT INTO mst_Section (SectionName) VALUES (@SectionName) SELECT @SectionID=SCOPE_IDENTITY();"
        End Select

        Select Case DBType
            Case 0 'SQLite version
                cmd = New System.Data.SQLite.SQLiteCommand(txtSqlCmd, Adapter)
                cmd.Parameters.AddWithValue("@SectionName", frm作業用.txtMain.Text.Trim)
                cmd.ExecuteNonQuery()
            Case 1 'ACCESS version
                cmd = New System.Data.OleDb.OleDbCommand(txtSqlCmd, Adapter)
                cmd.Parameters.AddWithValue("@SectionName", frm作業用.txtMain.Text.Trim)
                cmd.ExecuteNonQuery()
                ' Runs on the same open connection as the insert so that @@IDENTITY returns the
                ' new row's ID.
                txtSqlCmd = "Select @@IDENTITY;"
                cmd = New System.Data.OleDb.OleDbCommand(txtSqlCmd, Adapter)
                Dim rst As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader
                If rst.HasRows Then
                    rst.Read()
                    intSectionID = rst.Item(0)
                End If
                rst.Close()
            Case Else 'SQL version
                cmd = New System.Data.SqlClient.SqlCommand(txtSqlCmd, Adapter)
                cmd.Parameters.AddWithValue("@SectionName", frm作業用.txtMain.Text.Trim)
                ' The batch assigns SCOPE_IDENTITY() to this output parameter, which holds the
                ' value once ExecuteNonQuery returns.
                cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SectionID", System.Data.SqlDbType.Int, 4, "SectionID"))
                cmd.Parameters("@SectionID").Direction = System.Data.ParameterDirection.Output
                cmd.ExecuteNonQuery()
                Me.intSectionID = cmd.Parameters("@SectionID").Value
        End Select

        ' Closed once, after whichever of the three paths ran.
        Adapter.close()

        Me.Close()
    End Sub
End Class
