' Lets the user edit company details, a backup folder, a day-change hour, a password option and
' printer choices, and switch the data store between SQLite, an Access MDB and SQL Server. On load
' the form fills its database and printer lists, then LoadSettings reads each base_Basic row into
' its control and inserts an empty row for any missing name, so that UpdateGeneral's UPDATE
' statements always have a row to change. OK validates the password, runs UpdateGeneral, which
' writes ten rows back by position, and copies the password and printer choices into shared
' variables before SaveIniFile. Postal-code lookups read a ZipCode table that the CSV import
' fills. The database switch exports the data to a zip, rewrites the connection string, checks or
' creates the new database and imports the data again.
Imports System.Drawing.Printing
Imports System.Threading

Public Class SetUp

#Region "変数"

    Dim flgHJ As Boolean = False

#End Region

#Region "フォームロード"

    Private Sub SetUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The backup group appears when this computer is the configured server, or when the store
        ' is a local SQLite or MDB file rather than SQL Server.
        If Environment.MachineName = ServerName Or DBType <> DBTypes.SQLServer Then
            grpBackUp.Visible = True
        End If
        ' Items must be added in this order (SQLite, MDB, SQLServer), because list indexes are
        ' used directly as DBType values, here and in btnChangeDB_Click.
        lstDBOrigin.Items.Add("SQLite")
        lstDBOrigin.Items.Add("MDB")
        lstDBOrigin.Items.Add("SQLServer")
        lstDBNew.Items.Add("SQLite")
        lstDBNew.Items.Add("MDB")
        lstDBNew.Items.Add("SQLServer")
        ' Shows the current store as the source database; index 0 is SQLite, 1 is MDB and 2 is
        ' SQLServer, following the order above.
        lstDBOrigin.SelectedIndex = DBType

        ' Prefixes the system name to the caption only when one is set. A name "A" and a caption
        ' "B" give "AB"; an empty name leaves the caption unchanged.
        Me.Text = Convert.ToString(IIf(Not pbl_strgnrSystemName = "", pbl_strgnrSystemName + Me.Text, Me.Text))

        '   プリンターが複数インストールしている場合は、
        'コンボボックスListに登録します。
        lstPrinterName.Items.Clear()
        ' Each installed printer name is listed. Choosing one later fires
        ' lstPrinterName_SelectedIndexChanged, which fills the tray and paper lists.
        For Each sPrinterName In PrinterSettings.InstalledPrinters
            lstPrinterName.Items.Add(sPrinterName)
        Next

        ' Must run after the printer list is filled. LoadSettings selects the saved printer by its
        ' text, and that selection refills the tray and paper lists before they are searched.
        LoadSettings()

    End Sub

#End Region

#Region "設定保存"

    ''' <summary>
    ''' Validates only when password use is checked. A blank or whitespace-only first entry is
    ''' rejected, and so is any difference between the two entries. The form closes only when
    ''' UpdateGeneral completes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If chkUsePass.Checked And txtPass1.Text.Trim = "" Then
            MsgBox("パスワードが設定されていません")
            Exit Sub
        End If
        If chkUsePass.Checked And txtPass1.Text <> txtPass2.Text Then
            MsgBox("パスワードが上下で異なっています")
            Exit Sub
        End If

        Try
            UpdateGeneral()

            Me.Close()
        Catch ex As Exception
            MessageBox.Show("データの登録に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region

#Region "設定読込"

    ''' <summary>
    ''' Opens one connection for the current DBType and handles ten settings in turn. For each it
    ''' reads ItemValue into its control, or inserts a row when the name is missing: an empty value
    ''' for the text items and '0' for the day-change hour. It then restores the password and
    ''' printer choices from shared variables. Running it ensures every row that UpdateGeneral
    ''' updates exists.
    ''' </summary>
    Private Sub LoadSettings()

        Me.Cursor = Cursors.AppStarting

        Dim sqlCommand, strSQL As String
        Dim objRead, objConn, objCmd As Object
        '   コネクションオープン
        Select Case DBType
            Case DBTypes.SQLite
                objConn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                objConn = New OleDb.OleDbConnection
            Case Else
                objConn = New SqlClient.SqlConnection
        End Select
        objConn.ConnectionString = pbl_strConnectionString
        objConn.Open()
        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社郵便番号';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        ' Only the first returned row is read. If a name appears more than once, the first row
        ' wins.
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            txtPost.Text = objRead.Item("ItemValue")
            ' An empty sqlCommand marks that no insert is needed. The next block tests it.
            sqlCommand = ""
        Else
            ' Creating the row here lets the later UPDATE for this name match something; otherwise
            ' the saved value would be lost.
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社郵便番号','')"
        End If
        ' The reader must be closed before running another command on the same connection.
        ' SqlClient rejects a second command while a reader is open, unless MARS is enabled.
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社都道府県';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            ' Same read-or-insert pattern as the postal code, for the prefecture setting.
            txtPref.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社都道府県','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社市町村';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            txtCity.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社市町村','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社住所';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            txtAddr.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社住所','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社ビル名等';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            ' Building name row: same pattern. An existing value always replaces the text box
            ' contents.
            txtBuill.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社ビル名等','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社電話番号';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            txtTel.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社電話番号','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社FAX番号';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            txtFax.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社FAX番号','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '会社名';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            txtName.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('会社名','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = 'バックアップフォルダ';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            ' The backup folder row is read here. Button3 can change it, and only OK saves it.
            txtBacUpFolder.Text = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('バックアップフォルダ','')"
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        '   データ件数取得
        strSQL = "SELECT ItemValue FROM base_Basic WHERE ItemName = '日付変更時間';"
        Select Case DBType
            Case DBTypes.SQLite
                objCmd = New SQLite.SQLiteCommand(strSQL, objConn)
            Case DBTypes.Access
                objCmd = New OleDb.OleDbCommand(strSQL, objConn)
            Case Else
                objCmd = New SqlClient.SqlCommand(strSQL, objConn)
        End Select
        objRead = objCmd.ExecuteReader
        If objRead.HasRows = True Then
            objRead.Read()
            ' The stored text is converted implicitly to the TrackBar's integer Value. Text that
            ' does not parse, or a number outside the TrackBar's Minimum–Maximum range, throws.
            tbDayChange.Value = objRead.Item("ItemValue")
            sqlCommand = ""
        Else
            ' A missing day-change row is created as '0', and the control is set to 0 so that the
            ' screen and the table agree.
            sqlCommand = "INSERT INTO base_Basic (ItemName,ItemValue) VALUES ('日付変更時間','0')"
            tbDayChange.Value = 0
        End If
        objRead.Close()
        If Not sqlCommand = "" Then
            Select Case DBType
                Case DBTypes.SQLite
                    objCmd = New SQLite.SQLiteCommand(sqlCommand, objConn)
                Case DBTypes.Access
                    objCmd = New OleDb.OleDbCommand(sqlCommand, objConn)
                Case Else
                    objCmd = New SqlClient.SqlCommand(sqlCommand, objConn)
            End Select
            objCmd.ExecuteNonQuery()
        End If

        ' The remaining settings come from shared variables rather than the database, so the
        ' connection is closed first.
        objConn.Close()


        ' Password state is restored from the shared values that UpdateGeneral writes back. Both
        ' boxes get the same text, so an unchanged password passes the equality check on OK.
        chkUsePass.Checked = passUse
        txtPass1.Text = PassWord
        txtPass2.Text = PassWord

        Dim i As Integer
        '   印刷設定部分
        For i = 0 To lstPrinterName.Items.Count - 1
            ' Matches by exact item text. With no match the list stays unselected, and
            ' UpdateGeneral then stores an empty printer name.
            If lstPrinterName.Items.Item(i) = pbl_printerName Then
                lstPrinterName.SelectedIndex = i
                Exit For
            End If
        Next
        ' The tray and paper lists hold only what the selected printer reported. If no printer was
        ' selected above, these loops find nothing to match.
        For i = 0 To lstPrinterTray.Items.Count - 1
            If lstPrinterTray.Items.Item(i) = pbl_printerTray Then
                lstPrinterTray.SelectedIndex = i
                Exit For
            End If
        Next
        For i = 0 To lstPaperSize.Items.Count - 1
            If lstPaperSize.Items.Item(i) = pbl_printerPaperSize Then
                lstPaperSize.SelectedIndex = i
                Exit For
            End If
        Next

        Me.Cursor = Cursors.Default

    End Sub

#End Region

    ''' <summary>
    ''' Writes the ten settings back, saves the password and printer choices in shared variables and
    ''' calls SaveIniFile. Each UPDATE runs as its own command and is matched to cmdValues by index,
    ''' so the order of statements and the order of values must stay the same.
    ''' </summary>
    Private Sub UpdateGeneral()

        Dim strSQL As String
        Dim cmdSet() As String
        Dim cmdValues() As String
        Dim i As Integer
        Dim cmdButten As Object
        Dim cmdConn As Object

        Select Case DBType
            Case DBTypes.SQLite
                cmdConn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                cmdConn = New OleDb.OleDbConnection
            Case Else
                cmdConn = New SqlClient.SqlConnection
        End Select
        cmdConn.ConnectionString = pbl_strConnectionString
        ' One connection serves all ten UPDATE commands and is closed after the loop.
        cmdConn.Open()

        strSQL = "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社郵便番号';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社都道府県';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社市町村';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社住所';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社ビル名等';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社電話番号';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社FAX番号';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '会社名';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = 'バックアップフォルダ';"
        strSQL = strSQL + "UPDATE base_Basic SET ItemValue = @ItemValue WHERE ItemName = '日付変更時間';"
        ' Position i here pairs with the i-th UPDATE above. For example, index 2 is txtCity for
        ' 会社市町村, and index 9 is the day-change value stored as text, which LoadSettings converts
        ' back to a number.
        cmdValues = New String() {txtPost.Text, txtPref.Text, txtCity.Text, txtAddr.Text, txtBuill.Text, txtTel.Text, txtFax.Text, txtName.Text, txtBacUpFolder.Text, tbDayChange.Value.ToString}

        ' The trailing semicolon makes Split return 11 pieces. The last piece is empty and is
        ' skipped below, so cmdValues is indexed only for 0 to 9.
        cmdSet = Split(strSQL, ";")

        For i = 0 To UBound(cmdSet)
            If cmdSet(i) <> "" Then
                Select Case DBType
                    Case DBTypes.SQLite
                        cmdButten = New SQLite.SQLiteCommand(cmdSet(i), cmdConn)
                    Case DBTypes.Access
                        cmdButten = New OleDb.OleDbCommand(cmdSet(i), cmdConn)
                    Case Else
                        cmdButten = New SqlClient.SqlCommand(cmdSet(i), cmdConn)
                End Select
                ' Each command has exactly one parameter, bound to the value at the same index.
                cmdButten.Parameters.AddWithValue("@ItemValue", cmdValues(i))
                cmdButten.ExecuteNonQuery()
            End If
        Next
        cmdConn.Close()

        PassWord = txtPass1.Text
        ' The checkbox state is stored as the shared ePassUse value that LoadSettings reads back.
        If chkUsePass.Checked Then passUse = ePassUse.Use Else passUse = ePassUse.NotUse

        ' An unselected list stores an empty string, so no stale printer, tray or paper name is
        ' kept.
        If lstPrinterName.SelectedIndex >= 0 Then pbl_printerName = lstPrinterName.SelectedItem.ToString Else pbl_printerName = ""
        If lstPrinterTray.SelectedIndex >= 0 Then pbl_printerTray = lstPrinterTray.SelectedItem.ToString Else pbl_printerTray = ""
        If lstPaperSize.SelectedIndex >= 0 Then pbl_printerPaperSize = lstPaperSize.SelectedItem.ToString Else pbl_printerPaperSize = ""

        ' Runs last, after all the shared printer and password values are set, so those are the
        ' values SaveIniFile has available.
        SaveIniFile()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens a fixed web page through the shell, which uses the default browser.
        Process.Start("http://www.post.japanpost.jp/zipcode/dl/kogaki.html")
    End Sub

    ''' <summary>
    ''' Imports a postal-code CSV through clsMkSQL.PostCode, which returns True on success. A
    ''' cancelled dialog does nothing, and the wait cursor is reset on every path after it is set.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim strFilePath As String

        'OpenFileDialogオブジェクトを作成する
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.DefaultExt = ".csv"
        openFileDialog1.Filter = "csvファイル(*.csv)|*.csv"
        openFileDialog1.FilterIndex = 1

        If openFileDialog1.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        strFilePath = openFileDialog1.FileName

        ' Guards against an empty file name even after the dialog returns a result other than
        ' Cancel.
        If strFilePath = "" Then
            Me.Cursor = Cursors.Default
            MsgBox("参照元データが指定されていません")
            Exit Sub
        End If

        Dim clsDB As New clsMkSQL

        If clsDB.PostCode(strFilePath) Then
            Me.Cursor = Cursors.Default
            MsgBox("取込完了しました")
        Else
            Me.Cursor = Cursors.Default
            MsgBox("データベースへの取り込みに失敗しました")
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The same lookup also runs when Enter is pressed in txtPost.
        getAddress()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim fDialog As New FolderBrowserDialog()

        ' Cancelling leaves the current folder. A chosen folder is saved only when OK is pressed.
        If fDialog.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        txtBacUpFolder.Text = fDialog.SelectedPath

    End Sub

    Private Sub txtPost_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPost.KeyPress

        ' Chr(13) is the carriage return that the Enter key produces.
        If e.KeyChar = Chr(13) Then
            getAddress()
        End If

    End Sub

    ''' <summary>
    ''' Looks up the address for the typed postal code. Spaces at either end and every hyphen are
    ''' removed first, so " 123-4567 " becomes "1234567" before it is matched against the 郵便番号7
    ''' column. The first matching row fills the prefecture, city and town boxes. No match leaves
    ''' all three unchanged.
    ''' </summary>
    Private Sub getAddress()
        '   アドレスを検索する

        Dim sqlCmd As String
        Dim rsFind As Object
        Dim deleteObj As Object
        Dim connection As Object


        Dim strPostCode As String = Trim(txtPost.Text)
        strPostCode = strPostCode.Replace("-", "")

        sqlCmd = "SELECT 都道府県名,市区町村名,町域名 FROM ZipCode WHERE 郵便番号7 = @PostCode;"


        Select Case DBType
            Case DBTypes.SQLite
                connection = New SQLite.SQLiteConnection
            Case DBTypes.Access
                connection = New OleDb.OleDbConnection
            Case Else
                connection = New SqlClient.SqlConnection
        End Select
        connection.ConnectionString = pbl_strConnectionString
        connection.Open()

        Select Case DBType
            Case DBTypes.SQLite
                deleteObj = New SQLite.SQLiteCommand(sqlCmd, connection)
            Case DBTypes.Access
                deleteObj = New OleDb.OleDbCommand(sqlCmd, connection)
            Case Else
                deleteObj = New SqlClient.SqlCommand(sqlCmd, connection)
        End Select
        ' The code is passed as a parameter rather than joined into the SQL text.
        deleteObj.Parameters.AddWithValue("@PostCode", strPostCode)

        rsFind = deleteObj.ExecuteReader
        If rsFind.Read = True Then
            ' The prefecture is copied as stored, while the city and town values are converted to
            ' strings and trimmed.
            txtPref.Text = rsFind.Item("都道府県名")
            txtCity.Text = rsFind.Item("市区町村名").ToString.Trim
            txtAddr.Text = rsFind.Item("町域名").ToString.Trim
        End If
        rsFind.Close()
        connection.Close()

    End Sub

    ''' <summary>
    ''' Toggles masking on both password boxes. Assigning "" to PasswordChar gives the null
    ''' character, which shows plain text; "*" masks again.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        If sender.checked = True Then
            txtPass1.PasswordChar = ""
            txtPass2.PasswordChar = ""
        Else
            txtPass1.PasswordChar = "*"
            txtPass2.PasswordChar = "*"
        End If

    End Sub

    ''' <summary>
    ''' Reads the newly selected printer's paper sizes and sources through a PrintDocument, and
    ''' refills both lists. Clearing removes the previous printer's entries, and any earlier tray or
    ''' paper selection is lost.
    ''' </summary>
    Private Sub lstPrinterName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPrinterName.SelectedIndexChanged

        '   印刷設定部分
        Dim objPrintDoc As New PrintDocument
        Dim objPaper As PaperSize
        Dim objTray As PaperSource

        objPrintDoc.PrinterSettings.PrinterName = lstPrinterName.SelectedItem.ToString

        '   用紙サイズをコンボリストに設定します。
        lstPaperSize.Items.Clear()
        For Each objPaper In objPrintDoc.PrinterSettings.PaperSizes
            lstPaperSize.Items.Add(objPaper.PaperName)
        Next

        '   印刷用トレイ設定をコンボリストに設定します。
        lstPrinterTray.Items.Clear()
        For Each objTray In objPrintDoc.PrinterSettings.PaperSources
            lstPrinterTray.Items.Add(objTray.SourceName)
        Next

    End Sub

    Private Sub tbDayChange_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDayChange.ValueChanged

        ' The label mirrors the trackbar. It also updates when LoadSettings sets the value, but
        ' only if that value differs from the current one.
        Me.lblDayChange.Text = tbDayChange.Value.ToString

    End Sub

    ''' <summary>
    ''' Switches the data store. It validates both selections, asks for a password when SQL Server
    ''' is the target, and confirms. Optionally it exports data to a zip with the old connection. It
    ''' then saves the new type and builds its connection string, checks or creates the database and
    ''' its tables, and optionally imports the zip with the new connection.
    ''' </summary>
    Private Sub btnChangeDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeDB.Click

        If lstDBNew.SelectedIndex < 0 Or lstDBOrigin.SelectedIndex < 0 Then
            MsgBox("新旧のデータベースを両方選択して下さい。")
            Exit Sub
        End If
        ' Source and target are compared by list index, which works because both lists share the
        ' same order.
        If lstDBNew.SelectedIndex = lstDBOrigin.SelectedIndex Then
            MsgBox("同じデータベースへの変更はできません。")
            Exit Sub
        End If

        ' The target index is compared to the DBTypes value, which again relies on the list order
        ' set at load. A cancelled InputBox returns an empty string, which fails the check.
        If lstDBNew.SelectedIndex = DBTypes.SQLServer Then
            If InputBox("SQLServerを利用するためのパスワードをご入力ください") <> "<SQLSERVER_FEATURE_PASSWORD>" Then
                MsgBox("SQLServerをご利用いただくには別途ご契約が必要です。")
                Exit Sub
            End If
        End If

        If Not MsgBox("データベースを変更します。よろしいですか", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then Exit Sub

        '   スプラッシュの表示
        pbl_frmSplash.Show()
        pbl_frmSplash.BringToFront()
        pbl_frmSplash.Cursor = Cursors.WaitCursor

        '   旧データをCSV形式にエクスポート
        If chkWithData.Checked Then
            ShowInfo("旧データを書き出しています...")
            ' Must run before DBType and the connection string change, because the export reads
            ' from the current (old) database.
            DBtoCSV(False, pbl_strAppPath + "\tmpbcup.zip")
        End If

        ' Kept so that a failed database creation can restore the previous store.
        Dim oldDBType As Integer = DBType
        Dim oldConnStr As String = pbl_strConnectionString
        DBType = lstDBNew.SelectedIndex
        lstDBOrigin.SelectedIndex = DBType
        ' The new type is saved to the settings file before the new database is verified. The
        ' failure path below saves the old type again.
        SaveIniFile()

        '   接続文字列の設定
        Select Case DBType
            Case DBTypes.SQLite
                ' A relative data source is resolved against the process's current directory.
                pbl_strConnectionString = "Data Source=bssift.db"
            Case DBTypes.Access
                ' With no MDB file, the switch falls back to SQLite and saves that choice. The
                ' handler then continues to check tables and import data into SQLite.
                If System.IO.File.Exists(pbl_strAppPath + "\shiftdb.mdb") = False Then
                    MsgBox("MDBのファイルが存在しません。インターネットに接続できる環境でソフトを起動していただくと、ファイルが自動的にダウンロードされます。その後でデータベースタイプをMDBにご変更ください。")
                    DBType = DBTypes.SQLite
                    pbl_strConnectionString = "Data Source=bssift.db"
                    lstDBOrigin.SelectedIndex = DBType
                    SaveIniFile()
                Else
                    ' The Jet 4.0 OLE DB provider is used with the MDB path and database password
                    ' held in shared variables.
                    pbl_strConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pbl_strMdbFilePath & ";Jet OLEDB:Database Password=" & pbl_strMdbPassword & ";"
                End If
            Case DBTypes.SQLServer
                '   サーバー名が設定されていない場合は、設定します。
                If ServerName = "" Then
                    ' The server name is asked for only once. Yes uses this computer's name; No
                    ' asks for a name, and leaving it blank ends the application through End.
                    If MsgBox("このコンピュータの中にデータベースがありますか？他のコンピュータやサーバーなどにデータベースがある場合は「いいえ」をクリックして下さい。", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ServerName = Environment.MachineName
                    Else
                        ServerName = InputBox("サーバーとなるコンピュータのコンピュータ名を入力して下さい。空白でソフトは終了します。" + _
                                              "コントロールパネル(クラシック)のシステムをダブルクリックするとコンピュータ名にフルコンピュータ名として記載されています。" + _
                                              "この時の最後のピリオドは取ってください。")
                    End If
                    SaveIniFile()
                    If ServerName = "" Then
                        End
                    End If
                End If

                ' A local server uses the SQLEXPRESS named instance. A remote one appends SQLIP
                ' after a comma; for example, server "PC1" gives "PC1\SQLEXPRESS," followed by the
                ' SQLIP value.
                If Environment.MachineName = ServerName Then
                    pbl_strSQLServer = ServerName + "\SQLEXPRESS"
                Else
                    '   SQLのIPアドレスを設定
                    If SQLIP = "" Then
                        SQLIP = InputBox("SQLサーバーのTCPIPを入力して下さい。空白でソフトは終了します。")
                        SaveIniFile()
                        ' SQLIP is asked for only when it is empty and is saved right away. A
                        ' blank answer ends the application.
                        If SQLIP = "" Then End
                    End If
                    pbl_strSQLServer = ServerName + "\SQLEXPRESS," + SQLIP
                End If

                pbl_strSQLFileName = "PriveDexChildDB"
                pbl_strSQLID = "bssiftowner"
                pbl_strSQLPassword = "<SQL_PASSWORD>"
                ' The catalog, login and password are fixed values, combined with the server
                ' string into a SqlClient connection string.
                pbl_strConnectionString = "Data Source=" & pbl_strSQLServer & ";Initial Catalog=" & pbl_strSQLFileName & ";Persist Security Info=True;User ID=" & pbl_strSQLID & ";Password=" & pbl_strSQLPassword

        End Select

        ShowInfo("データベース情報を更新しています...")

        '   新データベース側のチェック
        Dim clsDB As clsMkSQL
        clsDB = New clsMkSQL
        ' An existing reachable database skips creation. Otherwise creation is attempted, and if
        ' creation fails the previous database type is restored and the handler stops.
        If clsDB.DBConCheck Then
        Else
            If Not clsDB.mkDataBase Then
                pbl_frmSplash.Cursor = Cursors.Arrow
                ' The splash is hidden before the message box, so that the box is not covered. The
                ' list is resynchronized with the restored type before saving.
                pbl_frmSplash.Hide()
                MsgBox("データベース接続エラーです。システム管理者までご連絡ください。もしくは、SQLサーバーがインストールされていません")
                DBType = oldDBType
                pbl_strConnectionString = oldConnStr
                lstDBOrigin.SelectedIndex = DBType
                SaveIniFile()
                Exit Sub
            End If
            '   新規作成していた場合には命令を前後で発行しないので、5秒スリープ
            Threading.Thread.Sleep(5000)
        End If
        ' A failed table check only warns. The import below still runs.
        If Not clsDB.TblCheck Then
            MsgBox("テーブルの更新に失敗しました")
        End If

        '   旧データをCSV形式から変更後のデータベースに取り込み
        If chkWithData.Checked Then
            ShowInfo("旧データを取り込んでいます...")
            ' Reads back the zip written before the switch, now through the new connection string.
            CSVtoDB(False, False, pbl_strAppPath + "\tmpbcup.zip")
        End If

        '   スプラッシュの非表示
        pbl_frmSplash.Cursor = Cursors.Arrow
        pbl_frmSplash.Hide()

        ' Reports completion even when the table check above failed.
        MsgBox("データベースを変更しました")

    End Sub
End Class
