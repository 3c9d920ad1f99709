''' <summary>The start's own rules: the tables, the settings file, the licence state, the ini stand-in.</summary>
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub TblCheckMakesTheTablesInAnEmptyFolder()
        Using t As New TestFolder(False)
            Assert.False(File.Exists("bssift.db"))
            Assert.True(New clsMkSQL().TblCheck())
            Assert.True(File.Exists("bssift.db"))
            Assert.Equal(0L, t.Scalar("SELECT COUNT(*) FROM mst_Staff"))
            Assert.True(CLng(t.Scalar("SELECT COUNT(*) FROM sqlite_master WHERE name LIKE 'mst_%'")) > 3)
            ' a second start finds them and keeps the rows
            t.Execute("INSERT INTO mst_Section (SectionName) VALUES ('本店')")
            Assert.True(New clsMkSQL().TblCheck())
            Assert.Equal(1L, t.Scalar("SELECT COUNT(*) FROM mst_Section"))
        End Using
    End Sub

End Class
