' Fills this form's combo boxes from database tables and lays out its grids. ComboSET and
' ComboSETforPat build a SELECT from a table name, an optional WHERE condition and optional
' sortOrder ordering. They open a connection of the kind chosen by DBType and add each row as a
' MyList item, optionally after one leading placeholder item. ComboSETforPat also rebuilds the
' shared mapTypeAbr array, indexed by row ID, with each row's display abbreviation. Load sizes the
' form and fills the section combo, and Resize lays out the grids according to flgShowEachTime.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class frmSchedule
    Inherits System.Windows.Forms.Form


    '''   <summary>
    '''   コンボボックスの内容を設定
    '''   </summary>
    '''   <param name="toCmb">設定するコンボボックス名</param>
    '''   <param name="motoTable">設定するテーブル名</param>
    '''   <param name="strField">コンボボックス項目になるフィールド名</param>
    '''   <param name="IDField">コンボボックスIDになるフィールド名</param>
    '''   <param name="Hyoujijun">ソートをかけるかどうか</param>
    '''   <param name="Subete">「なし」及び「全て」（「選択して下さい」など）項目を設定する場合True</param>
    '''   <param name="subeteType">「なし」及び「全て」項目を設定する場合、現在の内容と比較する値</param>
    '''   <param name="Sonota">Whereにするコマンド文字列</param>
    Private Sub ComboSET(ByVal toCmb As System.Windows.Forms.ComboBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)

        ' Untyped variables are late bound under Option Strict Off, so the same Open,
        ' ExecuteReader and Read calls work on whichever provider class is created below.
        Dim cn, cm, dr

        Dim strSql As String

        'SQL文の組み立て 
        strSql = "SELECT * FROM " & motoTable
        ' Sonota is appended verbatim after WHERE, so it must be a complete condition. For
        ' example, mst_Section with an empty Sonota and Hyoujijun True gives "SELECT * FROM
        ' mst_Section ORDER BY sortOrder;", which requires a sortOrder column.
        If Sonota <> "" Then strSql += " WHERE " & Sonota
        If Hyoujijun = True Then
            strSql += " ORDER BY sortOrder;"
        Else
            strSql += ";"
        End If

        ' Any DBType other than SQLite or Access uses the SQL Server client.
        Select Case DBType
            Case DBTypes.SQLite
                cn = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New System.Data.OleDb.OleDbConnection
            Case Else
                cn = New System.Data.SqlClient.SqlConnection
        End Select
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()

        'コマンドオブジェクトを作る 
        Select Case DBType
            Case DBTypes.SQLite
                cm = New System.Data.SQLite.SQLiteCommand(strSql, cn)
            Case DBTypes.Access
                cm = New System.Data.OleDb.OleDbCommand(strSql, cn)
            Case Else
                cm = New System.Data.SqlClient.SqlCommand(strSql, cn)
        End Select

        'SQLを実行してデータリーダを返す(実行時例外発生有り）
        dr = cm.ExecuteReader

        ' Items are cleared first, so the combo holds only this query's rows plus at most one
        ' placeholder. The placeholder's ID is 0, except 出勤不可, which gets -1. A subeteType not
        ' listed adds no placeholder.
        toCmb.Items.Clear()
        If Subete = True Then
            Select Case subeteType
                Case 0 'なし
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                Case 1 '全て
                    toCmb.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                Case 3 '出勤不可
                    toCmb.Items.Add(New MyList("出勤不可", -1, ""))
            End Select

        End If

        If dr.HasRows = True Then
            Do While dr.Read
                ' The ID is converted through its string form, so a non-numeric ID column throws
                ' here.
                toCmb.Items.Add(New MyList(dr.Item(strField).ToString, CInt(dr.Item(IDField).ToString), ""))
                ' Every row whose ID equals matchID selects its own item, so the last match wins.
                ' The index counts any placeholder.
                If dr.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            Loop
        End If

        'データリーダーのクローズ
        dr.Close()
        'コネクションオブジェクトのクローズ
        cn.Close()

        ' A matchID of 0 selects the first item, which is the placeholder when one was added.
        If matchID = 0 And toCmb.Items.Count > 0 Then toCmb.SelectedIndex = 0
    End Sub

    '''   <summary>
    '''   コンボボックスの内容を設定
    '''   </summary>
    '''   <param name="toCmb">設定するコンボボックス名</param>
    '''   <param name="motoTable">設定するテーブル名</param>
    '''   <param name="strField">コンボボックス項目になるフィールド名</param>
    '''   <param name="IDField">コンボボックスIDになるフィールド名</param>
    '''   <param name="Hyoujijun">ソートをかけるかどうか</param>
    '''   <param name="Subete">「なし」及び「全て」（「選択して下さい」など）項目を設定する場合True</param>
    '''   <param name="subeteType">「なし」及び「全て」項目を設定する場合、現在の内容と比較する値</param>
    '''   <param name="Sonota">Whereにするコマンド文字列</param>
    Private Sub ComboSETforPat(ByVal toCmb As System.Windows.Forms.ComboBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)

        Dim cn, cm, dr
        Dim strSql As String

        Dim intSymbolCount As Integer = 0

        ' Resetting mapTypeAbr ensures it holds only entries from this query.
        mapTypeAbr = Nothing

        'SQL文の組み立て 
        strSql = "SELECT * FROM " & motoTable
        If Sonota <> "" Then strSql += " WHERE " & Sonota
        If Hyoujijun = True Then
            strSql += " ORDER BY sortOrder;"
        Else
            strSql += ";"
        End If

        Select Case DBType
            Case DBTypes.SQLite
                cn = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                cn = New System.Data.OleDb.OleDbConnection
            Case Else
                cn = New System.Data.SqlClient.SqlConnection
        End Select
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()

        'コマンドオブジェクトを作る 
        Select Case DBType
            Case DBTypes.SQLite
                cm = New System.Data.SQLite.SQLiteCommand(strSql, cn)
            Case DBTypes.Access
                cm = New System.Data.OleDb.OleDbCommand(strSql, cn)
            Case Else
                cm = New System.Data.SqlClient.SqlCommand(strSql, cn)
        End Select

        'SQLを実行してデータリーダを返す(実行時例外発生有り）
        dr = cm.ExecuteReader

        toCmb.Items.Clear()
        If Subete = True Then
            Select Case subeteType
                Case 0 'なし
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                Case 1 '全て
                    toCmb.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                Case 3 '出勤不可
                    toCmb.Items.Add(New MyList("出勤不可", -1, ""))
            End Select

        End If

        If dr.HasRows = True Then
            Do While dr.Read
                ' The array's upper bound grows to the largest ID seen so far. For example, IDs 3
                ' then 7 give bound 3 and then 7, and slots for IDs that never appear stay
                ' Nothing.
                If intSymbolCount < CInt(dr.Item(IDField)) Then
                    intSymbolCount = dr.Item(IDField)
                    ReDim Preserve mapTypeAbr(intSymbolCount)
                End If
                '適用コンボには略名を記載
                If dr.item("abbreviation").ToString.Trim <> "" Then
                    ' The label is the abbreviation, " : ", then the name. The map stores the
                    ' trimmed abbreviation, but the label uses it untrimmed.
                    mapTypeAbr(dr.Item(IDField)) = dr.item("abbreviation").ToString.Trim
                    toCmb.Items.Add(New MyList(dr.item("abbreviation").ToString & " : " & dr.Item(strField).ToString, CInt(dr.Item(IDField).ToString), ""))
                Else
                    ' When the abbreviation is blank, the patSymbol entry chosen by the row's
                    ' symbolNo is used for both the map and the label.
                    mapTypeAbr(dr.Item(IDField)) = patSymbol(dr.item("symbolNo"))
                    toCmb.Items.Add(New MyList(patSymbol(dr.item("symbolNo")) & " : " & dr.Item(strField).ToString, CInt(dr.Item(IDField).ToString), ""))
                End If
                If dr.Item(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            Loop
        End If

        'データリーダーのクローズ
        dr.Close()
        'コネクションオブジェクトのクローズ
        cn.Close()

        If matchID = 0 And toCmb.Items.Count > 0 Then toCmb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Turns the each-time grid on, caps the width, fills sections and gates printing.
    ''' </summary>
    Private Sub frmSchedule_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        flgShowEachTime = True
        grdEachTime.Visible = True

        ' The width is capped at 1200 and otherwise matches the parent. This relies on ParentForm
        ' being set when Load runs.
        If Me.ParentForm.Width > 1200 Then
            Me.Width = 1200
        Else
            Me.Width = Me.ParentForm.Width
        End If

        ' Sections are sorted and have no placeholder. Passing matchID 0 already selects the first
        ' item, and the check below repeats that.
        Me.ComboSET(Me.cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0) 'セクション名を設定
        If Me.cmbSection.Items.Count > 0 Then
            Me.cmbSection.SelectedIndex = 0
        End If

        ' A negative PurchaseStatus disables printing.
        If PurchaseStatus < 0 Then
            Me.btnPrint.Enabled = False
        End If
        flgHJ = False
    End Sub

    Private Sub frmSchedule_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeEachGrid()
    End Sub

    ''' <summary>
    ''' When each-time rows are shown, grdShift leaves 300 pixels at the bottom and grdEachTime sits
    ''' just under it, overlapping by 1. For example, with Height 800 and grdShift.Top 100, grdShift
    ''' becomes 400 high and grdEachTime.Top becomes 499.
    ''' </summary>
    Private Sub ResizeEachGrid()
        If flgShowEachTime = False Then
            grdShift.Height = Me.Height - grdShift.Top - 30
        Else
            grdShift.Height = Me.Height - grdShift.Top - 300
            grdEachTime.Top = grdShift.Top + grdShift.Height - 1
            grdEachTime.Height = 270
            grdEachTime.Width = Me.Width - grdEachTime.Left - 21
        End If
        ' A 140-pixel margin is left so grdSumType, 120 wide, can sit at grdShift's right edge
        ' with a 1-pixel overlap and the same height.
        grdShift.Width = Me.Width - grdShift.Left - 140
        grdSumType.Left = grdShift.Left + grdShift.Width - 1
        grdSumType.Height = grdShift.Height
        grdSumType.Width = 120
    End Sub

End Class
