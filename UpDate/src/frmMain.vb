Imports System.Io
Imports System.Net
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography


''' <summary>
''' Runs the whole update in one pass when the form loads. It reads the feed through clsRdf,
''' downloads the main archive to temp.zip, moves the program's executable aside to .BAK and unpacks
''' the archive into the application folder, then fetches each additional file the feed lists.
''' DownloadFile keeps a .BAK copy of any file it replaces and puts it back if the download fails.
''' blnIsDownloading is true while work is under way, and FormClosing reads it to ask before
''' quitting. Any failure in Main is shown, logged and ends the application.
''' </summary>
Public Class frmMain

#Region "変数"
    Private blnIsDownloading As Boolean = False
    Private prv_intFileSizePercentMain As Integer = 0
    Private prv_intFileSizePercentAdd(9) As Integer
    Private prv_clsRdf As clsRdf
    Dim poWebClt As New WebClient
#End Region

#Region "メソッド"
    ''' <summary>
    ''' メイン処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Main()

        Try

            Dim SBuf As String = Space(256)

            prv_clsRdf = New clsRdf()
            ' A negative result means the feed could not be read, and End stops the application
            ' before the form is ever shown.
            If prv_clsRdf.GetInformation() < 0 Then
                MessageBox.Show(pbl_clsErr.MessageCannotConnectServer, Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End
            End If

            Me.Show()

            ' Set before any download starts so that closing the window asks for confirmation.
            ' Both the success path and the error path clear it.
            blnIsDownloading = True
            btnOK.Enabled = False
            Cursor = Cursors.AppStarting

            Refresh()

            Application.DoEvents()

            ShowInfo("メインファイルをダウンロード中...")

            If DownloadFile(LzhAddr, Path.Combine(pbl_strAppPath, "temp.zip")) < 0 Then
                Throw New Exception("メインファイルのダウンロードに失敗しました。")
            End If

            Application.DoEvents()


            'ZIP解凍
            Dim localFile As String
            '実行ファイル名は変えないようにする。
            localFile = Path.Combine(pbl_strAppPath, pbl_strQrEventFileName)

            ' A stale .BAK is deleted first because Rename throws when the target name already
            ' exists.
            If File.Exists(localFile & ".BAK") Then
                File.Delete(localFile & ".BAK")
            End If

            Rename(localFile, localFile & ".BAK")

            ' If extraction fails, the old executable is renamed back before the error is raised,
            ' so the previous program stays in place.
            If LhaExtractArchive(Path.Combine(pbl_strAppPath, "temp.zip"), pbl_strAppPath) <> 0 Then
                Rename(localFile & ".BAK", localFile)
                Throw New Exception("ファイルの展開に失敗しました。正しくダウンロードできていない可能性があります。")
            End If

            '追加ファイルの取得
            Dim localAdditionalFile As String
            Dim dirPath As String
            Dim RemoteFile As String
            Dim intI As Short

            For intI = 0 To 9
                ' Only slots with a non-empty link are processed, so gaps are allowed. If slots 0
                ' and 2 are filled and slot 1 is empty, files 1 and 3 are downloaded.
                If prv_clsRdf.pbl_strAdditionalFilesLink(intI) <> "" Then
                    Me.ShowInfo("追加ファイル" & (intI + 1).ToString & "をダウンロード中...")

                    'アドレス
                    RemoteFile = dldFolder & prv_clsRdf.pbl_strAdditionalFilesLink(intI)
                    'ディレクトリパス
                    dirPath = Path.Combine(pbl_strAppPath, prv_clsRdf.pbl_strAdditionalFilesLocal(intI))
                    'ファイルパス
                    localAdditionalFile = Path.Combine(dirPath, prv_clsRdf.pbl_strAdditionalFilesLink(intI))

                    ' Both the folder and the file must resolve inside the application folder. A
                    ' name that climbs out with ".." raises an error and skips every remaining
                    ' file.
                    If IsInsideFolder(pbl_strAppPath, dirPath) = False OrElse IsInsideFolder(pbl_strAppPath, localAdditionalFile) = False Then
                        Throw New Exception("追加ファイル" & (intI + 1).ToString & "の保存先が不正です。")
                    End If

                    If Directory.Exists(dirPath) = False Then
                        MkDir(dirPath)
                    End If


                    'rdfファイルに書かれている各追加ファイル（ファイトリワード辞書とか）のダウンロード
                    If DownloadFile(RemoteFile, localAdditionalFile) < 0 Then
                        Throw New Exception("追加ファイル" & (intI + 1).ToString & "のダウンロードに失敗しました。")
                    End If

                    '１つずつ追加（本当の％情報じゃないけど・・・）
                    AddProgressbarStatus(prv_intFileSizePercentAdd(intI))

                    Application.DoEvents()
                End If
            Next

            ShowInfo("ダウンロードが完了しました。")
            btnOK.Enabled = True
            Cursor = Cursors.Arrow
            blnIsDownloading = False

        Catch ex As Exception

            ' The message box comes first, then the error is appended to the update log. End then
            ' stops the application even though the form is open.
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

            Dim clsLog As New clsLog(pbl_strLogOutputPath, pbl_strLogFileName)

            clsLog.Add(ex.Message)

            Cursor = Cursors.Arrow

            blnIsDownloading = False

            End
        End Try
    End Sub

    ''' <summary>
    ''' ファイルのダウンロード
    ''' </summary>
    ''' <param name="val_RemoteFile">リモートファイル</param>
    ''' <param name="val_LocalFile">ローカルファイル</param>
    ''' <returns>
    ''' 成功したら1
    ''' 失敗したら-1
    ''' </returns>
    ''' <remarks></remarks>
    Private Function DownloadFile(ByVal val_RemoteFile As String, ByVal val_LocalFile As String) As Short

        ' The result stays -1 unless the download finishes without throwing.
        DownloadFile = -1

        Dim wc As New System.Net.WebClient()

        Try

            Dim lngFileLen As Integer = 0

            ' An existing local file is kept as .BAK, replacing any older .BAK, so that the
            ' failure path can restore it.
            If File.Exists(val_LocalFile) = True Then
                If File.Exists(val_LocalFile & ".BAK") Then
                    File.Delete(val_LocalFile & ".BAK")
                End If
                Rename(val_LocalFile, val_LocalFile & ".BAK")
            End If

            poWebClt.DownloadFile(val_RemoteFile, val_LocalFile)

            '正常終了
            DownloadFile = 1

        Catch ex As Exception
            ' On failure the partial file is removed and the backup renamed back, leaving the
            ' folder as it was before the call. The error is logged, not rethrown.
            If File.Exists(val_LocalFile) = True Then
                File.Delete(val_LocalFile)
            End If
            If File.Exists(val_LocalFile & ".BAK") Then
                Rename(val_LocalFile & ".BAK", val_LocalFile)
            End If

            Dim clsLog As New clsLog(pbl_strLogOutputPath, pbl_strLogFileName)

            clsLog.Add(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' パスが基準フォルダ内にあるか
    ''' </summary>
    ''' <param name="baseDir">基準フォルダ</param>
    ''' <param name="targetPath">対象パス</param>
    ''' <returns>基準フォルダ内ならTrue</returns>
    ''' <remarks></remarks>
    Private Shared Function IsInsideFolder(ByVal baseDir As String, ByVal targetPath As String) As Boolean
        ' An empty base is treated as the current directory.
        If String.IsNullOrEmpty(baseDir) Then
            baseDir = "."
        End If
        Dim fullBase As String = Path.GetFullPath(baseDir)
        ' Both paths get a trailing separator so that a sibling folder does not match. Base
        ' "C:\App\" does not prefix "C:\App2\", but it does prefix "C:\App\x\". The base itself
        ' also counts as inside, and case is ignored.
        If Not fullBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            fullBase &= Path.DirectorySeparatorChar
        End If
        Dim fullTarget As String = Path.GetFullPath(targetPath)
        If Not fullTarget.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            fullTarget &= Path.DirectorySeparatorChar
        End If
        Return fullTarget.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub ReadyProgressbarStatus()

        '％を求める
        'プロに無い場合は考慮していない

        Dim intI As Integer
        Dim lngSumSize As Long = 0
        Dim lngMainFileSize As Long = 0
        Dim lngAddFileSize(9) As Long

        lngSumSize += lngMainFileSize
        For intI = 0 To 9
            If prv_clsRdf.pbl_strAdditionalFilesLink(intI) <> "" Then
                lngSumSize += lngAddFileSize(intI)
            End If
        Next

        ' A nonzero Long is taken as True. With a total of 0, the percentages keep their previous
        ' values, and no division happens.
        If lngSumSize Then
            'メインのサイズを求める
            prv_intFileSizePercentMain = CInt(lngMainFileSize / lngSumSize * 100)

            '追加のサイズを求める
            For intI = 0 To 9
                ' Each share is its size over the total, rounded by CInt. For example, 30 of 120
                ' gives 25. Because of rounding, three equal files give 33 each, 99 in all.
                prv_intFileSizePercentAdd(intI) = CInt(lngAddFileSize(intI) / lngSumSize * 100)
            Next
        End If


        pgbTrans.Maximum = 100
        pgbTrans.Value = 0

        Me.Refresh()
    End Sub

    Private Sub AddProgressbarStatus(ByVal val_AddStatus As Integer)

        ' The value accumulates across calls. ProgressBar throws if Value passes Maximum (100), so
        ' the added shares must stay within that.
        pgbTrans.Value += val_AddStatus
        Me.Refresh()
    End Sub

    Private Sub ShowInfo(ByVal val_ShowText As String)
        lblDownloadStatus.Text = val_ShowText
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' ファイルの解凍
    ''' </summary>
    ''' <param name="archiveFile">解凍するファイルパス</param>
    ''' <param name="extractDir">解凍先のディレクトリパス</param>
    ''' <returns>成功した場合は0、失敗した場合はそれ以外</returns>
    ''' <remarks></remarks>
    Public Shared Function LhaExtractArchive(ByVal archiveFile As String, ByVal extractDir As String) As Integer
        Dim nRet As Integer = -1
        Dim sOptions As String

        Try
            '解凍のオプション
            sOptions = ""

            ' An empty filter string extracts every entry. CreateEmptyDirectories also recreates
            ' folders that hold no files.
            Dim fz As New FastZip
            fz.CreateEmptyDirectories = True
            fz.ExtractZip(archiveFile, extractDir, sOptions)

            ' Reached only if ExtractZip does not throw. Any exception is swallowed and shows up
            ' only as the -1 result.
            nRet = 0
        Catch ex As Exception

        End Try

        Return nRet
    End Function

#End Region

#Region "コントロールのイベントハンドラ"
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim msg As String
        msg = "終了してもよろしいですか？"

        ' Confirmation is asked only while downloading. Answering Yes kills the process at once,
        ' so no further cleanup or restore of .BAK files runs.
        If blnIsDownloading = True Then
            msg = "現在ファイルのダウンロード中です。今終了するとファイルの更新が正しく終了しません。" & vbCrLf & "本当に終了してもよろしいですか？"

            If System.Windows.Forms.MessageBox.Show(msg, "アップデート", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            Else
                Dim thisProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
                thisProcess.Kill()
            End If
        End If
    End Sub

    '開始
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.BringToFront()
        Me.Refresh()

        ' Main runs inside Load and blocks until all downloads finish. It calls Show and DoEvents
        ' itself so that the window is visible and repaints during the work.
        Main()
    End Sub

    '終了
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub


#End Region

End Class
