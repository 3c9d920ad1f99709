' Imports monthly time-card files into the data_RecordTime table, and handles two buttons that
' open modal forms. getTimeRecord first clears the table. It then looks, for each section in
' SectionNames, for one file per month in a window around the current month. It parses each file
' into hour and minute arrays indexed by staff and day, and writes each filled day as type 0 and
' type 1 rows. It uses state kept elsewhere in Main: getRecValue, SecIDs, SectionNames, the
' connection string and intChangeDate. The output button passes the section picked in a form to
' DBtoChild or DBtoParent.
Imports System.Data.SQLite
Imports System.IO
Imports System.Text


Partial Public Class Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds data_RecordTime from the .dat files. Each file starts with a staff count N,
    ''' followed by fixed blocks in a set order. Some blocks hold values that are used, and the
    ''' others are read only to keep the reader at the right line. Reading depends on this exact
    ''' line order: a file with an extra or a missing line shifts every later value.
    ''' </summary>
    Private Sub getTimeRecord()

        ' A value of zero leaves the table as it is, because no delete runs.
        If getRecValue = 0 Then Exit Sub
        Dim strSQL As String

        ' The table is cleared before any file is read, and all rows are written in one
        ' transaction. An exception in any file rolls the whole import back. A missing
        ' file is skipped with no message.
        strSQL = "DELETE FROM data_RecordTime ;"

        ' One connection serves the whole import and is closed in Finally on both the success path
        ' and the failure path.
        Dim cDB As New SQLiteConnection
        cDB.ConnectionString = pbl_strConnectionString
        cDB.Open()
        Dim tr As SQLiteTransaction = cDB.BeginTransaction()
        Try

        Dim cmd As New SQLiteCommand(strSQL, cDB)
        cmd.ExecuteNonQuery()

        Dim i As Integer

        ' SecIDs gives the loop bound while SectionNames gives the folder name, so SectionNames
        ' must have at least as many entries as SecIDs.
        For i = 0 To UBound(SecIDs)
            Dim j As Integer
            ' Months run from getRecValue months back to one month ahead of today. With
            ' getRecValue = 2, j takes -2, -1, 0 and 1, so four files per section are looked for.
            For j = -1 * getRecValue To 1

                ' The file name is the year followed by the month with no leading zero, so month 3
                ' ends in "3.dat" and month 12 ends in "12.dat".
                If System.IO.File.Exists("c:\bssift\" & SectionNames(i) & "\sif" & Now.AddMonths(j).Year.ToString & Now.AddMonths(j).Month.ToString & ".dat") = True Then

                    ' The file is read with code page 932. Its first line holds the number of
                    ' staff records that follow.
                    Using sr1 As System.IO.StreamReader = New System.IO.StreamReader("c:\bssift\" & SectionNames(i) & "\sif" & Now.AddMonths(j).Year.ToString & Now.AddMonths(j).Month.ToString & ".dat", System.Text.Encoding.GetEncoding(932))
                    Dim strGetText As String
                    strGetText = sr1.ReadLine
                    Dim intDate As Integer

                    ' Implicit string-to-integer conversion: a non-numeric first line throws here
                    ' and aborts the whole import.
                    intDate = strGetText
                    ' Arrays declared with upper bound intDate hold intDate + 1 slots, but only 0
                    ' to intDate - 1 are filled. The day dimension runs 0 to 31 and is used from
                    ' 1, one column per day of the month.
                    Dim staffNo(intDate) As Integer

                    Dim ii As Integer
                    Dim jj As Integer

                    ' Each array pair is an hour and a minute. The pairs btn/etn and bmn/bmo
                    ' become type 0 rows, and the pairs bco/eco and emn/emo become type 1 rows.
                    Dim btn(intDate, 31) As Integer
                    Dim emn(intDate, 31) As Integer
                    Dim bco(intDate, 31) As Integer
                    Dim bmn(intDate, 31) As Integer
                    Dim etn(intDate, 31) As Integer
                    Dim emo(intDate, 31) As Integer
                    Dim eco(intDate, 31) As Integer
                    Dim bmo(intDate, 31) As Integer

                    '読み込み
                    For ii = 0 To intDate - 1

                        ' First block: each staff has one staff number line, followed by 31 days
                        ' of 15 lines each that are read and discarded.
                        strGetText = sr1.ReadLine

                        staffNo(ii) = CInt(strGetText)

                        For jj = 1 To 31


                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine

                        Next


                    Next

                    ' Second block, four lines per staff and day, read as btn, etn, bco, eco. Val
                    ' turns a blank or non-numeric line into 0 instead of throwing.
                    For ii = 0 To intDate - 1

                        For jj = 1 To 31

                            strGetText = sr1.ReadLine
                            btn(ii, jj) = Val(strGetText)
                            strGetText = sr1.ReadLine
                            etn(ii, jj) = Val(strGetText)
                            strGetText = sr1.ReadLine
                            bco(ii, jj) = Val(strGetText)
                            strGetText = sr1.ReadLine
                            eco(ii, jj) = Val(strGetText)

                        Next

                    Next
                    ' Third block, in the same shape, read as bmn, bmo, emn, emo.
                    For ii = 0 To intDate - 1

                        For jj = 1 To 31

                            strGetText = sr1.ReadLine
                            bmn(ii, jj) = Val(strGetText)
                            strGetText = sr1.ReadLine
                            bmo(ii, jj) = Val(strGetText)
                            strGetText = sr1.ReadLine
                            emn(ii, jj) = Val(strGetText)
                            strGetText = sr1.ReadLine
                            emo(ii, jj) = Val(strGetText)

                        Next

                    Next

                    ' The remaining blocks are skipped: 4 lines per staff and day, then 3 per
                    ' staff, then 8 per staff and day. Nothing after them is read.
                    For ii = 0 To intDate - 1

                        For jj = 1 To 31

                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine
                            strGetText = sr1.ReadLine

                        Next

                    Next
                    For ii = 0 To intDate - 1

                        strGetText = sr1.ReadLine
                        strGetText = sr1.ReadLine
                        strGetText = sr1.ReadLine

                    Next

                    For ii = 0 To intDate - 1

                        For jj = 1 To 31
                            Dim kk As Integer

                            For kk = 0 To 7

                                strGetText = sr1.ReadLine

                            Next


                        Next
                    Next

                    ' Rows are written only after the whole file has been parsed. Every row uses
                    ' the month of this file and the day jj.
                    For ii = 0 To intDate - 1

                        For jj = 1 To 31

                            ' Days where all eight values are zero produce no rows.
                            If btn(ii, jj) <> 0 Or emn(ii, jj) <> 0 Or bco(ii, jj) <> 0 Or bmn(ii, jj) <> 0 Or etn(ii, jj) <> 0 Or emo(ii, jj) <> 0 Or eco(ii, jj) <> 0 Or bmo(ii, jj) <> 0 Then

                                Dim sql_Str As String
                                Dim At As DateTime
                                Dim Dt As DateTime
                                Dim Kn As Integer

                                sql_Str = ""

                                ' When bco:eco equals bmn:bmo (for example both 12:00, or both
                                ' 0:00), the day is written as a single pair: btn:etn as type 0
                                ' and emn:emo as type 1. Otherwise all four times are written.
                                If bco(ii, jj) = bmn(ii, jj) And eco(ii, jj) = bmo(ii, jj) Then


                                    ' Hours of 24 or more mean the following day. The hour is
                                    ' reduced by 24 until it is under 24, and one day is added.
                                    ' For example, hour 25 with minute 30 on day 10 becomes 01:30
                                    ' on day 11.
                                    If btn(ii, jj) >= 24 Then

                                        Kn = btn(ii, jj)
                                        Do While Kn >= 24
                                            Kn = Kn - 24
                                        Loop

                                        ' The text is built from this file's month, the day jj and
                                        ' the hour and minute, then parsed by CDate under the
                                        ' current culture.
                                        At = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & Kn.ToString & ":" & etn(ii, jj).ToString & ":00")).AddDays(1)
                                    Else
                                        At = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & btn(ii, jj).ToString & ":" & etn(ii, jj).ToString & ":00"))
                                    End If

                                    ' At is computed even when both values are zero, which gives
                                    ' midnight of that day. A row is written only if the hour or
                                    ' minute is nonzero, but that midnight value is still what the
                                    ' out time below is compared with.
                                    If btn(ii, jj) <> 0 Or etn(ii, jj) <> 0 Then

                                        sql_Str = sql_Str & "INSERT INTO data_RecordTime (StaffID,recordTime,recordType, recordDate) VALUES ("
                                        sql_Str = sql_Str & staffNo(ii).ToString
                                        sql_Str = sql_Str & "," & At.ToOADate.ToString
                                        sql_Str = sql_Str & ", 0"

                                        ' recordDate is the calendar date of the time, moved back
                                        ' one day when the hour is before intChangeDate. With
                                        ' intChangeDate = 5, 03:00 on the 11th gets the 10th,
                                        ' while 05:00 keeps the 11th. Both columns hold OLE
                                        ' Automation date numbers.
                                        If At.Hour < intChangeDate Then
                                            sql_Str = sql_Str & "," & CDate(At.AddDays(-1).ToShortDateString).ToOADate.ToString
                                        Else
                                            sql_Str = sql_Str & "," & CDate(At.ToShortDateString).ToOADate.ToString
                                        End If

                                        sql_Str = sql_Str & ");"

                                    End If


                                    If emn(ii, jj) <> 0 Or emo(ii, jj) <> 0 Then
                                        If emn(ii, jj) >= 24 Then

                                            Kn = emn(ii, jj)
                                            Do While Kn >= 24
                                                Kn = Kn - 24
                                            Loop

                                            Dt = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & Kn.ToString & ":" & emo(ii, jj).ToString & ":00")).AddDays(1)
                                        Else
                                            Dt = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & emn(ii, jj).ToString & ":" & emo(ii, jj).ToString & ":00"))
                                        End If

                                        ' An out time earlier than its in time is taken to cross
                                        ' midnight. For example, in at 22:00 and out at 06:00 on
                                        ' the same day moves the out time to 06:00 on the next
                                        ' day.
                                        If Dt < At Then
                                            Dt = Dt.AddDays(1)
                                        End If

                                        sql_Str = sql_Str & "INSERT INTO data_RecordTime (StaffID,recordTime,recordType, recordDate) VALUES ("
                                        sql_Str = sql_Str & staffNo(ii).ToString
                                        sql_Str = sql_Str & "," & Dt.ToOADate.ToString
                                        sql_Str = sql_Str & ", 1"

                                        If Dt.Hour < intChangeDate Then
                                            sql_Str = sql_Str & "," & CDate(Dt.AddDays(-1).ToShortDateString).ToOADate.ToString
                                        Else
                                            sql_Str = sql_Str & "," & CDate(Dt.ToShortDateString).ToOADate.ToString
                                        End If

                                        sql_Str = sql_Str & ");"
                                    End If



                                    ' All statements for one staff day go out as one command. The
                                    ' string can be empty when only bco/eco and bmn/bmo hold
                                    ' values.
                                    If sql_Str <> "" Then
                                        cmd = New SQLiteCommand(sql_Str, cDB)
                                        cmd.ExecuteNonQuery()

                                    End If


                                Else

                                    ' Two-pair branch: up to four rows, each written only when its
                                    ' own hour or minute is nonzero.
                                    If btn(ii, jj) >= 24 Then

                                        Kn = btn(ii, jj)
                                        Do While Kn >= 24
                                            Kn = Kn - 24
                                        Loop

                                        At = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & Kn.ToString & ":" & etn(ii, jj).ToString & ":00")).AddDays(1)
                                    Else
                                        At = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & btn(ii, jj).ToString & ":" & etn(ii, jj).ToString & ":00"))
                                    End If


                                    If btn(ii, jj) <> 0 Or etn(ii, jj) <> 0 Then

                                        sql_Str = sql_Str & "INSERT INTO data_RecordTime (StaffID,recordTime,recordType, recordDate) VALUES ("
                                        sql_Str = sql_Str & staffNo(ii).ToString
                                        sql_Str = sql_Str & "," & At.ToOADate.ToString
                                        sql_Str = sql_Str & ", 0"

                                        If At.Hour < intChangeDate Then
                                            sql_Str = sql_Str & "," & CDate(At.AddDays(-1).ToShortDateString).ToOADate.ToString
                                        Else
                                            sql_Str = sql_Str & "," & CDate(At.ToShortDateString).ToOADate.ToString
                                        End If
                                        sql_Str = sql_Str & ");"
                                    End If

                                    If bco(ii, jj) <> 0 Or eco(ii, jj) <> 0 Then

                                        If bco(ii, jj) >= 24 Then

                                            Kn = bco(ii, jj)
                                            Do While Kn >= 24
                                                Kn = Kn - 24
                                            Loop

                                            Dt = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & Kn.ToString & ":" & eco(ii, jj).ToString & ":00")).AddDays(1)
                                        Else
                                            Dt = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & bco(ii, jj).ToString & ":" & eco(ii, jj).ToString & ":00"))
                                        End If

                                        ' This first out time is compared with the in time from
                                        ' btn/etn.
                                        If Dt < At Then
                                            Dt = Dt.AddDays(1)
                                        End If


                                        sql_Str = sql_Str & "INSERT INTO data_RecordTime (StaffID,recordTime,recordType, recordDate) VALUES ("
                                        sql_Str = sql_Str & staffNo(ii).ToString
                                        sql_Str = sql_Str & "," & Dt.ToOADate.ToString
                                        sql_Str = sql_Str & ", 1"

                                        If Dt.Hour < intChangeDate Then
                                            sql_Str = sql_Str & "," & CDate(Dt.AddDays(-1).ToShortDateString).ToOADate.ToString
                                        Else
                                            sql_Str = sql_Str & "," & CDate(Dt.ToShortDateString).ToOADate.ToString
                                        End If

                                        sql_Str = sql_Str & ");"
                                    End If

                                    ' At is overwritten here with the second in time, so the
                                    ' emn/emo check below compares against bmn/bmo rather than
                                    ' btn/etn.
                                    If bmn(ii, jj) >= 24 Then

                                        Kn = bmn(ii, jj)
                                        Do While Kn >= 24
                                            Kn = Kn - 24
                                        Loop

                                        At = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & Kn.ToString & ":" & bmo(ii, jj).ToString & ":00")).AddDays(1)
                                    Else
                                        At = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & bmn(ii, jj).ToString & ":" & bmo(ii, jj).ToString & ":00"))
                                    End If


                                    If bmn(ii, jj) <> 0 Or bmo(ii, jj) <> 0 Then

                                        sql_Str = sql_Str & "INSERT INTO data_RecordTime (StaffID,recordTime,recordType, recordDate) VALUES ("
                                        sql_Str = sql_Str & staffNo(ii).ToString
                                        sql_Str = sql_Str & "," & At.ToOADate.ToString
                                        sql_Str = sql_Str & ", 0"

                                        If At.Hour < intChangeDate Then
                                            sql_Str = sql_Str & "," & CDate(At.AddDays(-1).ToShortDateString).ToOADate.ToString
                                        Else
                                            sql_Str = sql_Str & "," & CDate(At.ToShortDateString).ToOADate.ToString
                                        End If
                                        sql_Str = sql_Str & ");"
                                    End If

                                    If emn(ii, jj) <> 0 Or emo(ii, jj) <> 0 Then

                                        If emn(ii, jj) >= 24 Then

                                            Kn = emn(ii, jj)
                                            Do While Kn >= 24
                                                Kn = Kn - 24
                                            Loop

                                            Dt = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & Kn.ToString & ":" & emo(ii, jj).ToString & ":00")).AddDays(1)
                                        Else
                                            Dt = CDate((Now.AddMonths(j).ToString("yyyy/MM/") & jj.ToString & " " & emn(ii, jj).ToString & ":" & emo(ii, jj).ToString & ":00"))
                                        End If


                                        If Dt < At Then
                                            Dt = Dt.AddDays(1)
                                        End If


                                        sql_Str = sql_Str & "INSERT INTO data_RecordTime (StaffID,recordTime,recordType, recordDate) VALUES ("
                                        sql_Str = sql_Str & staffNo(ii).ToString
                                        sql_Str = sql_Str & "," & Dt.ToOADate.ToString
                                        sql_Str = sql_Str & ", 1"

                                        If Dt.Hour < intChangeDate Then
                                            sql_Str = sql_Str & "," & CDate(Dt.AddDays(-1).ToShortDateString).ToOADate.ToString
                                        Else
                                            sql_Str = sql_Str & "," & CDate(Dt.ToShortDateString).ToOADate.ToString
                                        End If

                                        sql_Str = sql_Str & ");"

                                    End If


                                    ' Up to four INSERT statements for this staff day run as one
                                    ' command.
                                    If sql_Str <> "" Then
                                        cmd = New SQLiteCommand(sql_Str, cDB)
                                        cmd.ExecuteNonQuery()

                                    End If


                                End If

                            End If


                        Next

                    Next

                    sr1.Close()
                    End Using

                End If


            Next
        Next

        ' Commit runs only after every section and month has been processed, so the delete and all
        ' inserts take effect together.
        tr.Commit()
        Finally
        tr.Dispose()
        cDB.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Sets the form-level flgHJ flag, then opens the time card form modally. The flag is not reset
    ''' here after the dialog closes.
    ''' </summary>
    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        flgHJ = True
        Dim frm As New frmTodayTimeCard
        frm.ShowDialog()
        ' Disposed here: under Mono a dialog left to the finalizer can throw there and end the program.
        frm.Dispose()

    End Sub


    ''' <summary>
    ''' Lets the user pick a section and an output type in a modal form, then writes a file with
    ''' DBtoChild for type 0 or DBtoParent for type 1. The Boolean result is reported in a message
    ''' box.
    ''' </summary>
    Private Sub btnMkDataForChild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMkDataForChild.Click
        Using frm As New frmSelectOutput
        frm.ShowDialog()

        ' Leaving here still disposes the form, because of the Using block.
        If frm.flgCancel = True Then Exit Sub

        ' Any other intOutType writes nothing and shows no message. The selected list item is read
        ' late-bound through its itemdata and Name members.
        Select Case frm.intOutType
            Case 0
                ' The two messages say that the file was created, or that file creation was
                ' stopped.
                If DBtoChild(frm.lstSection.SelectedItem.itemdata) = True Then
                    MsgBox("ファイルを作成しました")
                Else
                    MsgBox("ファイル作成を中断しました")
                End If
            Case 1
                If DBtoParent(frm.lstSection.SelectedItem.itemdata, frm.lstSection.SelectedItem.Name) = True Then
                    MsgBox("ファイルを作成しました")
                Else
                    MsgBox("ファイル作成を中断しました")
                End If

        End Select
        End Using

    End Sub

End Class
