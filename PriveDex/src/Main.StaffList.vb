' Fills a ListBox from one database table by building the SELECT from the arguments, picking the
' provider by mdlStd.DBType, and selecting the row whose ID equals matchID.
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private Sub listSet(ByVal toLst As ListBox, ByVal motoTable As String, ByVal strField As String, ByVal IDField As String, ByVal Hyoujijun As Boolean, ByVal Subete As Boolean, ByVal subeteType As Integer, ByVal Sonota As String, ByVal matchID As Integer)

        Dim sql As String = "SELECT * FROM " & motoTable
        ' Sonota is appended verbatim as the WHERE condition; an empty string means no filter.
        If Sonota <> "" Then
            sql = sql & " WHERE " & Sonota
        End If
        ' Ordering needs a sortOrder column in the table.
        If Hyoujijun Then
            sql &= " ORDER BY sortOrder;"
        Else
            sql &= ";"
        End If

        Dim con As Object
        ' 0 picks SQLite, 1 OleDb, and any other value SqlClient; con and com are Object, so their
        ' calls bind at run time.
        Select Case mdlStd.DBType
            Case 0
                con = New System.Data.SQLite.SQLiteConnection
            Case 1
                con = New System.Data.OleDb.OleDbConnection
            Case Else
                con = New System.Data.SqlClient.SqlConnection
        End Select
        With con
            .ConnectionString = mdlStd.pbl_strConnectionString
            .Open()
        End With

        Dim com As Object
        Select Case mdlStd.DBType
            Case 0
                com = New System.Data.SQLite.SQLiteCommand(sql, CType(con, System.Data.SQLite.SQLiteConnection))
            Case 1
                com = New System.Data.OleDb.OleDbCommand(sql, CType(con, System.Data.OleDb.OleDbConnection))
            Case Else
                com = New System.Data.SqlClient.SqlCommand(sql, CType(con, System.Data.SqlClient.SqlConnection))
        End Select

        Dim dr As Object = Nothing
        Try
        dr = com.ExecuteReader
        toLst.Items.Clear()
        ' The optional first entry has ID 0 and sits at index 0; other subeteType values add
        ' nothing.
        If Subete Then
            Select Case subeteType
                Case 0 'なし
                    toLst.Items.Add(New MyList("なし", 0, ""))
                Case 1 '全て
                    toLst.Items.Add(New MyList("全て", 0, ""))
                Case 2 '選択
                    toLst.Items.Add(New MyList("選択して下さい", 0, ""))
            End Select
        End If

        If dr.HasRows = True Then
            Do While dr.Read()
                toLst.Items.Add(New MyList(dr.Item(strField).ToString, CInt(dr.Item(IDField).ToString), ""))
                ' With duplicate IDs, the last matching row stays selected.
                If dr.Item(IDField) = matchID Then
                    toLst.SelectedIndex = toLst.Items.Count - 1
                End If
            Loop
        End If
        Finally
            ' Runs even when reading throws, so the connection and any open reader get closed.
            If dr IsNot Nothing Then dr.Close()
            con.Close()
        End Try

        ' A matchID of 0 clears the selection, even one set on a data row whose ID is 0.
        If matchID = 0 Then
            toLst.SelectedIndex = -1
        End If

    End Sub
End Class
