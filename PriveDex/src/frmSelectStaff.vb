''' <summary>
''' Lets the user pick one employee of a given department and returns the choice through public
''' fields. The caller must set selectedSectionID before the form loads. Load uses it to limit
''' mst_Staff to that department's rows with notIndicate = 0, in sortOrder order, after whatever
''' placeholder listSet adds. OK stores the chosen ID in selectedStaffID and sets yameta False,
''' Cancel sets yameta True, and both close the form.
''' </summary>
Public Class frmSelectStaff

    ''' <summary>
    ''' Input read only by Load to filter the staff list.
    ''' </summary>
    Public selectedSectionID As Integer
    ''' <summary>
    ''' Output set by OK; choosing a placeholder entry yields 0.
    ''' </summary>
    Public selectedStaffID As Integer
    Public yameta As Boolean

#Region "リスト表示"
    ''' <summary>
    ''' 一覧表示欄に項目セットするルーチン
    ''' </summary>
    ''' <param name="toLst">表示先リストボックス</param>
    ''' <param name="motoTable">データ元テーブル名</param>
    ''' <param name="strField">表示</param>
    ''' <param name="IDField">キー項目名</param>
    ''' <param name="Hyoujijun">ソートオーダーの有無</param>
    ''' <param name="Subete">全てorなし追加の有無</param>
    ''' <param name="subeteType">追加可能な種類</param>
    ''' <param name="Sonota">その他条件</param>
    ''' <param name="matchID">初期選択値</param>
    Private Sub listSet(ByVal toLst As System.Windows.Forms.ListBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)
        Dim cn As Object
        Dim dr As Object
        Dim str As String
        Dim cm As Object

        ' For example, mst_Staff with condition "notIndicate = 0" and ordering gives "SELECT *
        ' FROM mst_Staff WHERE notIndicate = 0 ORDER BY sortOrder;".
        str = "SELECT * FROM " & motoTable

        If Sonota <> "" Then
            str &= " WHERE " & Sonota
        End If
        If Hyoujijun = True Then
            str &= " ORDER BY sortOrder;"
        Else
            str &= ";"
        End If

        ' DBType selects SQLite (0), Access via OleDb (1) or SQL Server (other); Object variables
        ' make the calls below late-bound.
        Select Case DBType
            Case 0 'SQLite
                cn = New SQLite.SQLiteConnection
            Case 1 'Access
                cn = New System.Data.OleDb.OleDbConnection
            Case Else 'SQLServer
                cn = New System.Data.SqlClient.SqlConnection
        End Select

        cn.ConnectionString = pbl_strConnectionString
        cn.Open()

        Select Case DBType
            Case 0 'SQLite
                cm = New SQLite.SQLiteCommand(str, cn)
            Case 1 'Access
                cm = New System.Data.OleDb.OleDbCommand(str, cn)
            Case Else 'SQLServer
                cm = New System.Data.SqlClient.SqlCommand(str, cn)
        End Select

        dr = cm.ExecuteReader()

        toLst.Items.Clear()

        ' A placeholder added here has ID 0 and sits at index 0.
        If Subete = True Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toLst.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toLst.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toLst.Items.Add(New MyList("選択して下さい", 0, ""))
            End Select
        End If

        If dr.hasrows = True Then
            Do While dr.Read()
                toLst.Items.Add(New MyList(dr.Item(strField).ToString, CInt(dr.Item(IDField).ToString), ""))
                ' The last row whose ID equals matchID ends up selected.
                If dr.Item(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            Loop
        End If

        dr.Close()
        cn.Close()

        '個別設定
        If matchID = 0 Then
            ' matchID 0 clears any selection made in the loop.
            toLst.SelectedIndex = -1
        End If

    End Sub

#End Region

#Region "フォームイベント"
    Private Sub frmSelectStaff_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With selectedSectionID 3, the condition becomes "SectionID = 3 AND notIndicate = 0".
        Call listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, True, 1, "SectionID = " & selectedSectionID.ToString & " AND notIndicate = 0", 0)
        ' Selects the first item, which is the placeholder when one was added.
        If lstStaff.Items.Count > 0 Then
            lstStaff.SelectedIndex = 0
        End If
    End Sub
#End Region

#Region "ボタンイベント"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        yameta = True
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lstStaff.SelectedIndex < 0 Then
            MsgBox("従業員が選択されていません")
            Exit Sub
        End If

        yameta = False

        ' itemdata goes straight to CInt here, with no Val as in the department form.
        selectedStaffID = CInt(lstStaff.SelectedItem.itemdata)
        Me.Close()
    End Sub

#End Region
End Class
