''' <summary>
''' Data operations from the Main window: backup (バックアップ), recovery (リカバリー), the data for
''' the child terminal (子機用データ書き出し) and its import (子機からのデータ取り込み).
''' </summary>
<Collection("program")>
Public Class DataTests

    ' 本店 with two staff; 山田 has a clock-in and a clock-out yesterday. The holiday falls just after
    ' the six-month cut-off of the export, in the cut-off's own year.
    Private Shared Sub Seed(ByVal t As TestFolder)
        ' Section 1 is the only section seeded, and the import tests expect the section made from
        ' the file to get SectionID 2.
        t.Execute("INSERT INTO mst_Section (SectionID, SectionName, closingDate, sortOrder) VALUES (1,'本店',20,1)")
        t.Execute("INSERT INTO mst_Classify (ClassifyID, SectionID, ClassifyName, abbreviation, sortOrder) VALUES (1,1,'パート','パ',1)")
        t.Execute("INSERT INTO mst_Staff (StaffID, SectionID, ClassifyID, StaffName, sortOrder) VALUES (1,1,1,'山田花子',1),(2,1,1,'佐藤次郎',2)")
        Dim d = Now.Date.AddDays(-1)
        ' Times are OLE Automation date numbers (days, with the time of day as the fraction), so
        ' 09:00 is d plus 0.375 and 18:00 is d plus 0.75; recordType 0 is the clock-in and 1 the
        ' clock-out.
        t.Execute("INSERT INTO data_RecordTime (StaffID, SectionID, recordTime, recordType, recordDate) VALUES (1,1," &
                  d.AddHours(9).ToOADate.ToString & ",0," & d.ToOADate.ToString & "),(1,1," & d.AddHours(18).ToOADate.ToString & ",1," & d.ToOADate.ToString & ")")
        ' The holiday is stored as yyyy/MM/dd text one day after the cut-off, so it lies inside
        ' the exported months and is the only holiday section 2 should hold after an import into
        ' the existing section.
        t.Execute("INSERT INTO data_Holyday (SectionID, holyday, holydayName) VALUES (1,'" & CutOff().AddDays(1).ToString("yyyy/MM/dd") & "','休日')")
        Directory.CreateDirectory(custumFolder)
    End Sub

    ' The export's cut-off: midnight six months ago.
    Private Shared Function CutOff() As Date
        ' AddMonths keeps the day unless the target month is shorter, where it takes that month's
        ' last day, so the 31st gives the 30th.
        Return Now.Date.AddMonths(-6)
    End Function

    ' Every row of every table the backup covers, in a fixed order.
    Private Shared Function Dump(ByVal t As TestFolder) As String
        Dim sb As New Text.StringBuilder
        Using cn As New SQLite.SQLiteConnection(pbl_strConnectionString)
            cn.Open()
            Dim names As New List(Of String)
            Using r = New SQLite.SQLiteCommand("SELECT name FROM sqlite_master WHERE type='table' ORDER BY name", cn).ExecuteReader()
                While r.Read()
                    Dim n = r.GetString(0)
                    ' These prefixes pick the same tables as the entry-count check in the backup
                    ' test.
                    If n.StartsWith("base") Or n.StartsWith("mst_") Or n.StartsWith("data") Then names.Add(n)
                End While
            End Using
            For Each n In names
                Dim rows As New List(Of String)
                Using r = New SQLite.SQLiteCommand("SELECT * FROM " & n, cn).ExecuteReader()
                    While r.Read()
                        ' Every value is turned into text and the fields are joined with a bar, so
                        ' rows are compared as text rather than by their stored types.
                        rows.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) r.GetValue(i).ToString)))
                    End While
                End Using
                ' Sorting makes the dump independent of the order in which SQLite returns rows,
                ' which can change once a recovery inserts them again.
                rows.Sort()
                sb.AppendLine("== " & n).AppendLine(String.Join(vbLf, rows))
            Next
        End Using
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Answers only a message box, with Yes; given any other window it returns False, and Answer
    ''' then cancels that window.
    ''' </summary>
    Private Shared ReadOnly Yes As Func(Of Form, Boolean) = Box(DialogResult.Yes)

    ' Does something on a window of the program and clicks one of its buttons.
    Private Shared Function Click(Of T As Form)(ByVal b As Func(Of T, Button), Optional ByVal first As Action(Of T) = Nothing) As Func(Of Form, Boolean)
        ' Use posts the action to the window with BeginInvoke, so first and the click run once its
        ' modal loop is going, and first can read or set controls before the press.
        Return Use(Of T)(Sub(f)
                             If first IsNot Nothing Then first(f)
                             b(f).PerformClick()
                         End Sub)
    End Function

    ' 子機用データ書き出し → 子機データとして書き出す (masters included), then 子機からのデータ取り込み
    ' into a new section; the name in the file is offered for it.
    Private Shared Function ExportAndImportAsNewSection(ByVal m As Main, ByVal zip As String) As String
        Dim offered As String = Nothing
        ' The export's windows, in order: the output choice, the file dialog, the output type,
        ' then the closing message; a window out of this order is cancelled.
        Using Answer(Click(Of frmSelectOutput)(Function(f) f.btnOutAsSection), FileName(zip),
                     Click(Of frmSelectOutputType)(Function(f) f.btnOK), Ok)
            Raise(m, "btnMkDataForChild_Click")
        End Using
        ' The import's windows: Yes to its question, the file dialog, the choice of a new section,
        ' the name box (read, then accepted as offered), and the closing message.
        Using Answer(Yes, FileName(zip), Click(Of frmSelectInputSection)(Function(f) f.btnGetAsNewSection),
                     Click(Of frmJPInput)(Function(f) f.btnOK, Sub(f) offered = f.txtMain.Text), Ok)
            Raise(m, "btnGetFromChild_Click")
        End Using
        Return offered
    End Function

    <Fact>
    Public Sub BackupThenRecoveryGivesTheBackedUpRowsBack()
        Using t As New TestFolder()
            Seed(t)
            Dim zip = Path.Combine(t.Path, "backup.zip")
            ' The snapshot is taken before the backup, so the final comparison shows that the
            ' recovery brings back exactly the rows that were backed up.
            Dim before = Dump(t)
            Using m As New Main
                Using Answer(FileName(zip), Ok)
                    Raise(m, "Button12_Click")
                End Using
                ' one Shift_JIS CSV per table at the top of the zip
                Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
                    ' In LIKE an underscore matches any character, so it is escaped with ! to
                    ' match the literal mst_ prefix that Dump uses.
                    Assert.Equal(CLng(t.Scalar("SELECT COUNT(*) FROM sqlite_master WHERE type='table' AND (name LIKE 'base%' OR name LIKE 'mst!_%' ESCAPE '!' OR name LIKE 'data%')")), z.Count)
                    Using s = z.GetInputStream(z.GetEntry("mst_Section.csv")), ms As New MemoryStream
                        s.CopyTo(ms)
                        Assert.Contains("""本店""", Text.Encoding.GetEncoding(932).GetString(ms.ToArray()))
                    End Using
                End Using

                ' A changed row, deleted rows and an added row, so the dump matches again only if
                ' the recovery replaces the tables' rows rather than merging into them.
                t.Execute("UPDATE mst_Staff SET StaffName = '変更' WHERE StaffID = 1")
                t.Execute("DELETE FROM data_RecordTime")
                t.Execute("INSERT INTO mst_Section (SectionID, SectionName) VALUES (2,'支店')")
                ' The recovery, Button13_Click, asks two Yes questions before its file dialog, and
                ' an OK closes its last message.
                Using Answer(Yes, Yes, FileName(zip), Ok)
                    Raise(m, "Button13_Click")
                End Using
            End Using
            Assert.Equal(before, Dump(t))
        End Using
    End Sub

    <Fact>
    Public Sub DataForTheChildImportedAsANewSectionGivesTheSectionsRows()
        Using t As New TestFolder()
            Seed(t)
            ' The memo holds a bare line feed (char 10); the copy is expected to come back with a
            ' carriage return before it.
            t.Execute("UPDATE mst_Staff SET memo = 'a' || char(10) || 'b' WHERE StaffID = 1")
            Using m As New Main
                Assert.Equal("本店", ExportAndImportAsNewSection(m, Path.Combine(t.Path, "child.zip")))
            End Using
            Assert.Equal("本店", t.Scalar("SELECT SectionName FROM mst_Section WHERE SectionID = 2"))
            Assert.Equal("山田花子,佐藤次郎", t.Scalar("SELECT group_concat(StaffName) FROM (SELECT StaffName FROM mst_Staff WHERE SectionID = 2 ORDER BY InChildID)"))
            Assert.Equal("a" & vbCrLf & "b", t.Scalar("SELECT memo FROM mst_Staff WHERE SectionID = 2 AND InChildID = 1"))
            ' Both sides list time:type pairs in time order, so each of 山田's punches in section 1
            ' must reappear unchanged under the copy whose InChildID is 1.
            Assert.Equal(t.Scalar("SELECT group_concat(recordTime || ':' || recordType) FROM (SELECT * FROM data_RecordTime WHERE StaffID = 1 ORDER BY recordTime)"),
                         t.Scalar("SELECT group_concat(r.recordTime || ':' || r.recordType) FROM (SELECT * FROM data_RecordTime ORDER BY recordTime) r JOIN mst_Staff s ON s.StaffID = r.StaffID WHERE s.SectionID = 2 AND s.InChildID = 1"))
            Assert.Equal(t.Scalar("SELECT holyday FROM data_Holyday WHERE SectionID = 1"), t.Scalar("SELECT group_concat(holyday) FROM data_Holyday WHERE SectionID = 2"))
        End Using
    End Sub

    ' A child's data without its masters, dated today: yesterday's punches and the later holiday stay.
    <Fact>
    Public Sub ImportFromAChildWithoutItsMastersKeepsEarlierPunchesAndTheHolidays()
        Using t As New TestFolder()
            Seed(t)
            t.Execute("INSERT INTO data_Holyday (SectionID, holyday, holydayName) VALUES (1,'" & Now.Date.AddDays(10).ToString("yyyy/MM/dd") & "','休日')")
            Dim dir = Path.Combine(t.Path, "child")
            Directory.CreateDirectory(dir)
            ' zzzz.csv holds two ones and today's date, and no master CSV goes into the folder, so
            ' the zip carries the child's data alone.
            File.WriteAllText(Path.Combine(dir, "zzzz.csv"), "1,1," & Now.ToString("yyyy/MM/dd"), Text.Encoding.GetEncoding(932))
            File.WriteAllText(Path.Combine(dir, "data_RecordTime.csv"), """StaffID"",""recordTime""," & vbCrLf, Text.Encoding.GetEncoding(932))
            Dim zip = Path.Combine(t.Path, "child.zip")
            Call New ICSharpCode.SharpZipLib.Zip.FastZip().CreateZip(zip, dir, False, "")
            Using m As New Main
                ' With section 1 chosen in Main, the answers expect no section-choice window; the
                ' second Yes answers a further question the import asks.
                m.cmbSection.Items.Add(New MyList("本店", 1, ""))
                m.cmbSection.SelectedIndex = 0
                Using Answer(Yes, FileName(zip), Yes, Ok)
                    Raise(m, "btnGetFromChild_Click")
                End Using
            End Using
            Assert.Equal(2L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime"))
            ' Both holidays stay: the one just after the cut-off and the one ten days ahead.
            Assert.Equal(2L, t.Scalar("SELECT COUNT(*) FROM data_Holyday"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportIntoAnExistingSectionReplacesOnlyFromTheCutOffAndLeavesOtherSections()
        Using t As New TestFolder()
            Seed(t)
            Dim zip = Path.Combine(t.Path, "child.zip")
            Using m As New Main
                ' The first pass makes section 2 and leaves the zip behind, and the second import
                ' below reads that zip again.
                ExportAndImportAsNewSection(m, zip)
                Dim staff = CLng(t.Scalar("SELECT StaffID FROM mst_Staff WHERE SectionID = 2 AND InChildID = 1"))
                ' a clock-in before the file's months, and a holiday the file does not hold in both sections
                t.Execute("INSERT INTO data_RecordTime (StaffID, SectionID, recordTime, recordType, recordDate) VALUES (" & staff & ",2," &
                          CutOff().AddMonths(-2).AddHours(9).ToOADate.ToString & ",0," & CutOff().AddMonths(-2).ToOADate.ToString & ")")
                Dim later = Now.Date.AddDays(10).ToString("yyyy/MM/dd")
                t.Execute("INSERT INTO data_Holyday (SectionID, holyday, holydayName) VALUES (1,'" & later & "','休日'),(2,'" & later & "','休日')")

                ' This time the section window picks the existing section 2, whose list item is
                ' found by its itemdata, read late-bound.
                Using Answer(Yes, FileName(zip),
                             Click(Of frmSelectInputSection)(Function(f) f.btnGetForSelectedSection,
                                                             Sub(f) f.lstSection.SelectedItem = f.lstSection.Items.Cast(Of Object).First(Function(it) it.itemdata = 2)), Ok)
                    Raise(m, "btnGetFromChild_Click")
                End Using
                ' The early punch plus the file's clock-in and clock-out give three punches, so
                ' the copies the first import made were replaced, not doubled.
                Assert.Equal(3L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = " & staff))
                Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM data_RecordTime WHERE StaffID = " & staff & " AND recordTime < " & CutOff().ToOADate.ToString))
            End Using
            ' Section 2 keeps only the file's holiday; the later one lay inside the replaced range
            ' and is missing from the file, so it is gone.
            Assert.Equal(CutOff().AddDays(1).ToString("yyyy/MM/dd"), t.Scalar("SELECT group_concat(holyday) FROM data_Holyday WHERE SectionID = 2"))
            Assert.Equal(2L, t.Scalar("SELECT COUNT(*) FROM data_Holyday WHERE SectionID = 1"))
        End Using
    End Sub

End Class
