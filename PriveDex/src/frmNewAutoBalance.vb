''' <summary>
''' Checks a proposed start time for a section before accepting it and reports the result through
''' addCancel. OK looks for an existing data_AutoBalance row with the same SectionID and minute
''' value, keeping the form open on a duplicate. Cancel sets addCancel to True before closing.
''' </summary>
Public Class frmNewAutoBalance

    ''' <summary>
    ''' Cancel sets this to True and an accepted OK sets it to False; it keeps its value after the
    ''' form closes.
    ''' </summary>
    Public addCancel As Boolean
    Public selectedSectionID As Integer


    '追加処理

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim cmd, con, rs As Object
        Dim rsCheck As Boolean

        Dim tmpSQL As String
        tmpSQL = "SELECT * FROM data_AutoBalance"
        tmpSQL = tmpSQL & " WHERE SectionID = " & selectedSectionID.ToString
        ' judgeMinute counts minutes from midnight: 8:30 gives 8 * 60 + 30 = 510.
        tmpSQL = tmpSQL & " AND judgeMinute = " & (Me.nudSttHour.Value * 60 + Me.nudSttMinute.Value).ToString

        Select Case DBType


            Case DBTypes.SQLite
                con = New SQLite.SQLiteConnection
            Case DBTypes.Access
                con = New OleDb.OleDbConnection
            Case Else
                con = New SqlClient.SqlConnection
        End Select

        With con
            .ConnectionString = pbl_strConnectionString
            .Open()

        End With
        Select Case DBType
            Case DBTypes.SQLite
                cmd = New SQLite.SQLiteCommand(tmpSQL, con)
            Case DBTypes.Access
                cmd = New OleDb.OleDbCommand(tmpSQL, con)
            Case Else
                cmd = New SqlClient.SqlCommand(tmpSQL, con)
        End Select

        rs = cmd.ExecuteReader()
        ' Only whether any row exists matters, and the reader and connection are closed before the
        ' duplicate test acts on it.
        rsCheck = rs.hasrows
        rs.close()
        con.close()
        ' A duplicate keeps the dialog open so another time can be chosen. No row is inserted
        ' here.
        If rsCheck = True Then
            MsgBox("同じ開始時間が既に登録されています。")
            Exit Sub

        End If


        addCancel = False

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        addCancel = True

        Me.Close()
    End Sub

End Class
