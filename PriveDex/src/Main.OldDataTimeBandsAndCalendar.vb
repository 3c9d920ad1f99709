' Imports per-section settings from Shift-JIS (code page 932) text files under c:\bssift into the
' SQLite database named by pbl_strConnectionString. getTimeBand reads each section's jikan.dat
' line by line in a fixed order. It updates mst_Section flags at once and builds six time-band
' INSERTs whose placeholders are filled as later lines arrive, then writes data_AutoBalance rows
' and the overtime settings. getCalendar reads holiday flag files for the previous, current and
' next month and inserts data_Holyday rows. Both methods pair SecIDs and SectionNames by index and
' first delete every row of their target table.
Imports System.IO
Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Text

Partial Public Class Main
    Inherits Form

    '時間帯の取り込み
    Private Sub getTimeBand()
        ' All time bands of every section are removed before any file is checked, so a section
        ' without jikan.dat ends up with no time bands.
        Dim strSQL As String = "DELETE FROM data_TimeBand ;"
        Using cn As New SQLiteConnection
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        Dim cmd As New SQLiteCommand(strSQL, cn)
        cmd.ExecuteNonQuery()

        Dim vi_id As Integer = 1
        Dim SQLs(5) As String

        ' SecIDs(imgi) and SectionNames(imgi) describe the same section, and the name is the
        ' folder under c:\bssift.
        For imgi As Integer = 0 To UBound(SecIDs)

            If File.Exists("c:\bssift\" & SectionNames(imgi) & "\jikan.dat") Then
                'データを読み込む
                Using rd As StreamReader = New StreamReader( _
                    "c:\bssift\" & SectionNames(imgi) & "\jikan.dat", _
                    System.Text.Encoding.GetEncoding(932))
                ' jikan.dat is positional: each ReadLine below takes the next line, so the reads
                ' must stay in this order. One pass takes 122 lines: 18 for the bands, 6 flag
                ' lines, 45, 1, 3, 30, 6 names, 10, then 3.
                Dim itm As New clsDataSplit
                Dim cnt, weight As Integer
                Dim imm As String

                Dim Hupv As Double

                'タイムゾーンの取り込み
                For uu As Integer = 0 To 5
                    SQLs(uu) = "INSERT INTO data_TimeBand (SectionID, startTime, upValue, TimeZoneName, upPat, holydayUpPat,"
                    SQLs(uu) = SQLs(uu) & " holydayUpValue, SaturdayUpPat, SaturdayUpValue"
                    SQLs(uu) = SQLs(uu) & ") VALUES("
                    SQLs(uu) = SQLs(uu) & SecIDs(imgi).ToString
                    imm = rd.ReadLine
                    weight = CInt(Val(imm)) * 60
                    imm = rd.ReadLine
                    weight = weight + CInt(Val(imm))
                    SQLs(uu) = SQLs(uu) & "," & weight.ToString
                    imm = rd.ReadLine
                    If uu < 2 Then
                        SQLs(uu) = SQLs(uu) & "," & Val(imm).ToString
                    ElseIf uu > 2 Then
                        SQLs(uu) = SQLs(uu) & "," & Hupv.ToString
                        Hupv = Val(imm)
                    Else
                        SQLs(uu) = SQLs(uu) & ",0"
                        Hupv = Val(imm)
                    End If
                    ' The #...# placeholders stay in the statement text and are replaced as their
                    ' lines are read further down; the name stays inside quotes.
                    SQLs(uu) = SQLs(uu) & ",'#name#'"
                    SQLs(uu) = SQLs(uu) & ",#WP#"
                    SQLs(uu) = SQLs(uu) & ",#HUPP#"
                    SQLs(uu) = SQLs(uu) & ",#HUPV#"
                    SQLs(uu) = SQLs(uu) & ",#SUPP#"
                    SQLs(uu) = SQLs(uu) & ",#SUPV#"
                    SQLs(uu) = SQLs(uu) & ");"
                Next

                ' One value becomes upPat for all six bands.
                imm = rd.ReadLine
                weight = CInt(Val(imm))
                'ポイント設定
                For uu As Integer = 0 To 5

                    SQLs(uu) = SQLs(uu).Replace("#WP#", weight.ToString)

                Next

                imm = rd.ReadLine
                ' The line is compared with True, so it has to be text that VB can convert to a
                ' Boolean.
                If imm = True Then
                    strSQL = "UPDATE mst_Section SET doCalcTax = 1"
                Else
                    strSQL = "UPDATE mst_Section SET doCalcTax = 0"
                End If
                strSQL = strSQL & " WHERE SectionID = " & SecIDs(imgi).ToString
                cmd = New SQLiteCommand(strSQL, cn)
                cmd.ExecuteNonQuery()

                imm = rd.ReadLine
                If imm = True Then
                    strSQL = "UPDATE mst_Section SET holydayUpPat = 1"
                Else
                    strSQL = "UPDATE mst_Section SET holydayUpPat = 0"
                End If
                strSQL = strSQL & " WHERE SectionID = " & SecIDs(imgi).ToString
                cmd = New SQLiteCommand(strSQL, cn)
                cmd.ExecuteNonQuery()

                'コアタイム 終了時間
                imm = rd.ReadLine
                'コアタイム 開始時間
                imm = rd.ReadLine
                ' Of the two core-time lines only the second is kept, and it decides
                ' useDetailUpPat.
                If imm = True Then
                    strSQL = "UPDATE mst_Section SET useDetailUpPat = 1"
                Else
                    strSQL = "UPDATE mst_Section SET useDetailUpPat = 0"
                End If
                strSQL = strSQL & " WHERE SectionID = " & SecIDs(imgi).ToString
                cmd = New SQLiteCommand(strSQL, cn)
                cmd.ExecuteNonQuery()

                imm = rd.ReadLine
                If imm = True Then
                    strSQL = "UPDATE mst_Section SET SaturdayUpPat = 1"
                Else
                    strSQL = "UPDATE mst_Section SET SaturdayUpPat = 0"
                End If
                strSQL = strSQL & " WHERE SectionID = " & SecIDs(imgi).ToString
                cmd = New SQLiteCommand(strSQL, cn)
                cmd.ExecuteNonQuery()


                ' Fifteen groups of three lines, and only the third line of each group is used.
                ' Only groups 10 to 13 and 20 fill anything: the holiday raise values of bands 0,
                ' 1, 3 and 4, band 2 fixed at 0, and band 0's Saturday raise.
                For cnv As Integer = 6 To 20 '迷惑な変数

                    imm = rd.ReadLine
                    imm = rd.ReadLine
                    imm = rd.ReadLine
                    'この段階で1行飛ばしをしておく。
                    Select Case cnv
                        Case 10

                            SQLs(0) = SQLs(0).Replace("#HUPV#", Val(imm).ToString)

                        Case 11
                            SQLs(1) = SQLs(1).Replace("#HUPV#", Val(imm).ToString)
                            SQLs(2) = SQLs(2).Replace("#HUPV#", "0")
                        Case 12
                            SQLs(3) = SQLs(3).Replace("#HUPV#", Val(imm).ToString)
                        Case 13
                            SQLs(4) = SQLs(4).Replace("#HUPV#", Val(imm).ToString)
                        Case 20
                            SQLs(0) = SQLs(0).Replace("#SUPV#", Val(imm).ToString)
                    End Select
                Next

                ' The same value fills both holydayUpPat and SaturdayUpPat of every band.
                imm = rd.ReadLine
                weight = CInt(Val(imm))
                For uu As Integer = 0 To 5
                    SQLs(uu) = SQLs(uu).Replace("#HUPP#", weight.ToString)
                    SQLs(uu) = SQLs(uu).Replace("#SUPP#", weight.ToString)
                Next

                ' Three lines that are read and discarded.
                imm = rd.ReadLine
                imm = rd.ReadLine
                imm = rd.ReadLine


                ' Ten more groups of three. Groups 21 to 23 give the Saturday raise values of
                ' bands 1, 3 and 4, and band 2 gets 0.
                For cnv As Integer = 21 To 30 '迷惑な変数

                    imm = rd.ReadLine
                    imm = rd.ReadLine
                    imm = rd.ReadLine
                    'この段階で1行飛ばしをしておく。
                    Select Case cnv
                        Case 21

                            SQLs(1) = SQLs(1).Replace("#SUPV#", Val(imm).ToString)
                            SQLs(2) = SQLs(2).Replace("#SUPV#", "0")
                        Case 22
                            SQLs(3) = SQLs(3).Replace("#SUPV#", Val(imm).ToString)
                        Case 23
                            SQLs(4) = SQLs(4).Replace("#SUPV#", Val(imm).ToString)
                    End Select
                Next
                For uu As Integer = 0 To 5
                    imm = rd.ReadLine
                    ' Quotes, apostrophes, commas and semicolons are removed because the name is
                    ' spliced into a quoted SQL literal.
                    SQLs(uu) = SQLs(uu).Replace("#name#", imm.Replace("""", "").Replace("'", "").Replace(",", "").Replace(";", ""))

                Next

                ' Five pairs follow. The first line is a judge time stored as an OLE Automation
                ' date, and its time of day becomes minutes from midnight: 0.75 gives 18:00, so
                ' 18*60 = 1080. The second line is a balance minute count. A pair whose judge time
                ' works out to 0 minutes is skipped.
                For qmh As Integer = 0 To 4
                    Dim nc As DateTime
                    strSQL = "INSERT INTO data_AutoBalance (SectionID,judgeMinute,balanceMinute) VALUES ("
                    strSQL = strSQL & SecIDs(imgi).ToString
                    imm = rd.ReadLine
                    nc = DateTime.FromOADate(Val(imm))
                    strSQL = strSQL & "," & (nc.Hour * 60 + nc.Minute)
                    imm = rd.ReadLine
                    strSQL = strSQL & "," & CInt(Val(imm)).ToString
                    strSQL = strSQL & ");"
                    If nc.Hour * 60 + nc.Minute > 0 Then
                        cmd = New SQLiteCommand(strSQL, cn)
                        cmd.ExecuteNonQuery()
                    End If
                Next

                strSQL = "UPDATE mst_Section "
                Dim mna As DateTime
                ' The overtime settings use the same time-of-day conversion and close the fixed
                ' layout.
                imm = rd.ReadLine
                mna = DateTime.FromOADate(Val(imm))
                strSQL = strSQL & " SET zangyouJudgeTime = " & (mna.Hour * 60 + mna.Minute).ToString
                imm = rd.ReadLine
                strSQL = strSQL & " ,zangyouUpValue = " & Val(imm).ToString
                imm = rd.ReadLine
                If imm = True Then
                    strSQL = strSQL & " ,zangyouUpPat = 1"
                Else
                    strSQL = strSQL & " ,zangyouUpPat = 0"
                End If
                strSQL = strSQL & " WHERE SectionID = " & SecIDs(imgi).ToString
                cmd = New SQLiteCommand(strSQL, cn)
                cmd.ExecuteNonQuery()

                rd.Close()
                ' The band inserts run only after the whole file is read, so every placeholder in
                ' statements 0 to 4 has been filled. Each runs in its own Try, so a failing band
                ' shows a message about equal times or a failed name import, and the remaining
                ' bands are still inserted.
                For uu As Integer = 0 To 4
                    Try
                        cmd = New SQLiteCommand(SQLs(uu), cn)
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("時間帯の設定で時間が同じものがあった可能性があります。時間帯の名前の取り込みに失敗している可能性がありますので、「給料計算設定」のところで設定を見直して下さい。")
                    End Try
                Next
                End Using
            End If
        Next

        cn.Close()
        End Using
    End Sub

    '休日カレンダーの取り込み
    Private Sub getCalendar()
        ' Every section's holidays are cleared first, so only months whose file exists get rows
        ' again.
        Dim strSQL As String = "DELETE FROM data_Holyday ;"
        Using cn As New SQLiteConnection
        cn.ConnectionString = pbl_strConnectionString
        cn.Open()
        Dim cmd As New SQLiteCommand(strSQL, cn)
        cmd.ExecuteNonQuery()
        Dim ncv As Integer = 1
        For imgi As Integer = 0 To UBound(SecIDs)
            ' mv steps over the previous, current and next month relative to now.
            For mv As Integer = -1 To 1
                ' The month in the file name is not zero-padded and follows the four-digit year
                ' directly, so a January file ends in 1.dat while a December file ends in 12.dat.
                If File.Exists("c:\bssift\" & SectionNames(imgi) & "\mt" & Now.AddMonths(mv).Year.ToString & Now.AddMonths(mv).Month.ToString & ".dat") Then

                    Using rd As StreamReader = New StreamReader( _
                        "c:\bssift\" & SectionNames(imgi) & "\mt" & Now.AddMonths(mv).Year.ToString & Now.AddMonths(mv).Month.ToString & ".dat", _
                        System.Text.Encoding.GetEncoding(932))
                    Dim itm As New clsDataSplit
                    Dim cnt As Integer
                    Dim imm As String
                    ' Each file is read as 31 lines, one per day of the month. A value of 1 marks
                    ' that day as a holiday, and any other value is ignored.
                    For nnn As Integer = 1 To 31

                        imm = rd.ReadLine

                        If CInt(Val(imm)) = 1 Then

                            strSQL = "INSERT INTO data_Holyday (SectionID,holyday,holydayName)"

                            strSQL = strSQL & " VALUES (" & SecIDs(imgi).ToString
                            ' The date is built by formatting the target month with the day number
                            ' appended, then parsed with CDate and written as a short date string
                            ' in the current culture, so day 5 becomes the 5th of that month.
                            strSQL = strSQL & ",'" & CDate(Now.AddMonths(mv).ToString("yyyy/MM/" & nnn.ToString & "")).ToShortDateString & "'"
                            strSQL = strSQL & ",'休日');"

                            cmd = New SQLiteCommand(strSQL, cn)
                            cmd.ExecuteNonQuery()

                        End If
                    Next
                    rd.Close()
                    End Using

                End If
            Next
        Next

        cn.Close()
        End Using
    End Sub
End Class
