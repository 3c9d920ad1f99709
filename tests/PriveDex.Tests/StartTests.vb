''' <summary>The start's own rules: the tables, the settings file, the licence state, the ini stand-in, the login.</summary>
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub TblCheckMakesTheTablesInAnEmptyFolder()
        ' TestFolder(False) starts with no database, so TblCheck must create the file itself.
        Using t As New TestFolder(False)
            Assert.False(File.Exists("bssift.db"))
            Assert.True(New clsMkSQL().TblCheck())
            Assert.True(File.Exists("bssift.db"))
            Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM mst_Staff"))
            ' a second start finds them and keeps the rows
            t.Execute("INSERT INTO mst_Section (SectionName) VALUES ('本店')")
            ' A second run on the existing file must find the tables and leave the inserted
            ' section in place.
            Assert.True(New clsMkSQL().TblCheck())
            Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM mst_Section"))
        End Using
    End Sub

    ''' <summary>exe.log: a new one starts the 30-day trial; days count down; past the end it is expired for good.</summary>
    <Fact>
    Public Sub LicenceStateComesFromExeLog()
        Using t As New TestFolder(False)
            Dim s As New clsSiyouKigen
            ' A missing log is created and the full 30 days are returned.
            Assert.Equal(30, s.LogInMod("exe.log"))
            Assert.Contains("Ver.=2.0.5", File.ReadAllText("exe.log"))

            ' ID counts days since 2000/01/01. An ID 25 days back leaves 30 - 25 = 5 days.
            Dim today As Integer = Now.Subtract(New DateTime(2000, 1, 1)).Days
            File.WriteAllText("exe.log", "ID=" & (today - 25) & vbCrLf & "key=x" & vbCrLf & "Ver.=2.0.5" & vbCrLf)
            Assert.Equal(5, New clsSiyouKigen().LogInMod("exe.log"))

            File.WriteAllText("exe.log", "ID=" & (today - 31) & vbCrLf & "key=x" & vbCrLf & "Ver.=2.0.5" & vbCrLf)
            ' An ID 31 days back is past the trial and returns -1. The version line is then
            ' rewritten with commas.
            Assert.Equal(-1, New clsSiyouKigen().LogInMod("exe.log"))
            Assert.Contains("Ver.=2,0,5", File.ReadAllText("exe.log"))
            ' moving the date back later does not revive it
            File.WriteAllText("exe.log", File.ReadAllText("exe.log").Replace("ID=" & (today - 31), "ID=" & today))
            Assert.Equal(-1, New clsSiyouKigen().LogInMod("exe.log"))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsRoundTripThroughSetupTxt()
        Using t As New TestFolder(False)
            Assert.Equal(CShort(1), LoadIniFile())
            Assert.True(File.Exists(pbl_strIniFilePath))
            ' The "=" in the password checks that a value can contain the same character that
            ' separates keys from values.
            PassWord = "ひ=みつ"
            passUse = ePassUse.Use
            pbl_printerName = "PDF"
            pbl_YearSpanFrom = 2013
            DBType = DBTypes.Access
            SaveIniFile()
            ' The values are cleared before reloading, so each assert below proves the value came
            ' from the file.
            PassWord = "" : passUse = 0 : pbl_printerName = "" : pbl_YearSpanFrom = 0 : DBType = 0
            Assert.Equal(CShort(1), LoadIniFile())
            Assert.Equal("ひ=みつ", PassWord)
            Assert.Equal(1, passUse)
            Assert.Equal("PDF", pbl_printerName)
            Assert.Equal(2013, pbl_YearSpanFrom)
            Assert.Equal(CInt(DBTypes.Access), DBType)
            ' The shared globals are reset because the other tests in the "program" collection see
            ' the same values.
            DBType = DBTypes.SQLite
            PassWord = "" : passUse = 0 : pbl_printerName = ""
        End Using
    End Sub

    ''' <summary>UpInfo.ini is read through GetPrivateProfileStringA: [General] keys, not those of another section.</summary>
    <Fact>
    Public Sub UpInfoIniIsReadFromItsGeneralSection()
        Using t As New TestFolder(False)
            ' -1 means the file does not exist yet.
            Assert.Equal(CShort(-1), LoadInfoIniFile())
            ' The same key under [Other] must be ignored. The spaces around "=" under [General]
            ' must not end up in the value.
            File.WriteAllText(pbl_strInfoIniFilePath, "[Other]" & vbCrLf & "InformationHost=http://wrong" & vbCrLf & _
                              "[General]" & vbCrLf & "InformationHost = http://127.0.0.1:8765" & vbCrLf & "InformationXmlFileName=info.xml" & vbCrLf)
            Assert.Equal(CShort(1), LoadInfoIniFile())
            Assert.Equal("http://127.0.0.1:8765", pbl_strInfoHost)
            Assert.Equal("info.xml", pbl_strInfoXmlFileName)
        End Using
    End Sub

    ''' <summary>The start's login: a wrong password is refused, the right one enters, and the login window is disposed (Mono's finalizer would end the program).</summary>
    <Fact>
    Public Sub StartWithPasswordEntersAfterAWrongOneAndDisposesTheLogin()
        Using t As New TestFolder(False)
            LoadIniFile()
            PassWord = "pw1" : passUse = ePassUse.Use
            SaveIniFile()
            File.WriteAllText(pbl_strInfoIniFilePath, "[General]" & vbCrLf & "InformationHost=http://127.0.0.1:1" & vbCrLf)
            Dim login As frmLogIn = Nothing
            Dim seen As New List(Of String)
            ' seen records each window and message shown, in order. The login handler tries a
            ' wrong password first, then the right one.
            Using Answer(seen, Use(Of frmLogIn)(Sub(f)
                                                    login = f
                                                    f.txtPass.Text = "xx"
                                                    f.btnOK.PerformClick()
                                                    f.txtPass.Text = "pw1"
                                                    f.btnOK.PerformClick()
                                                End Sub), Ok)
                StartUpPg()
                Assert.True(login.IsDisposed)
            End Using
            ' The last two entries are the login window and the wrong-password message that its
            ' first attempt raised.
            Assert.Equal({"frmLogIn", "パスワードが違います。"}, seen.Skip(seen.Count - 2))
            Using m As New Main
                m.Show()
                ' After a successful login, Main enables the basic setup group.
                Assert.True(m.grpBasicSetUp.Enabled)
            End Using
            PassWord = "" : passUse = 0
        End Using
    End Sub

    ''' <summary>A cancelled login starts the Main window with the setting groups disabled.</summary>
    <Fact>
    Public Sub CancelledLoginDisablesTheSettingGroups()
        Using t As New TestFolder()
            Dim f As New frmLogIn
            f.truePass = "abc"
            f.Show()
            f.btnCancel.PerformClick()
            ' A cancelled login becomes logInStatus 9, the state that Main reads to disable its
            ' groups.
            logInStatus = If(f.loginCancel, 9, 0)
            Using m As New Main
                m.Show()
                Assert.False(m.grpBasicSetUp.Enabled)
                Assert.False(m.grpData.Enabled)
            End Using
            Dim g As New frmLogIn
            g.truePass = "abc"
            g.Show()
            g.txtPass.Text = "abc"
            ' The right password clears loginCancel, unlike the cancelled window above.
            g.btnOK.PerformClick()
            Assert.False(g.loginCancel)
            ' logInStatus is reset so later tests open Main with its groups enabled.
            logInStatus = 0
        End Using
    End Sub

End Class
