Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Public Class clsStytoku
    ''' <summary>
    ''' The caller fills SyutokuKoumoku in each entry before calling SyutokuBasic, which then fills
    ''' SyutokuVale in place.
    ''' </summary>
    Public HyoujiItem() As St_BaseSet

    Public Structure St_BaseSet
        Public SyutokuKoumoku As String
        Public SyutokuVale As String
    End Structure

    ''' <summary>
    ''' Looks up all the names in one query; any exception inside the Try is swallowed and leaves
    ''' the result False.
    ''' </summary>
    Public Function SyutokuBasic() As Boolean
        Dim cn As Object
        Dim dr As Object
        Dim cm As Object
        Dim ren As Integer '連番
        Dim sqlCmd As String
        Dim retBool As Boolean = False

        '○ DBへ接続
        Select Case DBType
            ' 0 selects SQLite, 1 selects Access, and any other value selects SQL Server; the
            ' command below uses the same mapping.
            Case 0 'SQLite
                cn = New SQLiteConnection
            Case 1 'Access
                cn = New OleDbConnection
            Case Else
                cn = New SqlConnection
        End Select

        'DB名・接続文字指定
        cn.ConnectionString = pbl_strConnectionString
        '接続
        cn.Open()

        Try
            '抽出
            sqlCmd = "SELECT ItemName,ItemValue FROM base_Basic WHERE "
            ' For example, two items produce "... WHERE ( ItemName = @p0) OR ( ItemName = @p1)".
            For ren = 0 To UBound(HyoujiItem)
                If ren > 0 Then
                    sqlCmd = sqlCmd & " OR "
                End If
                ' OleDb binds ? placeholders by position, so the parameters must be added in the
                ' same order as the items.
                If DBType = DBTypes.Access Then
                    sqlCmd = sqlCmd & "( ItemName = ?)"
                Else
                    sqlCmd = sqlCmd & "( ItemName = @p" & ren & ")"
                End If
            Next
            Select Case DBType
                Case 0 'SQLite
                    cm = New SQLiteCommand(sqlCmd, cn)
                Case 1 'Access
                    cm = New OleDbCommand(sqlCmd, cn)
                Case Else
                    cm = New SqlCommand(sqlCmd, cn)
            End Select
            For ren = 0 To UBound(HyoujiItem)
                ' An item name of Nothing is sent as "".
                cm.Parameters.AddWithValue("@p" & ren, If(HyoujiItem(ren).SyutokuKoumoku, ""))
            Next
            dr = cm.ExecuteReader
            If dr.HasRows = True Then
                While dr.Read
                    '一致したものに 結果を入れる
                    For ren = 0 To UBound(HyoujiItem)
                        ' A row's value goes to the first entry with the same name; later
                        ' duplicates, and entries with no matching row, keep their earlier
                        ' SyutokuVale.
                        If dr.GetString(0) = HyoujiItem(ren).SyutokuKoumoku Then
                            HyoujiItem(ren).SyutokuVale = dr.GetString(1)
                            Exit For
                        End If
                    Next
                End While
            End If
            dr.Close()

            retBool = True
        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            If cm IsNot Nothing Then cm.Dispose()
        End Try

        '切断
        cn.Close()
        Return retBool
    End Function

End Class
