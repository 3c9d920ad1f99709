' Fills list boxes from database tables and refreshes them after records are added. listSet builds
' a SELECT on one table, with optional WHERE text and sortOrder ordering, opens a connection of
' the kind chosen by DBType and reloads the target ListBox from the reader. On load, lstSection is
' filled and both symbol combos get the same patSymbol entries. Each add button calls addItem and,
' when it returns a positive ID, reloads the matching list with that row selected. The class and
' pattern lists are filtered by the selected section's item data, so those adds need a section
' selected first.
Partial Public Class frmMasterBySection
    Inherits System.Windows.Forms.Form

    Private Sub listSet(ByVal toLst As ListBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)

        Dim cn As Object
        Dim cm As Object
        Dim dr As Object

        ' Sonota is appended as given; with Sonota empty and Hyoujijun true, mst_Section gives
        ' "SELECT * FROM mst_Section ORDER BY sortOrder;".
        Dim sqlstr As String = "SELECT * FROM " & motoTable
        If Sonota <> "" Then
            sqlstr &= " WHERE " & Sonota
        End If
        If Hyoujijun Then
            sqlstr &= " ORDER BY sortOrder;"
        Else
            sqlstr &= ";"
        End If

        ' Any DBType other than SQLite or Access falls through to a SQL Server connection, and the
        ' command below follows the same choice.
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
        Select Case DBType
            Case DBTypes.SQLite
                cm = New System.Data.SQLite.SQLiteCommand(sqlstr, cn)
            Case DBTypes.Access
                cm = New System.Data.OleDb.OleDbCommand(sqlstr, cn)
            Case Else
                cm = New System.Data.SqlClient.SqlCommand(sqlstr, cn)
        End Select
        dr = cm.ExecuteReader
        toLst.Items.Clear()
        ' When Subete is set, one leading entry with ID 0 is added, chosen by subeteType; any
        ' other subeteType adds nothing.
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

        If dr.HasRows = True Then
            Do While dr.Read()
                toLst.Items.Add(New MyList(dr.Item(strField).ToString, CInt(dr.Item(IDField).ToString), ""))
                ' Each row whose ID equals matchID is selected as it is added, so if several
                ' match, the last one stays selected.
                If dr.Item(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            Loop
        End If
        dr.Close()
        cn.Close()
        ' A matchID of 0 clears the selection, even if a row or the leading entry has ID 0.
        If matchID = 0 Then
            toLst.SelectedIndex = -1
        End If

    End Sub

    Private Sub frmMasterBySection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
        cmbSymbolClass.Items.Clear()
        cmbSymbolPat.Items.Clear()
        Dim i As Integer
        For i = 0 To patSymbolSuu - 1
            cmbSymbolClass.Items.Add(patSymbol(i))
            cmbSymbolPat.Items.Add(patSymbol(i))
        Next
        ' Setting index 0 needs patSymbolSuu to be at least 1, or the assignment throws.
        cmbSymbolClass.SelectedIndex = 0
        cmbSymbolPat.SelectedIndex = 0

        If lstSection.Items.Count > 0 Then
            lstSection.SelectedIndex = 0
        End If

        flgHJ = False

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Each add button passes its own code to addItem (0, 1 or 2) and reloads only its own
        ' list; a result of 0 or less leaves the list unchanged.
        Dim retID As Integer = addItem(0)
        If retID > 0 Then
            ' Indicating is true only while the list is rebuilt and is reset right after.
            Indicating = True
            Call listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", retID)
            Indicating = False
        End If
    End Sub

    Private Sub btnAddClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddClass.Click
        If lstSection.SelectedIndex < 0 Then
            MsgBox("部署が選択されていません")
        Else
            Dim retID As Integer = addItem(1)
            If retID > 0 Then
                Indicating = True
                ' Only classes of the selected section are reloaded, filtered on its item data,
                ' with the new ID selected.
                Call listSet(lstClass, "mst_Classify", "ClassifyName", "ClassifyID", True, False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, retID)
                Indicating = False
            End If
        End If
    End Sub

    Private Sub btnAddPat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPat.Click
        If lstSection.SelectedIndex < 0 Then
            MsgBox("部署が選択されていません")
        Else
            Dim retID As Integer = addItem(2)
            If retID > 0 Then
                Indicating = True
                Call listSet(lstPat, "mst_WorkPat", "WorkPatName", "WorkPatID", True, False, 0, "SectionID = " & lstSection.SelectedItem.itemdata.ToString, retID)
                Indicating = False
            End If
        End If
    End Sub

End Class
