' Fills the form's list box and combo boxes from database tables, using SQLite, OleDb or SqlClient
' objects depending on mdlStd.DBType. Load first fills two combos from in-memory arrays and then
' loads mst_Section through ComboSET. Selecting a section, including the first automatic
' selection, raises cmbSection_SelectedIndexChanged. That handler reloads mst_Classify, the seven
' mst_WorkPat combos and mst_Staff filtered by the chosen SectionID, then calls tableIndicate.
' flgHyouji stays True for the whole of that refill.
Imports System.Data.OleDb    'これが必要。
Imports System.Math

Partial Public Class frmMstStaff
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the query, opens a connection and command of the matching provider, and clears toLst.
    ''' It then optionally adds one leading entry with ID 0 and adds one MyList per row, holding the
    ''' display text and the integer ID.
    ''' </summary>
    Private Sub listSet(toLst As ListBox, motoTable As String, strField As String, _
                           IDField As String, Hyoujijun As Boolean, _
                           Subete As Boolean, subeteType As Integer, Sonota As String, matchID As Integer)
        '第一引数:ドロップして追加する場所
        '第二引数:読み込むテーブル
        '第三引数:表示させる項目
        '第四引数:非表示項目
        '第五引数:表示順か否か
        '登録日時　2008/01/12　新規作成
        Dim strSQL As String
        ' Sonota is appended verbatim after WHERE, so callers pass a complete condition. For
        ' example, mst_Staff with "SectionID = 3" and Hyoujijun True gives "SELECT * FROM
        ' mst_Staff WHERE SectionID = 3 ORDER BY sortOrder;".
        strSQL = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            strSQL = strSQL & " WHERE " & Sonota
        End If
        ' With Hyoujijun True, the table must have a sortOrder column or the query fails.
        If Hyoujijun Then
            strSQL = strSQL & " ORDER BY sortOrder;"
        Else
            strSQL = strSQL & ";"
        End If
        Dim Cn As Object
        ' Any DBType other than SQLite or Access falls through to SqlClient.
        Select Case mdlStd.DBType
            Case DBTypes.SQLite
                Cn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                Cn = New OleDbConnection
            Case Else
                Cn = New SqlClient.SqlConnection
        End Select
        ' Cn, Cm and Dr are Object, so these members are bound late at run time.
        Cn.ConnectionString = mdlStd.pbl_strConnectionString
        Cn.Open()
        Dim Cm As Object
        Select Case mdlStd.DBType
            Case DBTypes.SQLite
                Cm = New SQLite.SQLiteCommand(strSQL, Cn)
            Case DBTypes.Access
                Cm = New OleDbCommand(strSQL, Cn)
            Case Else
                Cm = New SqlClient.SqlCommand(strSQL, Cn)
        End Select
        Dim Dr As Object = Cm.ExecuteReader
        toLst.Items.Clear()
        ' A subeteType that matches no case adds nothing even when Subete is True. Here Huka is
        ' not among the cases.
        If Subete Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toLst.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toLst.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toLst.Items.Add(New MyList("選択して下さい", 0, ""))
            End Select
        End If
        If Dr.HasRows = True Then
            While Dr.Read
                ' The ID value goes through its string form before CInt, so it must be text that
                ' parses as an integer.
                toLst.Items.Add(New MyList( _
                        Dr(strField).ToString, CInt(Dr(IDField).ToString()), ""))
                ' Every matching row moves the selection, so if several rows share matchID, the
                ' last one stays selected.
                If Dr(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            End While
        End If
        Dr.Close()
        Cn.Close()
        ' A matchID of 0 always ends with no selection, even if a placeholder or a row with ID 0
        ' was selected above.
        If matchID = 0 Then
            toLst.SelectedIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Works like listSet on a ComboBox, with two differences: it adds a Huka case, and it uses a
    ''' different final selection rule.
    ''' </summary>
    Private Sub ComboSET(toCmb As ComboBox, motoTable As String, strField As String, _
                           IDField As String, Hyoujijun As Boolean, _
                           Subete As Boolean, subeteType As Integer, Sonota As String, matchID As Integer)
        '第一引数:ドロップして追加する場所
        '第二引数:読み込むテーブル
        '第三引数:表示させる項目
        '第四引数:非表示項目
        '第五引数:表示順か否か
        '登録日時　2008/01/12　新規作成
        Dim strSQL As String
        strSQL = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            strSQL = strSQL & " WHERE " & Sonota
        End If
        If Hyoujijun Then
            strSQL = strSQL & " ORDER BY sortOrder;"
        Else
            strSQL = strSQL & ";"
        End If
        Dim Cn As Object
        Select Case mdlStd.DBType
            Case DBTypes.SQLite
                Cn = New SQLite.SQLiteConnection
            Case DBTypes.Access
                Cn = New OleDbConnection
            Case Else
                Cn = New SqlClient.SqlConnection
        End Select
        Cn.ConnectionString = mdlStd.pbl_strConnectionString
        Cn.Open()
        Dim Cm As Object
        Select Case mdlStd.DBType
            Case DBTypes.SQLite
                Cm = New SQLite.SQLiteCommand(strSQL, Cn)
            Case DBTypes.Access
                Cm = New OleDbCommand(strSQL, Cn)
            Case Else
                Cm = New SqlClient.SqlCommand(strSQL, Cn)
        End Select
        Dim Dr As Object = Cm.ExecuteReader
        toCmb.Items.Clear()
        If Subete Then
            Select Case subeteType
                Case ToriatukaiCode.NasiAri
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                Case ToriatukaiCode.Zentai
                    toCmb.Items.Add(New MyList("全て", 0, ""))
                Case ToriatukaiCode.SlectErr
                    toCmb.Items.Add(New MyList("選択して下さい", 0, ""))
                ' Huka adds two entries, with IDs 0 and -1, so table rows start at index 2.
                Case ToriatukaiCode.Huka
                    toCmb.Items.Add(New MyList("なし", 0, ""))
                    toCmb.Items.Add(New MyList("出勤不可", -1, ""))
            End Select
        End If
        If Dr.HasRows = True Then
            While Dr.Read
                toCmb.Items.Add(New MyList( _
                        Dr(strField).ToString, CInt(Dr(IDField).ToString()), ""))
                If Dr(IDField) = matchID Then
                    toCmb.SelectedIndex = toCmb.Items.Count - 1
                End If
            End While
        End If
        Dr.Close()
        Cn.Close()
        ' With matchID 0 the first item is selected: the placeholder if one was added, otherwise
        ' the first row. An empty combo keeps the -1 left by Clear.
        If matchID = 0 And toCmb.Items.Count > 0 Then
            toCmb.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '登録：2008/02/28　新規作成

        Me.Close()

    End Sub

    Private Sub frmMstStaff_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' GrdRead is cleared before any combo loading starts.
        GrdRead = False

        cmbEto.Items.Clear()
        cmbTuukinType.Items.Clear()
        ' etoStr must hold at least etoStrSuu entries; the same holds for howToTuukin and
        ' howTotuukinSuu below.
        For i = 0 To etoStrSuu - 1
            cmbEto.Items.Add(etoStr(i))
        Next

        For i = 0 To howTotuukinSuu - 1
            cmbTuukinType.Items.Add(howToTuukin(i))
        Next

        ' 部署
        ComboSET(cmbSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
        ' ComboSET has already set index 0 when there are items, and that change is what ran
        ' cmbSection_SelectedIndexChanged. Assigning the same index again usually raises no second
        ' event.
        If cmbSection.Items.Count > 0 Then
            cmbSection.SelectedIndex = 0
        End If
        ' flgHJ is reset only after the section load and its dependent refill have run.
        mdlStd.flgHJ = False
    End Sub

    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        ' Items.Clear inside ComboSET can drop the index to -1 and raise this event, so the reload
        ' runs only for a real selection.
        If cmbSection.SelectedIndex >= 0 Then
            ' flgHyouji stays True across all the refills and tableIndicate, and is set False only
            ' at the end.
            flgHyouji = True

            '区分
            ComboSET(cmbClassify, "mst_Classify", "ClassifyName", "ClassifyID", True, False, 0, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            '日曜
            ComboSET(cmbSunday, "mst_WorkPat", "WorkPatName", "WorkPatID", True, True, 3, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            '月曜
            ComboSET(cmbMonday, "mst_WorkPat", "WorkPatName", "WorkPatID", True, True, 3, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            '火曜
            ComboSET(cmbTuesday, "mst_WorkPat", "WorkPatName", "WorkPatID", True, True, 3, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            '水曜
            ComboSET(cmbWednesday, "mst_WorkPat", "WorkPatName", "WorkPatID", True, True, 3, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            '木曜
            ComboSET(cmbThursday, "mst_WorkPat", "WorkPatName", "WorkPatID", True, True, 3, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            '金曜
            ComboSET(cmbFriday, "mst_WorkPat", "WorkPatName", "WorkPatID", True, True, 3, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            '土曜
            ComboSET(cmbSaturday, "mst_WorkPat", "WorkPatName", "WorkPatID", True, True, 3, _
                     " SectionID = " & _
                                 cmbSection.SelectedItem.itemdata.ToString, 0)
            'sMEMO:追加　2009/08/06
            listSet(lstStaff, "mst_Staff", "StaffName", "StaffID", True, False, 0, "SectionID = " & _
                        cmbSection.SelectedItem.itemdata.ToString, 0)
            ' Setting index 0 selects the first staff row of the section. An empty section
            ' disables the delete and update buttons, and this branch does not re-enable them.
            If lstStaff.Items.Count > 0 Then
                lstStaff.SelectedIndex = 0
            Else
                btnDeleteStaff.Enabled = False
                btnUpdate.Enabled = False
            End If

            'MEMO：表作成用
            tableIndicate()
            ' flgHyouji is cleared only after tableIndicate returns.
            flgHyouji = False
        End If

    End Sub

End Class
