''' <summary>
''' Entry point of the updater: rejects a second copy, requires the main application to be running,
''' loads settings, sets paths, ends the main application's process and runs frmMain; failures show
''' a message and end the program.
''' </summary>
Module mdlMain
    <STAThread()> _
    Public Sub main()
        Try
            ' UBound of a one-element array is 0, so anything above 0 means another copy is
            ' running.
            If UBound(GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
                MessageBox.Show(pbl_clsErr.MessageCannotDuplicatePg, "アップデート", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Throw New Exception()
            End If
            ' An empty array gives -1; End exits at once, skipping the catch message.
            If UBound(GetProcessesByName(pbl_strAppNameDefault)) < 0 Then
                MessageBox.Show("このプログラムを直接起動することはできません。", "アップデート", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End
            End If
            If LoadInfoIniFile() < 0 Then
                '初期設定ファイルがおかしい
                MessageBox.Show(pbl_clsErr.MessageInitFileIncorrect, "アップデート", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Throw New Exception
            End If
            pbl_strQrEventFilePath = GetAppPath() & "\" & pbl_strQrEventFileName
            pbl_strLogOutputPath = IO.Path.Combine(GetAppPath(), "Log")
            Dim a_GetProc() As Process = GetProcessesByName(pbl_strAppNameDefault)
            a_GetProc(0).Kill()
            Application.Run(New frmMain)
        Catch excp As Exception
            '無事に立ち上がらない場合（競合が起きている場合を含む）メッセージを表示し、終了
            MessageBox.Show(pbl_clsErr.MessageCannotStartPg, pbl_clsErr.MessageError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub
End Module
