''' <summary>The update feed, the update icon of the Main window and UpDate.exe.</summary>
<Collection("program")>
Public Class UpdaterTests

    Private Shared Sub WriteFeed(ByVal file As String, ByVal subject As String, ByVal version As String, Optional ByVal more As String = "")
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & "<information><subject>" & subject & _
                             "</subject><description>お知らせ</description><date>" & Now.ToString("yyyy/MM/dd") & _
                             "</date><newestversionnumber>" & version & "</newestversionnumber>" & more & "</information>")
    End Sub

    ''' <summary>A feed newer than pbl_dblVersion shows the popup and enables the update icon; one not newer
    ''' does neither; without the feed the window says it runs offline.</summary>
    <Fact>
    Public Sub MainWindowFollowsTheUpdateFeed()
        Using t As New TestFolder()
            pbl_strInfoHost = t.Path
            pbl_strInfoXmlFileName = "info.xml"
            pbl_blnIsEnableTransfer = False
            WriteFeed(Path.Combine(t.Path, "info.xml"), "Update", (pbl_dblVersion + 0.001).ToString)
            Using m As New Main
                m.Show()
                Assert.True(m.picUpdate.Enabled)
                Assert.False(m.lblOffline.Visible)
                Dim popup As info = Application.OpenForms.OfType(Of info).Single()
                Assert.Equal("Update", popup.lblTitle.Text)
                Assert.Equal("お知らせ", popup.lblDescription.Text)
                popup.Close()
            End Using

            ' (clsRdf leaves the feed it read open: the next one is another file)
            pbl_strInfoXmlFileName = "info2.xml"
            WriteFeed(Path.Combine(t.Path, "info2.xml"), "Update", pbl_dblVersion.ToString)
            Using m As New Main
                m.Show()
                Assert.False(m.picUpdate.Enabled)
                Assert.Empty(Application.OpenForms.OfType(Of info))
            End Using

            pbl_strInfoXmlFileName = "none.xml"
            pbl_blnIsEnableTransfer = False
            Using m As New Main
                m.Show()
                Assert.True(m.lblOffline.Visible)
            End Using
        End Using
    End Sub

    ''' <summary>UpDate.exe downloads the zip, keeps PriveDex.exe.BAK, unpacks the new PriveDex.exe and fetches
    ''' the feed's additional file into its folder.</summary>
    <Fact>
    Public Sub UpdaterReplacesPriveDexAndFetchesTheAdditionalFile()
        Using t As New TestFolder(False)
            Dim srv As String = Directory.CreateDirectory(Path.Combine(t.Path, "srv")).FullName
            Dim app As String = Directory.CreateDirectory(Path.Combine(t.Path, "app")).FullName
            File.WriteAllText(Path.Combine(app, "PriveDex.exe"), "old")
            File.WriteAllText(Path.Combine(srv, "PriveDex.exe"), "new")
            Call New ICSharpCode.SharpZipLib.Zip.FastZip().CreateZip(Path.Combine(srv, "PriveDex.zip"), srv, False, "PriveDex\.exe$")
            File.WriteAllText(Path.Combine(srv, "readme.txt"), "add")
            WriteFeed(Path.Combine(srv, "info.xml"), "Update", "9", "<additionalfiles1>readme.txt</additionalfiles1><additionalfileslocal1>doc</additionalfileslocal1>")
            UpDate.mdlStd.pbl_strAppPath = app
            UpDate.mdlStd.pbl_strInfoHost = srv
            UpDate.mdlStd.pbl_strInfoXmlFileName = "info.xml"
            UpDate.mdlStd.dldFolder = New Uri(srv & "/").AbsoluteUri
            UpDate.mdlStd.LzhAddr = UpDate.mdlStd.dldFolder & "PriveDex.zip"
            Using f As New UpDate.frmMain
                f.Show()
                Assert.Equal("ダウンロードが完了しました。", f.lblDownloadStatus.Text)
                Assert.True(f.btnOK.Enabled)
            End Using
            Assert.Equal("old", File.ReadAllText(Path.Combine(app, "PriveDex.exe.BAK")))
            Assert.Equal("new", File.ReadAllText(Path.Combine(app, "PriveDex.exe")))
            Assert.Equal("add", File.ReadAllText(Path.Combine(app, "doc", "readme.txt")))
        End Using
    End Sub

    ''' <summary>An additional file's folder must lie inside the updater's folder, the folder itself included;
    ''' a sibling whose name starts with the folder's does not.</summary>
    <Fact>
    Public Sub AdditionalFilesStayInsideTheUpdaterFolder()
        Dim inside As Reflection.MethodInfo = GetType(UpDate.frmMain).GetMethod("IsInsideFolder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim app As String = Path.Combine(Path.GetTempPath(), "app")
        Assert.True(inside.Invoke(Nothing, {app, Path.Combine(app, "")}))
        Assert.True(inside.Invoke(Nothing, {app, Path.Combine(Path.Combine(app, "doc"), "readme.txt")}))
        Assert.False(inside.Invoke(Nothing, {app, Path.Combine(Path.Combine(app, ".."), "readme.txt")}))
        Assert.False(inside.Invoke(Nothing, {app, app & "2"}))
    End Sub

End Class
