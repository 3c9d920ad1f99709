''' <summary>
''' When OK is pressed, the form checks whether the entered start time is already registered, and
''' closes with editCancel set to False only if it is not. editType and the IDs select the query:
''' type 0 searches data_TimeBand by StaffID, or by SectionID when selectedStaffID is 0, matching
''' startTime; type 1 searches data_AutoBalance by SectionID, matching judgeMinute. The hour and
''' minute values are combined as hour times 60 plus minute, so 8:30 gives 510. DBType picks the
''' SQLite, OleDb or SqlClient classes used with pbl_strConnectionString. A match shows a warning
''' and leaves the form open; Cancel sets editCancel to True and closes.
''' </summary>
Public Class frmEditTimeZone

    Public editCancel As Boolean
    Public selectedSectionID As Integer
    Public selectedStaffID As Integer
    Public editType As Integer

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim dbCon As Object
        Dim dbCmd As Object
        Dim objRes As Object
        Dim strSQL As String
        Dim blnHasRows As Boolean

        '重複チェック
        Select Case editType
            Case 0
                strSQL = "SELECT * FROM data_TimeBand"
                If selectedStaffID = 0 Then
                    strSQL = strSQL & " WHERE SectionID = " & selectedSectionID.ToString
                Else
                    strSQL = strSQL & " WHERE StaffID = " & selectedStaffID.ToString
                End If
            Case 1
                strSQL = "SELECT * FROM data_AutoBalance"
                strSQL = strSQL & " WHERE SectionID = " & selectedSectionID.ToString
        End Select

        Select Case editType
            Case 0
                strSQL = strSQL & " AND startTime = " & (nudSttHour.Value * 60 + nudSttMinute.Value).ToString
            Case 1
                strSQL = strSQL & " AND judgeMinute = " & (nudSttHour.Value * 60 + nudSttMinute.Value).ToString
        End Select

        '接続文字列設定
        Select Case DBType
            Case DBTypes.SQLite
                dbCon = New System.Data.SQLite.SQLiteConnection
            Case DBTypes.Access
                dbCon = New System.Data.OleDb.OleDbConnection
            Case Else
                dbCon = New System.Data.SqlClient.SqlConnection
        End Select

        dbCon.ConnectionString = pbl_strConnectionString

        Try
        dbCon.Open()

        Select Case DBType
            Case DBTypes.SQLite
                dbCmd = New System.Data.SQLite.SQLiteCommand(strSQL, dbCon)
            Case DBTypes.Access
                dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, dbCon)
            Case Else
                dbCmd = New System.Data.SqlClient.SqlCommand(strSQL, dbCon)
        End Select

        objRes = dbCmd.ExecuteReader
        blnHasRows = objRes.hasrows
        Finally
        If objRes IsNot Nothing Then objRes.close()
        dbCon.close()
        End Try

        If blnHasRows = True Then
            MsgBox("同じ開始時間が既に登録されています。")
            Exit Sub
        End If

        editCancel = False

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        editCancel = True
        Me.Close()
    End Sub

End Class
